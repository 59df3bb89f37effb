<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRetailFinancial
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
        Dim ColorFillBlend1 As CButtonLib.cBlendItems
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend2 As CButtonLib.cBlendItems
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend3 As CButtonLib.cBlendItems
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend4 As CButtonLib.cBlendItems
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend5 As CButtonLib.cBlendItems
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend6 As CButtonLib.cBlendItems
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend7 As CButtonLib.cBlendItems
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker
        Dim ColorFillBlend8 As CButtonLib.cBlendItems
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRetailFinancial))
        ColorFillBlend1 = New CButtonLib.cBlendItems()
        DesignerRectTracker2 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker3 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend2 = New CButtonLib.cBlendItems()
        DesignerRectTracker4 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker5 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend3 = New CButtonLib.cBlendItems()
        DesignerRectTracker6 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker7 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend4 = New CButtonLib.cBlendItems()
        DesignerRectTracker8 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker9 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend5 = New CButtonLib.cBlendItems()
        DesignerRectTracker10 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker11 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend6 = New CButtonLib.cBlendItems()
        DesignerRectTracker12 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker13 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend7 = New CButtonLib.cBlendItems()
        DesignerRectTracker14 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker15 = New CButtonLib.DesignerRectTracker()
        ColorFillBlend8 = New CButtonLib.cBlendItems()
        DesignerRectTracker16 = New CButtonLib.DesignerRectTracker()
        Me.btAdditionalCash = New CButtonLib.CButton()
        Me.btCashList = New CButtonLib.CButton()
        Me.btCashEOD = New CButtonLib.CButton()
        Me.btCashClose = New CButtonLib.CButton()
        Me.btCashBankIn = New CButtonLib.CButton()
        Me.btCashExpenses = New CButtonLib.CButton()
        Me.btCashOpen = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'btAdditionalCash
        '
        Me.btAdditionalCash.BackColor = System.Drawing.Color.Transparent
        Me.btAdditionalCash.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAdditionalCash.CenterPtTracker = DesignerRectTracker1
        ColorFillBlend1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend1.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btAdditionalCash.ColorFillBlend = ColorFillBlend1
        Me.btAdditionalCash.Corners.LowerLeft = 8
        Me.btAdditionalCash.Corners.LowerRight = 10
        Me.btAdditionalCash.Corners.UpperLeft = 10
        Me.btAdditionalCash.Corners.UpperRight = 8
        Me.btAdditionalCash.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btAdditionalCash.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btAdditionalCash.FocalPoints.FocusPtX = 0R
        Me.btAdditionalCash.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAdditionalCash.FocusPtTracker = DesignerRectTracker2
        Me.btAdditionalCash.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAdditionalCash.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAdditionalCash.ImageIndex = 0
        Me.btAdditionalCash.ImageSize = New System.Drawing.Size(32, 32)
        Me.btAdditionalCash.Location = New System.Drawing.Point(9, 194)
        Me.btAdditionalCash.Margin = New System.Windows.Forms.Padding(0)
        Me.btAdditionalCash.Name = "btAdditionalCash"
        Me.btAdditionalCash.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_close_48
        Me.btAdditionalCash.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAdditionalCash.Size = New System.Drawing.Size(223, 58)
        Me.btAdditionalCash.TabIndex = 3
        Me.btAdditionalCash.Text = "Additional Cash"
        Me.btAdditionalCash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAdditionalCash.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btAdditionalCash.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btAdditionalCash.TextShadow = System.Drawing.Color.Black
        Me.btAdditionalCash.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashList
        '
        Me.btCashList.BackColor = System.Drawing.Color.Transparent
        Me.btCashList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashList.CenterPtTracker = DesignerRectTracker3
        ColorFillBlend2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend2.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashList.ColorFillBlend = ColorFillBlend2
        Me.btCashList.Corners.LowerLeft = 8
        Me.btCashList.Corners.LowerRight = 10
        Me.btCashList.Corners.UpperLeft = 10
        Me.btCashList.Corners.UpperRight = 8
        Me.btCashList.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashList.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashList.FocalPoints.FocusPtX = 0R
        Me.btCashList.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashList.FocusPtTracker = DesignerRectTracker4
        Me.btCashList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashList.ImageIndex = 0
        Me.btCashList.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashList.Location = New System.Drawing.Point(9, 318)
        Me.btCashList.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashList.Name = "btCashList"
        Me.btCashList.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_close_48
        Me.btCashList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashList.Size = New System.Drawing.Size(223, 58)
        Me.btCashList.TabIndex = 5
        Me.btCashList.Text = "Cash List"
        Me.btCashList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashList.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashList.TextShadow = System.Drawing.Color.Black
        Me.btCashList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashEOD
        '
        Me.btCashEOD.BackColor = System.Drawing.Color.Transparent
        Me.btCashEOD.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashEOD.CenterPtTracker = DesignerRectTracker5
        ColorFillBlend3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend3.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashEOD.ColorFillBlend = ColorFillBlend3
        Me.btCashEOD.Corners.LowerLeft = 8
        Me.btCashEOD.Corners.LowerRight = 10
        Me.btCashEOD.Corners.UpperLeft = 10
        Me.btCashEOD.Corners.UpperRight = 8
        Me.btCashEOD.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashEOD.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashEOD.FocalPoints.FocusPtX = 0R
        Me.btCashEOD.FocalPoints.FocusPtY = 0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashEOD.FocusPtTracker = DesignerRectTracker6
        Me.btCashEOD.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashEOD.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashEOD.ImageIndex = 0
        Me.btCashEOD.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashEOD.Location = New System.Drawing.Point(9, 380)
        Me.btCashEOD.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashEOD.Name = "btCashEOD"
        Me.btCashEOD.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_close_48
        Me.btCashEOD.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashEOD.Size = New System.Drawing.Size(223, 58)
        Me.btCashEOD.TabIndex = 6
        Me.btCashEOD.Text = "End Of Day"
        Me.btCashEOD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashEOD.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashEOD.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashEOD.TextShadow = System.Drawing.Color.Black
        Me.btCashEOD.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashClose
        '
        Me.btCashClose.BackColor = System.Drawing.Color.Transparent
        Me.btCashClose.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashClose.CenterPtTracker = DesignerRectTracker7
        ColorFillBlend4.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend4.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashClose.ColorFillBlend = ColorFillBlend4
        Me.btCashClose.Corners.LowerLeft = 8
        Me.btCashClose.Corners.LowerRight = 10
        Me.btCashClose.Corners.UpperLeft = 10
        Me.btCashClose.Corners.UpperRight = 8
        Me.btCashClose.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashClose.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashClose.FocalPoints.FocusPtX = 0R
        Me.btCashClose.FocalPoints.FocusPtY = 0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashClose.FocusPtTracker = DesignerRectTracker8
        Me.btCashClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashClose.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashClose.ImageIndex = 0
        Me.btCashClose.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashClose.Location = New System.Drawing.Point(9, 256)
        Me.btCashClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashClose.Name = "btCashClose"
        Me.btCashClose.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_close_48
        Me.btCashClose.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashClose.Size = New System.Drawing.Size(223, 58)
        Me.btCashClose.TabIndex = 4
        Me.btCashClose.Text = "Close Cash"
        Me.btCashClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashClose.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashClose.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashClose.TextShadow = System.Drawing.Color.Black
        Me.btCashClose.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashBankIn
        '
        Me.btCashBankIn.BackColor = System.Drawing.Color.Transparent
        Me.btCashBankIn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashBankIn.CenterPtTracker = DesignerRectTracker9
        ColorFillBlend5.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend5.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashBankIn.ColorFillBlend = ColorFillBlend5
        Me.btCashBankIn.Corners.LowerLeft = 8
        Me.btCashBankIn.Corners.LowerRight = 10
        Me.btCashBankIn.Corners.UpperLeft = 10
        Me.btCashBankIn.Corners.UpperRight = 8
        Me.btCashBankIn.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashBankIn.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashBankIn.FocalPoints.FocusPtX = 0R
        Me.btCashBankIn.FocalPoints.FocusPtY = 0R
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashBankIn.FocusPtTracker = DesignerRectTracker10
        Me.btCashBankIn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashBankIn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashBankIn.ImageIndex = 0
        Me.btCashBankIn.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashBankIn.Location = New System.Drawing.Point(9, 132)
        Me.btCashBankIn.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashBankIn.Name = "btCashBankIn"
        Me.btCashBankIn.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_back_48
        Me.btCashBankIn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashBankIn.Size = New System.Drawing.Size(223, 58)
        Me.btCashBankIn.TabIndex = 2
        Me.btCashBankIn.Text = "Skim"
        Me.btCashBankIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashBankIn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashBankIn.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashBankIn.TextShadow = System.Drawing.Color.Black
        Me.btCashBankIn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashExpenses
        '
        Me.btCashExpenses.BackColor = System.Drawing.Color.Transparent
        Me.btCashExpenses.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashExpenses.CenterPtTracker = DesignerRectTracker11
        ColorFillBlend6.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend6.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashExpenses.ColorFillBlend = ColorFillBlend6
        Me.btCashExpenses.Corners.LowerLeft = 8
        Me.btCashExpenses.Corners.LowerRight = 10
        Me.btCashExpenses.Corners.UpperLeft = 10
        Me.btCashExpenses.Corners.UpperRight = 8
        Me.btCashExpenses.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashExpenses.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashExpenses.FocalPoints.FocusPtX = 0R
        Me.btCashExpenses.FocalPoints.FocusPtY = 0R
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashExpenses.FocusPtTracker = DesignerRectTracker12
        Me.btCashExpenses.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashExpenses.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashExpenses.ImageIndex = 0
        Me.btCashExpenses.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashExpenses.Location = New System.Drawing.Point(9, 70)
        Me.btCashExpenses.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashExpenses.Name = "btCashExpenses"
        Me.btCashExpenses.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_delete_48
        Me.btCashExpenses.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashExpenses.Size = New System.Drawing.Size(223, 58)
        Me.btCashExpenses.TabIndex = 1
        Me.btCashExpenses.Text = "Expenses"
        Me.btCashExpenses.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashExpenses.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashExpenses.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashExpenses.TextShadow = System.Drawing.Color.Black
        Me.btCashExpenses.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCashOpen
        '
        Me.btCashOpen.BackColor = System.Drawing.Color.Transparent
        Me.btCashOpen.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpen.CenterPtTracker = DesignerRectTracker13
        ColorFillBlend7.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend7.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashOpen.ColorFillBlend = ColorFillBlend7
        Me.btCashOpen.Corners.LowerLeft = 8
        Me.btCashOpen.Corners.LowerRight = 10
        Me.btCashOpen.Corners.UpperLeft = 10
        Me.btCashOpen.Corners.UpperRight = 8
        Me.btCashOpen.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btCashOpen.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btCashOpen.FocalPoints.FocusPtX = 0R
        Me.btCashOpen.FocalPoints.FocusPtY = 0R
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpen.FocusPtTracker = DesignerRectTracker14
        Me.btCashOpen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCashOpen.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashOpen.ImageIndex = 0
        Me.btCashOpen.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashOpen.Location = New System.Drawing.Point(9, 9)
        Me.btCashOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashOpen.Name = "btCashOpen"
        Me.btCashOpen.SideImage = Global.mPos.My.Resources.Resources.open_safetybox_add_48
        Me.btCashOpen.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashOpen.Size = New System.Drawing.Size(223, 58)
        Me.btCashOpen.TabIndex = 0
        Me.btCashOpen.Text = "Open Cash"
        Me.btCashOpen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashOpen.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btCashOpen.TextShadow = System.Drawing.Color.Black
        Me.btCashOpen.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker15
        ColorFillBlend8.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend8.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btExit.ColorFillBlend = ColorFillBlend8
        Me.btExit.Corners.LowerLeft = 8
        Me.btExit.Corners.LowerRight = 10
        Me.btExit.Corners.UpperLeft = 10
        Me.btExit.Corners.UpperRight = 8
        Me.btExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btExit.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btExit.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btExit.FocalPoints.FocusPtX = 0R
        Me.btExit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker16
        Me.btExit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btExit.Location = New System.Drawing.Point(9, 443)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = Global.mPos.My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.Size = New System.Drawing.Size(223, 58)
        Me.btExit.TabIndex = 7
        Me.btExit.Text = "Cancel"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgRetailFinancial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btExit
        Me.ClientSize = New System.Drawing.Size(237, 511)
        Me.Controls.Add(Me.btAdditionalCash)
        Me.Controls.Add(Me.btCashList)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btCashEOD)
        Me.Controls.Add(Me.btCashClose)
        Me.Controls.Add(Me.btCashBankIn)
        Me.Controls.Add(Me.btCashExpenses)
        Me.Controls.Add(Me.btCashOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRetailFinancial"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Financial"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btAdditionalCash As CButtonLib.CButton
    Friend WithEvents btCashList As CButtonLib.CButton
    Friend WithEvents btCashEOD As CButtonLib.CButton
    Friend WithEvents btCashClose As CButtonLib.CButton
    Friend WithEvents btCashBankIn As CButtonLib.CButton
    Friend WithEvents btCashExpenses As CButtonLib.CButton
    Friend WithEvents btCashOpen As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
End Class
