''' <summary>
''' Shows the orders that are still open in three switchable views: by table, by item, and by
''' kitchen department. Each view pairs a header grid with a detail grid that lists the rows for the
''' selected header row. Load adds columns to six DataTables and binds each one through a DataView.
''' It then fills the three header tables from database views, switches to the table view, and sets
''' _bInit before it fills the details. After that, each header grid's SelectionChanged handler
''' refetches its detail table. The page buttons and print buttons act on whichever grid pair is
''' visible, and reprinting a kitchen ticket needs either a permission bit or a captain password
''' dialog.
''' </summary>
Public Class dlgRptOrderList
    Enum enumViewType
        ViewTable
        ViewItem
    End Enum

    ''' <summary>
    ''' Each of these tables backs exactly one grid. Its columns are added in the matching
    ''' InitListItem_* method, and its rows are cleared and reloaded by the matching DispDetail_*
    ''' method.
    ''' </summary>
    Public _dtItmHdr As New DataTable
    Public _dtItmDtl As New DataTable
    Public _dtTblHdr As New DataTable
    Public _dtTblDtl As New DataTable
    Public _dtPntHdr As New DataTable
    Public _dtPntDtl As New DataTable
    ''' <summary>
    ''' Stays False until Load has filled the headers and chosen the view. While it is False, every
    ''' DispDetail_*Dtl method returns at once, so SelectionChanged events raised by binding and
    ''' header filling during Load fetch nothing.
    ''' </summary>
    Public _bInit As Boolean = False

    Private Sub dlgOrder_RptTransList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgRptOrderList))

        ' Header grids get fixed column widths and rows 40 high. Detail grids size their columns
        ' and rows to their contents.
        InitListStyle_Hdr(dgLVItmHdr)
        InitListStyle_Dtl(dgLVItmDtl)
        InitListStyle_Hdr(dgLVTblHdr)
        InitListStyle_Dtl(dgLVTblDtl)
        InitListStyle_Hdr(dgLVPntHdr)
        InitListStyle_Dtl(dgLVPntDtl)

        ' The column setup must run before any DispDetail call, because the fills and the
        ' name-based column lookups depend on the columns these methods create.
        InitListItem_ItmHdr()
        InitListItem_TblHdr()
        InitListItem_ItmDtl()
        InitListItem_TblDtl()
        InitListItem_PntDtl()
        InitListItem_PntHdr()

        ' The table and printer grids take the item grids' position and size. All three views
        ' therefore sit in the same place, and only Visible decides which one shows.
        dgLVTblHdr.SetBounds(dgLVItmHdr.Left, dgLVItmHdr.Top, dgLVItmHdr.Width, dgLVItmHdr.Height)
        dgLVTblDtl.SetBounds(dgLVItmDtl.Left, dgLVItmDtl.Top, dgLVItmDtl.Width, dgLVItmDtl.Height)
        dgLVPntHdr.SetBounds(dgLVItmHdr.Left, dgLVItmHdr.Top, dgLVItmHdr.Width, dgLVItmHdr.Height)
        dgLVPntDtl.SetBounds(dgLVItmDtl.Left, dgLVItmDtl.Top, dgLVItmDtl.Width, dgLVItmDtl.Height)

        ' Header tables are filled while _bInit is still False, so any selection changes the fills
        ' raise do not trigger detail queries.
        DispDetail_ItmHdr()
        DispDetail_TblHdr()
        DispDetail_PntHdr()

        ' Only the display of the total is hidden; DispDetail_ItmHdr still computes it and writes
        ' it into txtHdrTotal.
        If gbHideTotalAmount = True Then
            txtHdrTotal.Visible = False
            lbTotal.Visible = False

        End If

        ' The handler is called directly with Nothing because it reads neither argument. This
        ' makes the table view the starting view.
        btViewTbl_ClickButtonArea(btViewTbl, Nothing)
        _bInit = True

        ' With _bInit now True, each detail is loaded once for whatever header row is already
        ' selected. Any grid with no selection returns without querying.
        DispDetail_ItmDtl()
        DispDetail_TblDtl()
        DispDetail_PntDtl()

        Me.WindowState = FormWindowState.Maximized

    End Sub

    ''' <summary>
    ''' Styles a header grid: read-only, single full-row selection, no row headers, no user
    ''' resizing, linen background, and header text in the grid's font family at size 11.
    ''' </summary>
    Private Sub InitListStyle_Hdr(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.AllowUserToResizeColumns = False
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True

        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        dgLV.ScrollBars = ScrollBars.Both
        dgLV.ColumnHeadersVisible = True
        dgLV.RowTemplate.Height = 40

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.BackgroundColor = Color.Linen
        ' Copying the current header style and then using ApplyStyle keeps every other header
        ' setting and changes only the font.
        Dim titlestyle As New DataGridViewCellStyle(dgLV.ColumnHeadersDefaultCellStyle) ' build default style based on grid

        ' change the font as we want
        titlestyle.Font = New Font(dgLV.DefaultCellStyle.Font.FontFamily, 11, FontStyle.Regular)
        dgLV.ColumnHeadersDefaultCellStyle.ApplyStyle(titlestyle)

    End Sub
    ''' <summary>
    ''' Gives detail grids the same look as header grids, except that columns and rows size to all
    ''' cells and users may resize rows.
    ''' </summary>
    Private Sub InitListStyle_Dtl(ByVal dgLV As DataGridView)
        Dim titlestyle As New DataGridViewCellStyle(dgLV.ColumnHeadersDefaultCellStyle) ' build default style based on grid

        ' change the font as we want
        titlestyle.Font = New Font(dgLV.DefaultCellStyle.Font.FontFamily, 11, FontStyle.Regular)
        dgLV.ColumnHeadersDefaultCellStyle.ApplyStyle(titlestyle)


        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgLV.AllowUserToResizeColumns = False
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True

        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        dgLV.ScrollBars = ScrollBars.Both
        dgLV.ColumnHeadersVisible = True
        dgLV.RowTemplate.Height = 40

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.BackgroundColor = Color.Linen
    End Sub

    ''' <summary>
    ''' The column is added to the table before DataSource is set, so automatic generation creates a
    ''' grid column with the same name. The Columns("odrdtlDesp1") lookups here and in
    ''' DispDetail_ItmDtl depend on that. Auto-generation is turned off afterward.
    ''' </summary>
    Private Sub InitListItem_ItmHdr()
        Dim DtVw As DataView = New DataView(_dtItmHdr)
        _dtItmHdr.Columns.Add("odrdtlDesp1", Type.GetType("System.String"))

        DtVw.AllowNew = False
        dgLVItmHdr.DataSource = DtVw
        dgLVItmHdr.AutoGenerateColumns = False
        ' Header captions come from mdGetLangString, keyed by this form's name and a text key,
        ' with an empty default.
        dgLVItmHdr.Columns("odrdtlDesp1").HeaderText = mdGetLangString(Me.Name, "Item", "")
    End Sub
    Private Sub InitListItem_PntHdr()
        Dim DtVw As DataView = New DataView(_dtPntHdr)
        _dtPntHdr.Columns.Add("ktnName", Type.GetType("System.String"))

        DtVw.AllowNew = False
        dgLVPntHdr.DataSource = DtVw
        dgLVPntHdr.AutoGenerateColumns = False
        dgLVPntHdr.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Department", "")
    End Sub



    ''' <summary>
    ''' TableNo is not returned by the header query; DispDetail_TblHdr builds it for each row. The
    ''' hidden odrhdrid is the key that the detail query and both print buttons read from the
    ''' selected row.
    ''' </summary>
    Private Sub InitListItem_TblHdr()
        Dim DtVw As DataView = New DataView(_dtTblHdr)
        _dtTblHdr.Columns.Add("TableNo", Type.GetType("System.String"))
        _dtTblHdr.Columns.Add("odrhdrid", Type.GetType("System.Int32"))
        _dtTblHdr.Columns.Add("odrhdrOrderNo", Type.GetType("System.String"))
        _dtTblHdr.Columns.Add("odrhdrTblGrp", Type.GetType("System.Int32"))
        _dtTblHdr.Columns.Add("Start", Type.GetType("System.DateTime"))
        _dtTblHdr.Columns.Add("Last", Type.GetType("System.DateTime"))

        _dtTblHdr.Columns.Add("odrhdrEodrRefNo", Type.GetType("System.String"))
        DtVw.AllowNew = False
        dgLVTblHdr.DataSource = DtVw
        dgLVTblHdr.AutoGenerateColumns = False
        dgLVTblHdr.Columns("odrhdrOrderNo").Visible = False
        dgLVTblHdr.Columns("odrhdrTblGrp").Visible = False
        dgLVTblHdr.Columns("odrhdrid").Visible = False

        dgLVTblHdr.Columns("TableNo").HeaderText = mdGetLangString(Me.Name, "Table", "")
        dgLVTblHdr.Columns("Start").HeaderText = mdGetLangString(Me.Name, "Start", "")
        dgLVTblHdr.Columns("Start").DefaultCellStyle.Format = mdConst.gszTimeSecFormat
        dgLVTblHdr.Columns("Last").HeaderText = mdGetLangString(Me.Name, "Last", "")
        dgLVTblHdr.Columns("Last").DefaultCellStyle.Format = mdConst.gszTimeSecFormat
        ' The e-order reference column shows only when gszEOderMchtCode holds a value; otherwise
        ' it stays hidden.
        If gszEOderMchtCode = "" Then
            dgLVTblHdr.Columns("odrhdrEodrRefNo").Visible = False
        Else
            dgLVTblHdr.Columns("odrhdrEodrRefNo").HeaderText = mdGetLangString(Me.Name, "EorderRefNo", "")
        End If

    End Sub


    ''' <summary>
    ''' These columns receive the select * result from VPntHdr. The ids and type stay hidden, but
    ''' pnthdrid remains in the row so the kitchen reprint button can read it.
    ''' </summary>
    Private Sub InitListItem_PntDtl()
        Dim DtVw As DataView = New DataView(_dtPntDtl)
        _dtPntDtl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))
        _dtPntDtl.Columns.Add("pnthdrIndex", Type.GetType("System.Int32"))
        _dtPntDtl.Columns.Add("pnthdrType", Type.GetType("System.Int32"))


        _dtPntDtl.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtPntDtl.Columns.Add("pnthdrOrderNo", Type.GetType("System.String"))
        _dtPntDtl.Columns.Add("pnthdrRefpnthdrid", Type.GetType("System.Int32"))
        _dtPntDtl.Columns.Add("RefPntHdrIndex", Type.GetType("System.Int32"))
        _dtPntDtl.Columns.Add("pnthdrCreateTime", Type.GetType("System.DateTime"))
        _dtPntDtl.Columns.Add("CreateUserName", Type.GetType("System.String"))
        _dtPntDtl.Columns.Add("Type", Type.GetType("System.String"))

        DtVw.AllowNew = False
        dgLVPntDtl.DataSource = DtVw
        dgLVPntDtl.AutoGenerateColumns = False
        dgLVPntDtl.Columns("ktnid").Visible = False
        dgLVPntDtl.Columns("pnthdrid").Visible = False
        dgLVPntDtl.Columns("pnthdrType").Visible = False
        dgLVPntDtl.Columns("pnthdrRefpnthdrid").Visible = False
        dgLVPntDtl.Columns("RefPntHdrIndex").Visible = False

        dgLVPntDtl.Columns("pnthdrCreateTime").HeaderText = mdGetLangString(Me.Name, "pnthdrCreateTime", "Time")
        dgLVPntDtl.Columns("pnthdrCreateTime").DefaultCellStyle.Format = mdConst.gszDateTimeShortSecondFormat
        dgLVPntDtl.Columns("pnthdrOrderNo").HeaderText = mdGetLangString(Me.Name, "pnthdrOrderNo", "Table")
        dgLVPntDtl.Columns("CreateUserName").HeaderText = mdGetLangString(Me.Name, "CreateUserName", "User")
        dgLVPntDtl.Columns("pnthdrIndex").HeaderText = mdGetLangString(Me.Name, "pnthdrIndex", "No.")
        dgLVPntDtl.Columns("Type").HeaderText = mdGetLangString(Me.Name, "Type", "Type")

    End Sub

    ''' <summary>
    ''' Several columns here are only inputs. DoDtl and the TableNo loop use them to fill the
    ''' visible TakeAwayStr, Qty/Paid, odrdtlDesp and TableNo columns.
    ''' </summary>
    Private Sub InitListItem_ItmDtl()
        Dim DtVw As DataView = New DataView(_dtItmDtl)
        _dtItmDtl.Columns.Add("TableNo", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("odrhdrTblGrp", Type.GetType("System.Int32"))
        _dtItmDtl.Columns.Add("odrhdrOrderNo", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean"))
        _dtItmDtl.Columns.Add("odrdtlTakeAwayStr", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))
        _dtItmDtl.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime"))
        _dtItmDtl.Columns.Add("Creator", Type.GetType("System.String"))


        _dtItmDtl.Columns.Add("odrdtlQty", Type.GetType("System.Decimal"))
        _dtItmDtl.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Decimal"))
        _dtItmDtl.Columns.Add("Qty/Paid", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("pnthdrCreateTime", Type.GetType("System.DateTime"))
        _dtItmDtl.Columns.Add("pnthdrOrderNo", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("ktnName", Type.GetType("System.String"))

        _dtItmDtl.Columns.Add("odrdtlDesp2", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("odrdtlDesp3", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("odrdtlDesp", Type.GetType("System.String"))
        _dtItmDtl.Columns.Add("ItemLineQtyAmt", Type.GetType("System.Decimal"))


        DtVw.AllowNew = True
        dgLVItmDtl.DataSource = DtVw
        dgLVItmDtl.AutoGenerateColumns = False

        ' If the column style has no font of its own, a clone of the grid font is stored in it, so
        ' the Size and Unit read on the next line are never missing.
        Dim style As DataGridViewCellStyle = dgLVItmDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle
        If (style.Font Is Nothing) Then
            style.Font = DirectCast(dgLVItmDtl.Font.Clone(), Font)
        End If
        ' The take-away mark uses a symbol font 10 units larger than the base font and in bold;
        ' for example, a 9-point base gives 19 points.
        Dim bf As New Font("Wingdings 2", style.Font.Size + 10, FontStyle.Bold, style.Font.Unit)
        ' A new style object is built from the column's default style and then assigned back,
        ' carrying the symbol font and center alignment.
        style = New DataGridViewCellStyle(dgLVItmDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle)
        style.Font = bf
        style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVItmDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle = style
        dgLVItmDtl.Columns("odrdtlTakeAwayStr").HeaderText = mdGetLangString(Me.Name, "TA", "")
        dgLVItmDtl.Columns("odrdtlTakeAwayStr").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Hidden columns keep their raw values in the row. pnthdrid in particular stays available
        ' to btPrintKtn.
        dgLVItmDtl.Columns("odrhdrTblGrp").Visible = False
        dgLVItmDtl.Columns("odrhdrOrderNo").Visible = False
        dgLVItmDtl.Columns("odrdtlTakeAway").Visible = False
        dgLVItmDtl.Columns("odrdtlDesp2").Visible = False
        dgLVItmDtl.Columns("odrdtlDesp3").Visible = False
        dgLVItmDtl.Columns("odrdtlQty").Visible = False
        dgLVItmDtl.Columns("pnthdrid").Visible = False
        dgLVItmDtl.Columns("odrhdrOrderNo").Visible = False
        dgLVItmDtl.Columns("odrdtlQtyPaid").Visible = False
        dgLVItmDtl.Columns("pnthdrOrderNo").HeaderText = mdGetLangString(Me.Name, "KitchenNo", "")
        dgLVItmDtl.Columns("TableNo").HeaderText = mdGetLangString(Me.Name, "Table", "")
        dgLVItmDtl.Columns("odrdtlDesp").HeaderText = mdGetLangString(Me.Name, "Description", "")
        dgLVItmDtl.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Department", "")

        dgLVItmDtl.Columns("ItemLineQtyAmt").HeaderText = mdGetLangString(Me.Name, "Price", "")
        dgLVItmDtl.Columns("ItemLineQtyAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVItmDtl.Columns("ItemLineQtyAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Shows two decimals with thousands separators, for example 1234.5 as "1,234.50" and -3 as
        ' "-3.00".
        dgLVItmDtl.Columns("ItemLineQtyAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVItmDtl.Columns("odrdtlCreateTime").HeaderText = mdGetLangString(Me.Name, "TimeOrder", "")
        dgLVItmDtl.Columns("odrdtlCreateTime").DefaultCellStyle.Format = mdConst.gszTimeSecFormat
        dgLVItmDtl.Columns("pnthdrCreateTime").HeaderText = mdGetLangString(Me.Name, "TimeSend", "")
        dgLVItmDtl.Columns("pnthdrCreateTime").DefaultCellStyle.Format = mdConst.gszTimeSecFormat
        dgLVItmDtl.Columns("Creator").HeaderText = mdGetLangString(Me.Name, "Creator", "")
        dgLVItmDtl.Columns("Qty/Paid").HeaderText = mdGetLangString(Me.Name, "QtyPaid", "")

    End Sub
    ''' <summary>
    ''' Columns match the item detail table, except that the table number is dropped and the item
    ''' name (odrdtlDesp1) is shown, because every row belongs to the one selected order.
    ''' </summary>
    Private Sub InitListItem_TblDtl()
        Dim DtVw As DataView = New DataView(_dtTblDtl)

        _dtTblDtl.Columns.Add("odrdtlDesp1", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean"))
        _dtTblDtl.Columns.Add("odrdtlTakeAwayStr", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))
        _dtTblDtl.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime"))
        _dtTblDtl.Columns.Add("Creator", Type.GetType("System.String"))


        _dtTblDtl.Columns.Add("odrdtlQty", Type.GetType("System.Decimal"))
        _dtTblDtl.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Decimal"))
        _dtTblDtl.Columns.Add("Qty/Paid", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("pnthdrCreateTime", Type.GetType("System.DateTime"))
        _dtTblDtl.Columns.Add("pnthdrOrderNo", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("ktnName", Type.GetType("System.String"))

        _dtTblDtl.Columns.Add("odrdtlDesp2", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("odrdtlDesp3", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("odrdtlDesp", Type.GetType("System.String"))
        _dtTblDtl.Columns.Add("ItemLineQtyAmt", Type.GetType("System.Decimal"))


        DtVw.AllowNew = True
        dgLVTblDtl.DataSource = DtVw
        dgLVTblDtl.AutoGenerateColumns = False

        Dim style As DataGridViewCellStyle = dgLVTblDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle
        If (style.Font Is Nothing) Then
            style.Font = DirectCast(dgLVTblDtl.Font.Clone(), Font)
        End If
        Dim bf As New Font("Wingdings 2", style.Font.Size + 10, FontStyle.Bold, style.Font.Unit)
        style = New DataGridViewCellStyle(dgLVTblDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle)
        style.Font = bf
        style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVTblDtl.Columns("odrdtlTakeAwayStr").DefaultCellStyle = style
        dgLVTblDtl.Columns("odrdtlTakeAwayStr").HeaderText = mdGetLangString(Me.Name, "TA", "")
        dgLVTblDtl.Columns("odrdtlTakeAwayStr").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLVTblDtl.Columns("odrdtlTakeAway").Visible = False
        dgLVTblDtl.Columns("odrdtlDesp2").Visible = False
        dgLVTblDtl.Columns("odrdtlDesp3").Visible = False
        dgLVTblDtl.Columns("odrdtlQty").Visible = False
        dgLVTblDtl.Columns("pnthdrid").Visible = False
        dgLVTblDtl.Columns("odrdtlQtyPaid").Visible = False
        dgLVTblDtl.Columns("pnthdrOrderNo").HeaderText = mdGetLangString(Me.Name, "KitchenNo", "")
        dgLVTblDtl.Columns("odrdtlDesp1").HeaderText = mdGetLangString(Me.Name, "Item", "")
        dgLVTblDtl.Columns("odrdtlDesp").HeaderText = mdGetLangString(Me.Name, "Description", "")
        dgLVTblDtl.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Department", "")
        dgLVTblDtl.Columns("Creator").HeaderText = mdGetLangString(Me.Name, "Creator", "")
        dgLVTblDtl.Columns("Qty/Paid").HeaderText = mdGetLangString(Me.Name, "QtyPaid", "")
        dgLVTblDtl.Columns("ItemLineQtyAmt").HeaderText = mdGetLangString(Me.Name, "Price", "")
        dgLVTblDtl.Columns("ItemLineQtyAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVTblDtl.Columns("ItemLineQtyAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVTblDtl.Columns("ItemLineQtyAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgLVTblDtl.Columns("odrdtlCreateTime").HeaderText = mdGetLangString(Me.Name, "TimeOrder", "")
        ' Uses a 12-hour clock with an AM/PM designator, for example 14:05 as "02:05 PM", instead
        ' of mdConst.gszTimeSecFormat as in the item view.
        dgLVTblDtl.Columns("odrdtlCreateTime").DefaultCellStyle.Format = "hh:mm tt"
        dgLVTblDtl.Columns("pnthdrCreateTime").HeaderText = mdGetLangString(Me.Name, "TimeSend", "")
        dgLVTblDtl.Columns("pnthdrCreateTime").DefaultCellStyle.Format = "hh:mm tt"
    End Sub

    '--------------------------------------Disp
    Private Sub DispDetail_ItmHdr()


        ' Two statements go in one batch separated by vbCrLf. Tables(0) gets the distinct item
        ' names on unfinished orders, in descending order, and Tables(1) gets a single unpaid
        ' total.
        Dim _dsAllDtl As New DataSet
        Dim strSQL As String
        strSQL = " select distinct odrdtlDesp1 from VOdrFull where odrhdrFinish=0 Order by odrdtlDesp1 desc" & vbCrLf
        ' The unpaid amount per line is the unit price (line amount divided by quantity) times the
        ' unpaid quantity. For example, amount 30, quantity 3 and paid 1 give 10 × 2 = 20. isnull
        ' returns 0 when no rows match, so the CDec below always gets a number.
        strSQL = strSQL & " select isnull(SUM((odrdtlLineAmt/odrdtlQty) * (odrdtlQty-odrdtlQtyPaid)),0) from VOdrFull where   odrhdrFinish=0 "
        mdSqlComm.mdSQLFillData(strSQL, _dsAllDtl, Nothing)

        ' Clear followed by Merge replaces the rows but keeps the table object, its columns and
        ' the DataView bound to the grid.
        _dtItmHdr.Clear()
        _dtItmHdr.Merge(_dsAllDtl.Tables(0))
        txtHdrTotal.Text = CDec(_dsAllDtl.Tables(1)(0)(0)).ToString("#,##0.00;-#,##0.00")

        clsLV.LVAutoColumn(dgLVItmHdr)


    End Sub

    Private Sub DispDetail_TblHdr()

        Dim _dsAllDtl As New DataSet
        Dim iRow As DataRow
        Dim strSQL As String

        ' Produces one row per open order. Start and Last are the earliest and latest creation
        ' times among the order's detail lines.
        strSQL = "select odrhdrid,odrhdrOrderNo,odrhdrTblGrp, min(odrdtlCreateTime) as 'Start', max(odrdtlCreateTime)  as 'Last', odrhdrEodrRefNo from VOdrFull where odrhdrFinish=0 " & _
        "group by odrhdrid,odrhdrOrderNo,odrhdrTblGrp,odrhdrEodrRefNo " & vbCrLf

        mdSqlComm.mdSQLFillData(strSQL, _dsAllDtl, Nothing)

        _dtTblHdr.Clear()
        _dtTblHdr.Merge(_dsAllDtl.Tables(0))

        ' TableNo is the order number, with "/group" appended when the group is nonzero. Order
        ' "12" with group 2 becomes "12/2", and with group 0 stays "12".
        For iX As Integer = 0 To _dtTblHdr.Rows.Count - 1
            iRow = _dtTblHdr.Rows(iX)
            iRow("TableNo") = iRow("odrhdrOrderNo")

            If iRow("odrhdrTblGrp") <> 0 Then
                iRow("TableNo") = iRow("TableNo") & "/" & iRow("odrhdrTblGrp")
            End If
        Next

        clsLV.LVAutoColumn(dgLVTblHdr)

    End Sub
    Private Sub DispDetail_PntHdr()

        Dim _dsAllDtl As New DataSet
        Dim strSQL As String

        ' The department list comes from every VPntHdr row. Unlike the other header queries, it
        ' has no open-order filter.
        strSQL = "select distinct KtnName from VPntHdr Order by KtnName"
        mdSqlComm.mdSQLFillData(strSQL, _dsAllDtl, Nothing)

        _dtPntHdr.Clear()
        _dtPntHdr.Merge(_dsAllDtl.Tables(0))

        clsLV.LVAutoColumn(dgLVPntHdr)

    End Sub
    ''' <summary>
    ''' Fills the display columns of each row in place. TakeAwayStr becomes "P" when the take-away
    ''' flag is nonzero and stays empty otherwise. A non-empty Desp2 is converted by
    ''' clsCommon.PropCodeToView as a comma list and then joined after Desp3 with ", ".
    ''' </summary>
    Private Sub DoDtl(ByVal dtDtl As DataTable)
        Dim iRow As DataRow

        For i As Integer = 0 To dtDtl.Rows.Count - 1
            iRow = dtDtl.Rows(i)
            If iRow("odrdtlTakeAway") = 0 Then
            Else
                iRow("odrdtlTakeAwayStr") = "P"
            End If
            If iRow("odrdtlDesp2") <> "" Then iRow("odrdtlDesp2") = clsCommon.PropCodeToView(CStr(iRow("odrdtlDesp2")), enumPropListType.Comma)
            iRow("odrdtlDesp") = iRow("odrdtlDesp3") & ", " & iRow("odrdtlDesp2")
            ' Quantity and paid quantity are joined as text with a slash only when something is
            ' paid. For example, 2 and 1 give "2/1", while 2 and 0 give "2", as long as the values
            ' carry no decimals.
            If iRow("odrdtlQtyPaid") <> 0 Then
                iRow("Qty/Paid") = iRow("odrdtlQty") & "/" & iRow("odrdtlQtyPaid")
            Else
                iRow("Qty/Paid") = iRow("odrdtlQty")
            End If



        Next
    End Sub
    ''' <summary>
    ''' Runs only after Load has finished and a header item is selected. Otherwise the previous
    ''' detail rows stay in place.
    ''' </summary>
    Private Sub DispDetail_ItmDtl()
        If _bInit = False Then Exit Sub
        Dim iRow As DataRow
        If Me.dgLVItmHdr.SelectedRows.Count = 0 Then Exit Sub

        Dim strSQL As String
        ' Selects the detail lines of unfinished orders for the selected item name, newest first.
        ' ItemLineQtyAmt is the unit price, computed as line amount divided by quantity. The name
        ' goes through mdDBUtil.mdSQLMkStr and is placed inside an N'...' literal.
        strSQL = " select ktnName, odrhdrOrderNo,pnthdrid,odrdtlCreateTime,Creator,odrdtlQty,odrdtlQtyPaid,odrdtlLineAmt/odrdtlQty as ItemLineQtyAmt,odrdtlTakeAway,pnthdrOrderNo,pnthdrCreateTime,odrdtlDesp1,odrdtlDesp2,odrdtlDesp3,odrhdrTblGrp from VOdrDtlFullPnt where odrhdrFinish=0  and odrdtlDesp1=N'" & mdDBUtil.mdSQLMkStr(CStr(dgLVItmHdr.SelectedRows(0).Cells("odrdtlDesp1").Value)) & "' Order by odrdtlCreateTime desc" & vbCrLf
        ' Clearing before the fill keeps rows from a previously selected item out of the new
        ' result.
        _dtItmDtl.Clear()

        mdSqlComm.mdSQLFillData(strSQL, _dtItmDtl, Nothing)
        DoDtl(_dtItmDtl)
        ' Builds TableNo with the same order-number and group rule that DispDetail_TblHdr uses.
        For iX As Integer = 0 To _dtItmDtl.Rows.Count - 1
            iRow = _dtItmDtl.Rows(iX)
            iRow("TableNo") = iRow("odrhdrOrderNo")

            If iRow("odrhdrTblGrp") <> 0 Then
                iRow("TableNo") = iRow("TableNo") & "/" & iRow("odrhdrTblGrp")
            End If
        Next

        dgLVItmDtl.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

    End Sub
    Private Sub DispDetail_TblDtl()

        If _bInit = False Then Exit Sub
        If Me.dgLVTblHdr.SelectedRows.Count = 0 Then Exit Sub
        Dim strSQL As String
        ' Uses the same column list as the item detail query, but keys on the selected order's
        ' odrhdrid, which is concatenated into the statement as a number.
        strSQL = " select  ktnName,odrhdrOrderNo,pnthdrid,odrdtlCreateTime,Creator,odrdtlQty,odrdtlQtyPaid,odrdtlLineAmt/odrdtlQty as ItemLineQtyAmt,odrdtlTakeAway,pnthdrOrderNo,pnthdrCreateTime,odrdtlDesp1,odrdtlDesp2,odrdtlDesp3,odrhdrTblGrp from VOdrDtlFullPnt where odrhdrFinish=0  and odrhdrid=" & dgLVTblHdr.SelectedRows(0).Cells("odrhdrid").Value & " Order by odrdtlCreateTime desc" & vbCrLf
        _dtTblDtl.Clear()

        mdSqlComm.mdSQLFillData(strSQL, _dtTblDtl, Nothing)
        DoDtl(_dtTblDtl)

        dgLVTblDtl.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub DispDetail_PntDtl()

        If _bInit = False Then Exit Sub
        If Me.dgLVPntHdr.SelectedRows.Count = 0 Then Exit Sub
        Dim strSQL As String
        ' The text returned by clsCommon.SQLGetDayShiftedTime for the span from one day before now
        ' to one day after is appended right after the column name, so it must form the rest of a
        ' condition on pnthdrCreateTime.
        Dim strWhere As String = " pnthdrCreateTime "
        strWhere = strWhere & clsCommon.SQLGetDayShiftedTime(Now.AddDays(-1), Now.AddDays(1), False, True)
        ' Filters that time window by the selected department name, escaped the same way as the
        ' item name, and lists the highest pnthdrIndex first.
        strSQL = "select * from VPntHdr where " & strWhere & " and ktnName=N'" & mdDBUtil.mdSQLMkStr(CStr(dgLVPntHdr.SelectedRows(0).Cells("ktnName").Value)) & "' Order by pnthdrIndex desc"
        _dtPntDtl.Clear()
        mdSqlComm.mdSQLFillData(strSQL, _dtPntDtl, Nothing)
        dgLVPntDtl.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub
    ''' <summary>
    ''' Serves both up buttons. The grid pair is chosen by visibility: item grids if shown, then
    ''' printer grids, otherwise table grids. The header button scrolls the header grid and the
    ''' detail button scrolls the detail grid.
    ''' </summary>
    Private Sub btHdrUp_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDtlUp.ClickButtonArea, btHdrUp.ClickButtonArea
        Dim dgv As DataGridView


        If Sender.Equals(btHdrUp) Then
            If dgLVItmHdr.Visible Then
                dgv = dgLVItmHdr
            ElseIf dgLVPntHdr.Visible Then
                dgv = dgLVPntHdr
            Else
                dgv = dgLVTblHdr
            End If

        ElseIf Sender.Equals(btDtlUp) Then
            If dgLVItmHdr.Visible Then
                dgv = dgLVItmDtl
            ElseIf dgLVPntHdr.Visible Then
                dgv = dgLVPntDtl
            Else
                dgv = dgLVTblDtl
            End If

        Else
            Exit Sub
        End If

        ' FirstDisplayedScrollingRowIndex is -1 when no row is displayed, so there is nothing to
        ' scroll.
        If dgv.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' Scrolls up by one page of fully shown rows. For example, with 10 rows shown, a top row
        ' of 25 moves to 15, while a top row of 7 goes straight to 0.
        If dgv.FirstDisplayedScrollingRowIndex < dgv.DisplayedRowCount(False) Then
            dgv.FirstDisplayedScrollingRowIndex = 0
        Else
            If dgv.FirstDisplayedScrollingRowIndex - dgv.DisplayedRowCount(False) >= 0 Then
                dgv.FirstDisplayedScrollingRowIndex -= dgv.DisplayedRowCount(False)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Mirrors the up handler's grid choice and pages downward by the number of fully displayed
    ''' rows.
    ''' </summary>
    Private Sub btDtlDn_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDtlDn.ClickButtonArea, btHdrDn.ClickButtonArea
        Dim dgv As DataGridView


        If Sender.Equals(btHdrDn) Then
            If dgLVItmHdr.Visible Then
                dgv = dgLVItmHdr
            ElseIf dgLVPntHdr.Visible Then
                dgv = dgLVPntHdr
            Else
                dgv = dgLVTblHdr
            End If

        ElseIf Sender.Equals(btDtlDn) Then
            If dgLVItmHdr.Visible Then
                dgv = dgLVItmDtl
            ElseIf dgLVPntHdr.Visible Then
                dgv = dgLVPntDtl
            Else
                dgv = dgLVTblDtl
            End If

        Else
            Exit Sub
        End If

        If dgv.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' Stops once the current page already reaches the last row. For example, with 30 rows and
        ' 10 shown, a top row of 20 stays put, while a top row of 10 moves to 20.
        If (dgv.FirstDisplayedScrollingRowIndex + (dgv.DisplayedRowCount(False))) >= dgv.RowCount Then
            Exit Sub
        End If
        dgv.FirstDisplayedScrollingRowIndex += dgv.DisplayedRowCount(False)

    End Sub

    ''' <summary>
    ''' Each header selection change reloads its own detail grid. The _bInit guard inside the detail
    ''' methods blocks these calls during Load.
    ''' </summary>
    Private Sub dgLVItmHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVItmHdr.SelectionChanged
        DispDetail_ItmDtl()
    End Sub

    Private Sub dgLVTblHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVTblHdr.SelectionChanged
        DispDetail_TblDtl()
    End Sub
    Private Sub dgLVPntHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVPntHdr.SelectionChanged
        DispDetail_PntDtl()
    End Sub


    Private Sub btPrintKtn_ClickButtonArea_1(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrintKtn.ClickButtonArea
        Dim dgNew As DataGridView
        Dim dgOld As DataGridView

        ' glUsrLevel is a bit set. Without the kitchen reprint bit, the captain password dialog
        ' must return OK, or a message is shown and nothing is printed.
        If (glUsrLevel And enumUsrLevel.LevelCanPrintKitchenReceipt) = 0 Then
            Using dlg As New dlgCaptainPw
                dlg._nViewType = dlgCaptainPw.enumViewType.PermissionRePrintKitchen
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToRePrintKitchenReceipt", ""), vbOKOnly)
                    Exit Sub
                End If
            End Using
        End If

        ' The pair is chosen from the visible detail grid. All three detail tables have a pnthdrid
        ' column, so the lookup below works in every view.
        If dgLVItmDtl.Visible = True Then
            dgNew = dgLVItmDtl
            dgOld = dgLVItmHdr
        ElseIf dgLVTblDtl.Visible = True Then
            dgNew = dgLVTblDtl
            dgOld = dgLVTblHdr
        Else
            dgNew = dgLVPntDtl
            dgOld = dgLVPntHdr
        End If

        If dgOld.SelectedRows.Count = 0 Then Exit Sub
        If dgNew.SelectedRows.Count = 0 Then Exit Sub
        ' The DBNull check comes first so the late-bound comparison with 0 runs only on a real
        ' value. Only positive ids are passed to clsPrintDoc.KtnPrint.
        If dgNew.SelectedRows(0).Cells("pnthdrid").Value IsNot DBNull.Value Then
            If dgNew.SelectedRows(0).Cells("pnthdrid").Value > 0 Then
                clsPrintDoc.KtnPrint(Me, CInt(dgNew.SelectedRows(0).Cells("pnthdrid").Value), "", True)
            End If
        End If

    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.Close()
    End Sub


    ''' <summary>
    ''' Each view button shows exactly one header/detail pair. The page, reprint and print handlers
    ''' rely on these Visible flags to decide which grids they act on.
    ''' </summary>
    Private Sub btViewTbl_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btViewTbl.ClickButtonArea
        dgLVItmHdr.Visible = False
        dgLVItmDtl.Visible = False
        dgLVTblHdr.Visible = True
        dgLVTblDtl.Visible = True
        dgLVPntHdr.Visible = False
        dgLVPntDtl.Visible = False
        ' The order list print button is shown only in the table view, where an odrhdrid can be
        ' selected.
        btPrintOrderList.Visible = True

    End Sub

    Private Sub btViewItem_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btViewItem.ClickButtonArea
        dgLVTblHdr.Visible = False
        dgLVTblDtl.Visible = False
        dgLVItmHdr.Visible = True
        dgLVItmDtl.Visible = True
        dgLVPntHdr.Visible = False
        dgLVPntDtl.Visible = False
        btPrintOrderList.Visible = False

    End Sub

    Private Sub btViewPrinter_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btViewPrinter.ClickButtonArea
        dgLVTblHdr.Visible = False
        dgLVTblDtl.Visible = False
        dgLVItmHdr.Visible = False
        dgLVItmDtl.Visible = False
        dgLVPntHdr.Visible = True
        dgLVPntDtl.Visible = True
        btPrintOrderList.Visible = False
    End Sub

    ''' <summary>
    ''' Prints the order list for the selected open order. It does nothing unless the table view is
    ''' showing, a row is selected, and its odrhdrid is a positive value.
    ''' </summary>
    Private Sub btPrintOrderList_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrintOrderList.ClickButtonArea
        Dim dgLV As DataGridView
        If dgLVTblHdr.Visible = False Then Exit Sub

        dgLV = dgLVTblHdr

        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        If dgLV.SelectedRows(0).Cells("odrhdrid").Value IsNot DBNull.Value Then
            If dgLV.SelectedRows(0).Cells("odrhdrid").Value > 0 Then
                clsPrintShare.PrintOderList(Me, CInt(dgLV.SelectedRows(0).Cells("odrhdrid").Value), enumReceiptPaperType.UseDefault, "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same table-view, selection and positive odrhdrid checks as the order list print,
    ''' but sends the order to clsPrintShare.PrintKitchenList.
    ''' </summary>
    Private Sub btPrintKtnList_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrintKtnList.ClickButtonArea
        Dim dgLV As DataGridView
        If dgLVTblHdr.Visible = False Then Exit Sub

        dgLV = dgLVTblHdr

        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        If dgLV.SelectedRows(0).Cells("odrhdrid").Value IsNot DBNull.Value Then
            If dgLV.SelectedRows(0).Cells("odrhdrid").Value > 0 Then
                clsPrintShare.PrintKitchenList(Me, CInt(dgLV.SelectedRows(0).Cells("odrhdrid").Value), enumReceiptPaperType.UseDefault, "", "")
            End If
        End If

    End Sub

End Class
