<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDualScreen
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbHdrTaxFee = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbTotalPrice = New System.Windows.Forms.Label()
        Me.dgOrder = New System.Windows.Forms.DataGridView()
        Me.picFly = New System.Windows.Forms.PictureBox()
        Me.tmPicture = New System.Windows.Forms.Timer(Me.components)
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbItemPrice = New System.Windows.Forms.Label()
        Me.lbItemName = New System.Windows.Forms.Label()
        Me.pnlPymChg = New System.Windows.Forms.Panel()
        Me.lbPym = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbChg = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbAmt = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Panel1.SuspendLayout()
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnlPymChg.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.lbHdrTaxFee)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lbTotalPrice)
        Me.Panel1.Location = New System.Drawing.Point(10, 664)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1005, 93)
        Me.Panel1.TabIndex = 4
        '
        'lbHdrTaxFee
        '
        Me.lbHdrTaxFee.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbHdrTaxFee.BackColor = System.Drawing.Color.Black
        Me.lbHdrTaxFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrTaxFee.ForeColor = System.Drawing.Color.White
        Me.lbHdrTaxFee.Location = New System.Drawing.Point(584, 11)
        Me.lbHdrTaxFee.Name = "lbHdrTaxFee"
        Me.lbHdrTaxFee.Size = New System.Drawing.Size(179, 71)
        Me.lbHdrTaxFee.TabIndex = 0
        Me.lbHdrTaxFee.Text = "RM 1,000.00"
        Me.lbHdrTaxFee.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Aquamarine
        Me.Label3.Location = New System.Drawing.Point(854, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 22)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Total (RM)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTotalPrice
        '
        Me.lbTotalPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalPrice.BackColor = System.Drawing.Color.Black
        Me.lbTotalPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalPrice.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalPrice.Location = New System.Drawing.Point(769, 43)
        Me.lbTotalPrice.Name = "lbTotalPrice"
        Me.lbTotalPrice.Size = New System.Drawing.Size(228, 39)
        Me.lbTotalPrice.TabIndex = 2
        Me.lbTotalPrice.Text = "1,000.00"
        Me.lbTotalPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgOrder
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        Me.dgOrder.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOrder.BackgroundColor = System.Drawing.Color.White
        Me.dgOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOrder.Location = New System.Drawing.Point(10, 146)
        Me.dgOrder.Name = "dgOrder"
        Me.dgOrder.Size = New System.Drawing.Size(1005, 512)
        Me.dgOrder.TabIndex = 2
        '
        'picFly
        '
        Me.picFly.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFly.Location = New System.Drawing.Point(868, 224)
        Me.picFly.Name = "picFly"
        Me.picFly.Size = New System.Drawing.Size(38, 30)
        Me.picFly.TabIndex = 29
        Me.picFly.TabStop = False
        '
        'tmPicture
        '
        '
        'lbTitle
        '
        Me.lbTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(33, 9)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(961, 48)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.Text = "Label1"
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.lbItemPrice)
        Me.Panel2.Controls.Add(Me.lbItemName)
        Me.Panel2.Location = New System.Drawing.Point(10, 71)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1005, 69)
        Me.Panel2.TabIndex = 1
        '
        'lbItemPrice
        '
        Me.lbItemPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbItemPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbItemPrice.Location = New System.Drawing.Point(745, 13)
        Me.lbItemPrice.Name = "lbItemPrice"
        Me.lbItemPrice.Size = New System.Drawing.Size(247, 42)
        Me.lbItemPrice.TabIndex = 1
        Me.lbItemPrice.Text = "RM 1,000.00"
        Me.lbItemPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbItemName
        '
        Me.lbItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbItemName.Location = New System.Drawing.Point(15, 13)
        Me.lbItemName.Name = "lbItemName"
        Me.lbItemName.Size = New System.Drawing.Size(737, 42)
        Me.lbItemName.TabIndex = 0
        Me.lbItemName.Text = "Label1"
        Me.lbItemName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPymChg
        '
        Me.pnlPymChg.BackColor = System.Drawing.Color.DimGray
        Me.pnlPymChg.Controls.Add(Me.lbPym)
        Me.pnlPymChg.Controls.Add(Me.Label4)
        Me.pnlPymChg.Controls.Add(Me.lbChg)
        Me.pnlPymChg.Controls.Add(Me.Label2)
        Me.pnlPymChg.Controls.Add(Me.lbAmt)
        Me.pnlPymChg.Controls.Add(Me.Label1)
        Me.pnlPymChg.Controls.Add(Me.ShapeContainer1)
        Me.pnlPymChg.Location = New System.Drawing.Point(180, 174)
        Me.pnlPymChg.Name = "pnlPymChg"
        Me.pnlPymChg.Size = New System.Drawing.Size(633, 356)
        Me.pnlPymChg.TabIndex = 3
        '
        'lbPym
        '
        Me.lbPym.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbPym.BackColor = System.Drawing.Color.Transparent
        Me.lbPym.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPym.ForeColor = System.Drawing.Color.LightGreen
        Me.lbPym.Location = New System.Drawing.Point(289, 50)
        Me.lbPym.Name = "lbPym"
        Me.lbPym.Size = New System.Drawing.Size(305, 55)
        Me.lbPym.TabIndex = 1
        Me.lbPym.Text = "RM 1,000.00"
        Me.lbPym.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.LightGreen
        Me.Label4.Location = New System.Drawing.Point(39, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(244, 55)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Tendered:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbChg
        '
        Me.lbChg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbChg.BackColor = System.Drawing.Color.Transparent
        Me.lbChg.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbChg.ForeColor = System.Drawing.Color.White
        Me.lbChg.Location = New System.Drawing.Point(299, 235)
        Me.lbChg.Name = "lbChg"
        Me.lbChg.Size = New System.Drawing.Size(295, 55)
        Me.lbChg.TabIndex = 5
        Me.lbChg.Text = "Label1"
        Me.lbChg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(76, 235)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 55)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Change:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbAmt
        '
        Me.lbAmt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbAmt.BackColor = System.Drawing.Color.Transparent
        Me.lbAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAmt.ForeColor = System.Drawing.Color.Bisque
        Me.lbAmt.Location = New System.Drawing.Point(299, 118)
        Me.lbAmt.Name = "lbAmt"
        Me.lbAmt.Size = New System.Drawing.Size(295, 55)
        Me.lbAmt.TabIndex = 3
        Me.lbAmt.Text = "Label1"
        Me.lbAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Bisque
        Me.Label1.Location = New System.Drawing.Point(80, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 55)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Amount:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(633, 356)
        Me.ShapeContainer1.TabIndex = 6
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.MistyRose
        Me.LineShape1.BorderWidth = 10
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 0
        Me.LineShape1.X2 = 633
        Me.LineShape1.Y1 = 204
        Me.LineShape1.Y2 = 204
        '
        'frmDualScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.dgOrder)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picFly)
        Me.Controls.Add(Me.pnlPymChg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDualScreen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmDualScreen"
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.pnlPymChg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbHdrTaxFee As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbTotalPrice As System.Windows.Forms.Label
    Friend WithEvents dgOrder As System.Windows.Forms.DataGridView
    Friend WithEvents picFly As System.Windows.Forms.PictureBox
    Friend WithEvents tmPicture As System.Windows.Forms.Timer
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbItemPrice As System.Windows.Forms.Label
    Friend WithEvents lbItemName As System.Windows.Forms.Label
    Friend WithEvents pnlPymChg As System.Windows.Forms.Panel
    Friend WithEvents lbAmt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbChg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbPym As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
End Class
