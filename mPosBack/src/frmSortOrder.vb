''' <summary>
''' Lets the user put one list of records into a new order and writes each row's position back to
''' the database as a 1-based index. _FormType picks which records are read, which columns the grid
''' shows and which index column is saved. The choices are menu items under one of three sort
''' columns, stock items, categories or kitchen display categories. Rows live in lcdtList, shown in
''' dgLV through a DataView with no sort, so lcdtList's physical row order is both what the user
''' sees and what SaveIndex or SaveIndex_mnCat writes. The move buttons swap neighbouring rows and
''' the sort dialog reorders rows through the scratch table _dtSort; either sets _bDitry so closing
''' offers to save. When gnBchid is 9999 and gbHasMultiGroupEdit is set, a group picker chooses the
''' branch to load and adds the group's branch ids to the saved updates.
''' </summary>
Public Class frmSortOrder
    ''' <summary>
    ''' Rows shown in dgLV, in the order that is saved. Its columns are defined by an InitListItem
    ''' method before any data arrives, except for kitchen display categories, where the first fill
    ''' creates them.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Scratch table for the sort dialog. Its columns are defined in InitListItem or
    ''' InitListItem_StoItem, btSort_Click merges rows in from lcdtList, Sorting reorders them, and
    ''' they are cleared when the sort ends.
    ''' </summary>
    Public _dtSort As New DataTable
    ''' <summary>
    ''' Stays False until Form_Load has built and filled the grid, so sluBch_EditValueChanged only
    ''' records the branch id, without loading rows, while the picker is first set up.
    ''' </summary>
    Public _bInit As Boolean = False
    ''' <summary>
    ''' Chooses what the form loads and saves; TypeNon matches no branch in DispDetail, which then
    ''' loads nothing.
    ''' </summary>
    Public Enum enumFormType
        TypeNon
        TypeMnItemSortOrder
        TypeMnItemSortKtn
        TypeMnItemSortRcp
        TypeMnCat
        TypeStoItemSortOrder
        TypeMnKtnDtlCat ' the kitchen display's item categories (TMnKtnDtlCat), kept in the order it shows them
    End Enum
    ''' <summary>
    ''' Set by any row move, or by a sort that swapped at least one pair; FormClosing then asks
    ''' whether to save.
    ''' </summary>
    Private _bDitry As Boolean = False
    ''' <summary>
    ''' Branch id and group name pairs behind the group picker; several branches can share one group
    ''' name.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' Branch whose rows are loaded; starts as the login branch and is replaced by the first branch
    ''' of the picked group.
    ''' </summary>
    Dim _nRefBchid As Integer = gnBchid

    ''' <summary>
    ''' Read in Form_Load, so the caller has to set it before the form is shown.
    ''' </summary>
    Public _FormType As enumFormType

    ''' <summary>
    ''' Yes saves and closes, No closes and drops the new order, Cancel keeps the form open.
    ''' Categories save through SaveIndex_mnCat; every other type, kitchen display categories
    ''' included, goes through SaveIndex.
    ''' </summary>
    Private Sub frmSortOrder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _bDitry Then
            Dim nRtn As MsgBoxResult
            nRtn = MsgBox(mdGetLangString("Global", "SaveChanged", ""), MsgBoxStyle.Information Or MsgBoxStyle.YesNoCancel)
            If nRtn = MsgBoxResult.Cancel Then
                e.Cancel = True
            ElseIf nRtn = MsgBoxResult.Yes Then
                If _FormType = enumFormType.TypeMnCat Then
                    SaveIndex_mnCat()
                Else
                    SaveIndex()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: an InitListItem method builds the grid columns, then _bInit is set, then a
    ''' DispDetail method fills rows. Kitchen display categories skip the first step because their
    ''' first fill creates the columns.
    ''' </summary>
    Private Sub frmMnItmList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmSortOrder))
        ' The group picker is offered only in this case and never for either category list;
        ' otherwise it is hidden and SaveIndex adds no branch filter.
        If (gnBchid = 9999) AndAlso gbHasMultiGroupEdit AndAlso _FormType <> enumFormType.TypeMnCat AndAlso _FormType <> enumFormType.TypeMnKtnDtlCat Then
            Dim ds As DataSet = New DataSet
            ' One batch returns two result sets. Tables(0) holds the distinct group names other
            ' than HQ, for the picker. Tables(1) holds each active branch id with its group name,
            ' kept in _dtGrpEdit to map a picked name back to branch ids.
            Dim sql As String = " Select bchinfoGroupEditName from TBchInfo where bchinfoGroupEditName<>'HQ' AND bchid=" & gnBchid & " and bchinfoActive=1 Group by bchinfoGroupEditName order by bchinfoGroupEditName ; "
            sql = sql & " Select bchinfoid as bchid, bchinfoGroupEditName from TBchInfo where bchinfoGroupEditName<>'HQ' AND bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoGroupEditName ; "

            mdSQLFillData(sql, ds, Nothing)

            _dtGrpEdit = New DataTable
            _dtGrpEdit.Merge(ds.Tables(1))

            Me.sluBch.Properties.DataSource = ds.Tables(0)
            Me.sluBch.Properties.ValueMember = "bchinfoGroupEditName"
            Me.sluBch.Properties.DisplayMember = "bchinfoGroupEditName"
            Me.sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoGroupEditName", mdGetLangString("Global", "Group", ""), True, False)

            ' Preselects the first group. If this raises EditValueChanged, _bInit is still False,
            ' so the handler only sets _nRefBchid to that group's first branch, and the single
            ' load below uses it.
            Me.sluBch.EditValue = ds.Tables(0)(0)("bchinfoGroupEditName")
        Else
            Me.lblBch.Visible = False
            Me.sluBch.Visible = False
        End If

        InitListStyle()
        If _FormType = enumFormType.TypeMnCat Then
            ' Both category lists are reordered only by hand; Sorting matches rows by mnitmid or
            ' stoitmid alone.
            Me.btSort.Visible = False
            InitListItem_mnCat()
        ElseIf _FormType = enumFormType.TypeStoItemSortOrder Then
            InitListItem_StoItem()
        ElseIf _FormType = enumFormType.TypeMnKtnDtlCat Then
            Me.btSort.Visible = False
        Else
            InitListItem()
        End If

        _bInit = True

        If _FormType = enumFormType.TypeMnCat Then
            DispDetail_mnCat()
        ElseIf _FormType = enumFormType.TypeStoItemSortOrder Then
            DispDetail_StoItem()
        ElseIf _FormType = enumFormType.TypeMnKtnDtlCat Then
            DispDetail_KtnDtlCat()
        Else
            DispDetail()
        End If
    End Sub

    ''' <summary>
    ''' The kitchen categories as dlgMnKtnDtlCat lists them; the grid takes its two columns from the
    ''' first fill.
    ''' </summary>
    Private Sub DispDetail_KtnDtlCat()
        lcdtList.Clear()
        ' Rows arrive in mnktndtlcatIndex order, so SaveIndex renumbers them 1 to n from that
        ' order.
        mdSQLFillData(" Select mnktndtlcatid, mnktndtlcatName from TMnKtnDtlCat order by mnktndtlcatIndex ", lcdtList, Nothing)
        ' Binding happens on the first call only; later calls just refill lcdtList, which the same
        ' DataView already shows.
        If dgLV.DataSource Is Nothing Then
            dgLV.DataSource = New BindingSource With {.DataSource = New DataView(lcdtList)}
            dgLV.Columns("mnktndtlcatid").Visible = False
            dgLV.Columns("mnktndtlcatName").HeaderText = mdGetLangString(Me.Name, "Name", "")
            dgLV.Columns("mnktndtlcatName").SortMode = DataGridViewColumnSortMode.NotSortable
        End If
        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Read-only grid with full-row multi-select, so several rows can be picked and moved together
    ''' by the move buttons.
    ''' </summary>
    Private Sub InitListStyle()
        '=== datagrid style
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.AllowUserToResizeRows = False

        '=========== dgLV
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Multi-select is what lets btUp_Click move a group of rows, keeping the gaps between
        ' them.
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False ' decrease loading time

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Defines lcdtList's columns before any rows exist and binds the grid to them;
    ''' DispDetail_mnCat later merges query rows into these columns.
    ''' </summary>
    Private Sub InitListItem_mnCat()
        Dim ldv As DataView = New DataView(lcdtList)
        Dim lbs As BindingSource = New BindingSource
        lbs.DataSource = ldv
        lcdtList.Columns.Add("Active", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatHierachyActive", Type.GetType("System.Boolean"))
        ldv.AllowNew = True
        dgLV.DataSource = lbs
        ' Switched off after binding so the grid keeps the columns just defined; extra columns
        ' that Merge later brings from select * stay in lcdtList without being shown.
        dgLV.AutoGenerateColumns = False

        ' Create a Font, used to draw checked CheckBox.
        Dim newCellStyle As DataGridViewCellStyle = dgLV.Columns("Active").DefaultCellStyle
        ' Falls back to a copy of the grid font so the size and unit used below exist even when
        ' the column has no font of its own.
        If newCellStyle.Font Is Nothing Then
            newCellStyle.Font = CType(dgLV.Font.Clone(), Font)
        End If
        ' Active holds text, not a boolean. In this symbol font, the marker the LVRefreshHeader
        ' methods store is drawn as the checked box instead of a letter.
        Dim symbolFont As Font = New Font("Wingdings 2", newCellStyle.Font.Size, FontStyle.Bold, newCellStyle.Font.Unit)

        ' Set the style of the CheckBoxColumn.
        newCellStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        newCellStyle.Font = symbolFont
        newCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = newCellStyle

        '== set col hdr
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        ' Ids and the raw active flag stay in the table for saving and for building Active, but
        ' are hidden.
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mncatHierachyActive").Visible = False
        dgLV.Columns("mncatid").Visible = False

        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' NotSortable keeps grid row i and lcdtList row i the same row, which btUp_Click relies on
        ' when it uses grid indexes on the table.
        dgLV.Columns("Active").SortMode = DataGridViewColumnSortMode.NotSortable


        dgLV.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Department", "")
        dgLV.Columns("ktnName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mncatName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mncatName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mncatHierachyName").HeaderText = mdGetLangString(Me.Name, "ReceiptName", "")
        dgLV.Columns("mncatHierachyName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Menu item version of the column setup. It also gives _dtSort the columns the sort dialog can
    ''' use, keyed by mnitmid.
    ''' </summary>
    Private Sub InitListItem()

        Dim ldv As DataView = New DataView(lcdtList)
        Dim lbs As BindingSource = New BindingSource
        lbs.DataSource = ldv
        lcdtList.Columns.Add("Active", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Kitchen", Type.GetType("System.String"))
        lcdtList.Columns.Add("Category", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmKtnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmRcpName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmPLU", Type.GetType("System.String"))
        lcdtList.Columns.Add("DefaultPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("mnitmActive", Type.GetType("System.Boolean"))
        ' Holds the row version cast to bigint in DispDetail's query, so it fits an Int64 column.
        lcdtList.Columns.Add("mnitmRowVer64", Type.GetType("System.Int64"))

        _dtSort.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        _dtSort.Columns.Add("Kitchen", Type.GetType("System.String"))
        _dtSort.Columns.Add("Category", Type.GetType("System.String"))
        _dtSort.Columns.Add("mnitmName", Type.GetType("System.String"))
        _dtSort.Columns.Add("mnitmKtnName", Type.GetType("System.String"))
        _dtSort.Columns.Add("mnitmRcpName", Type.GetType("System.String"))
        _dtSort.Columns.Add("mnitmPLU", Type.GetType("System.String"))
        _dtSort.Columns.Add("DefaultPrice", Type.GetType("System.Decimal"))

        ldv.AllowNew = True
        dgLV.DataSource = lbs
        dgLV.AutoGenerateColumns = False

        ' Create a Font, used to draw checked CheckBox.
        Dim newCellStyle As DataGridViewCellStyle = dgLV.Columns("Active").DefaultCellStyle
        If newCellStyle.Font Is Nothing Then
            newCellStyle.Font = CType(dgLV.Font.Clone(), Font)
        End If
        Dim symbolFont As Font = New Font("Wingdings 2", newCellStyle.Font.Size, FontStyle.Bold, newCellStyle.Font.Unit)

        ' Set the style of the CheckBoxColumn.
        newCellStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        newCellStyle.Font = symbolFont
        newCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = newCellStyle

        '== set col hdr
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mnitmActive").Visible = False
        dgLV.Columns("mnitmid").Visible = False
        dgLV.Columns("mnitmRowVer64").Visible = False

        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("Kitchen").HeaderText = mdGetLangString(Me.Name, "Department", "")
        dgLV.Columns("Kitchen").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mnitmName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mnitmName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mnitmKtnName").HeaderText = mdGetLangString(Me.Name, "DepartmentName", "")
        dgLV.Columns("mnitmKtnName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mnitmRcpName").HeaderText = mdGetLangString(Me.Name, "ReceiptName", "")
        dgLV.Columns("mnitmRcpName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mnitmPLU").HeaderText = mdGetLangString(Me.Name, "PLU", "")
        dgLV.Columns("mnitmPLU").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("Category").HeaderText = mdGetLangString(Me.Name, "Category", "")
        dgLV.Columns("Category").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("DefaultPrice").HeaderText = mdGetLangString(Me.Name, "Price", "")
        ' Two decimals with thousands separators; negatives keep a leading minus.
        dgLV.Columns("DefaultPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("DefaultPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("DefaultPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("DefaultPrice").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Stock item version, keyed by stoitmid, with the same Active glyph and hidden columns as the
    ''' menu item setup.
    ''' </summary>
    Private Sub InitListItem_StoItem()

        Dim ldv As DataView = New DataView(lcdtList)
        Dim lbs As BindingSource = New BindingSource
        lbs.DataSource = ldv
        lcdtList.Columns.Add("Active", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmKtnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmRcpName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmPLU", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))

        _dtSort.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtSort.Columns.Add("ktnName", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmKtnName", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmRcpName", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmPLU", Type.GetType("System.String"))
        _dtSort.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))

        ldv.AllowNew = True
        dgLV.DataSource = lbs
        dgLV.AutoGenerateColumns = False

        ' Create a Font, used to draw checked CheckBox.
        Dim newCellStyle As DataGridViewCellStyle = dgLV.Columns("Active").DefaultCellStyle
        If newCellStyle.Font Is Nothing Then
            newCellStyle.Font = CType(dgLV.Font.Clone(), Font)
        End If
        Dim symbolFont As Font = New Font("Wingdings 2", newCellStyle.Font.Size, FontStyle.Bold, newCellStyle.Font.Unit)

        ' Set the style of the CheckBoxColumn.
        newCellStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        newCellStyle.Font = symbolFont
        newCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = newCellStyle

        '== set col hdr
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmActive").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmRowVer64").Visible = False

        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Department", "")
        dgLV.Columns("ktnName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("stoitmName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmKtnName").HeaderText = mdGetLangString(Me.Name, "DepartmentName", "")
        dgLV.Columns("stoitmKtnName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmRcpName").HeaderText = mdGetLangString(Me.Name, "ReceiptName", "")
        dgLV.Columns("stoitmRcpName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmPLU").HeaderText = mdGetLangString(Me.Name, "PLU", "")
        dgLV.Columns("stoitmPLU").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "Category", "")
        dgLV.Columns("stoitmCatName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmPrice").HeaderText = mdGetLangString(Me.Name, "Price", "")
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmPrice").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Reloads the categories of _nRefBchid in mncatIndex order. Clearing first matters: lcdtList
    ''' has no primary key, so Merge appends the query rows instead of matching existing ones.
    ''' </summary>
    Private Sub DispDetail_mnCat()
        Dim sqlstr As String = ""
        Dim scchg As String = ""

        sqlstr = "select * from VCatHierachy " & _
        " where bchid=" & _nRefBchid & _
        " Order by mncatIndex"

        Dim ds As DataSet = New DataSet

        lcdtList.Clear()
        mdSQLFillData(sqlstr, ds, Nothing)
        lcdtList.Merge(ds.Tables(0))

        ' Active is rebuilt from mncatHierachyActive after every load.
        LVRefreshHeader_mnCat()

        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Loads the menu items of _nRefBchid ordered by the sort column this form type edits, so the
    ''' grid starts from the stored order.
    ''' </summary>
    Private Sub DispDetail()
        Dim sqlstr As String = ""
        Dim scchg As String = ""

        Dim ord_str As String
        If _FormType = enumFormType.TypeMnItemSortOrder Then
            ord_str = "tmi.mnitmSortOrder"
        ElseIf _FormType = enumFormType.TypeMnItemSortKtn Then
            ord_str = "tmi.mnitmSortKtn"
        ElseIf _FormType = enumFormType.TypeMnItemSortRcp Then
            ord_str = "tmi.mnitmSortRcp"
        Else
            ' No other type has a menu item sort column, so the grid is left as it is.
            Exit Sub
        End If

        ' Kitchen and Category are looked up per item. top 1 takes a single category when an item
        ' maps to several, and DefaultPrice is the price row flagged as default.
        sqlstr = "select *," & _
        "(select ktnName from TKitchen where ktnid=tmi.ktnid and bchid=tmi.bchid) as Kitchen, " & _
        " (select top 1 mncatName from VMapItmCat where mnitmid=tmi.mnitmid and bchid=tmi.bchid) as Category, " & _
        " (select mapItmPricePrice from VMapItmPrice where mapItmPriceDefault=1 and mnitmid=tmi.mnitmid and bchid=tmi.bchid) as [DefaultPrice], " & _
        " CAST(tmi.mnitmRowVer  AS bigint) as mnitmRowVer64" & _
        " from TMnItem tmi " & _
        " where tmi.bchid=" & _nRefBchid & _
        " Order by " & ord_str

        Dim ds As DataSet = New DataSet


        lcdtList.Clear()
        mdSQLFillData(sqlstr, ds, Nothing)
        lcdtList.Merge(ds.Tables(0))

        LVRefreshHeader_MnItem()
        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Stock item counterpart, ordered by the stoitmIndex column that SaveIndex writes.
    ''' </summary>
    Private Sub DispDetail_StoItem()
        Dim sqlstr As String = ""
        Dim scchg As String = ""

        sqlstr = "select *,CAST(stoitmRowVer as bigint) as stoitmRowVer64 From VStoItmAcc where bchid=" & _nRefBchid & _
        " Order by stoitmIndex "

        Dim ds As DataSet = New DataSet
        lcdtList.Clear()
        mdSQLFillData(sqlstr, ds, Nothing)
        lcdtList.Merge(ds.Tables(0))

        LVRefreshHeader_StoItem()
        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Turns the boolean mnitmActive into the Active display text: "P" when true, empty when false
    ''' or null. Example: a row whose mnitmActive is null shows an empty Active cell.
    ''' </summary>
    Private Sub LVRefreshHeader_MnItem()
        Dim i As Integer
        For i = 0 To lcdtList.Rows.Count - 1
            If Not IsDBNull(lcdtList.Rows(i).Item("mnitmActive")) AndAlso lcdtList.Rows(i).Item("mnitmActive") = True Then
                lcdtList.Rows(i).Item("Active") = "P"
            Else : lcdtList.Rows(i).Item("Active") = ""
            End If
        Next
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    ''' <summary>
    ''' Same mapping as LVRefreshHeader_MnItem, reading stoitmActive.
    ''' </summary>
    Private Sub LVRefreshHeader_StoItem()
        Dim i As Integer
        For i = 0 To lcdtList.Rows.Count - 1
            If Not IsDBNull(lcdtList.Rows(i).Item("stoitmActive")) AndAlso lcdtList.Rows(i).Item("stoitmActive") = True Then
                lcdtList.Rows(i).Item("Active") = "P"
            Else : lcdtList.Rows(i).Item("Active") = ""
            End If
        Next
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    ''' <summary>
    ''' Same mapping, reading mncatHierachyActive.
    ''' </summary>
    Private Sub LVRefreshHeader_mnCat()
        Dim i As Integer
        For i = 0 To lcdtList.Rows.Count - 1
            If Not IsDBNull(lcdtList.Rows(i).Item("mncatHierachyActive")) AndAlso lcdtList.Rows(i).Item("mncatHierachyActive") = True Then
                lcdtList.Rows(i).Item("Active") = "P"
            Else : lcdtList.Rows(i).Item("Active") = ""
            End If
        Next
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    ''' <summary>
    ''' Maps the picked group name back to a branch id, then reloads the grid for that branch.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles sluBch.EditValueChanged

        Dim dr() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(sluBch.EditValue) & "'", "")
        If dr.Length > 0 Then
            ' Only the first branch of the group in _dtGrpEdit's name order is loaded, while
            ' SaveIndex later writes to every branch of the group.
            _nRefBchid = dr(0)("bchid")
        End If

        ' During Form_Load the reload is skipped; Load does its own single fill once the grid is
        ' built.
        If _bInit = False Then
            Exit Sub
        End If

        If _FormType = enumFormType.TypeMnCat Then
            DispDetail_mnCat()
        ElseIf _FormType = enumFormType.TypeStoItemSortOrder Then
            DispDetail_StoItem()
        Else
            DispDetail()
        End If
    End Sub

    ''' <summary>
    ''' One handler for all four move buttons. sender picks either a single step up or down, or a
    ''' move of the whole selection to the top or bottom. Selected rows move together and keep their
    ''' spacing.
    ''' </summary>
    Private Sub btUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDnDn.Click, btUp.Click, btDn.Click, btUpUp.Click

        ' Nothing can be reordered with fewer than two rows.
        If lcdtList.Rows.Count < 2 Then Exit Sub

        Dim lbs As BindingSource
        Dim row_aim As Integer

        Dim lrow_index As New List(Of Integer)
        Dim lrow_index_pagechg_up_up_start As Integer
        Dim lrow_index_pagechg_up_dn_start As Integer

        Dim i, j, k, nidx As Integer
        For i = 0 To dgLV.SelectedRows.Count - 1
            lrow_index.Add(dgLV.SelectedRows(i).Index)
        Next

        ' Indexes are sorted in the direction of travel so each row swaps into a place its
        ' neighbour has already left. Example: rows 2 and 3 moving up swap 2 with 1, then 3 with
        ' 2, ending at 1 and 2; the other order would swap 3 with the still-selected row 2.
        If sender.Equals(btUp) Then
            lrow_index.Sort()
            ' lrow_index_pagechg_up_up_start counts one-step passes. A single step needs one pass,
            ' and the move exits at once when a selected row already sits at the edge.
            If lrow_index(0) = 0 Then
                Exit Sub ' skip if start row
            Else : lrow_index_pagechg_up_up_start = 1
            End If
        ElseIf sender.Equals(btDn) Then
            lrow_index.Sort()
            lrow_index.Reverse()
            If lrow_index(0) = lcdtList.Rows.Count - 1 Then
                Exit Sub
            Else : lrow_index_pagechg_up_up_start = 1
            End If
        ElseIf sender.Equals(btUpUp) Then
            ' Up-up makes as many passes as the topmost selected index, so that row ends at 0.
            ' Example: selection 2 and 3 makes two passes and ends at 0 and 1.
            lrow_index.Sort()
            If lrow_index(0) = 0 Then
                Exit Sub ' skip if start row
            Else : lrow_index_pagechg_up_up_start = lrow_index(0)
            End If
        ElseIf sender.Equals(btDnDn) Then
            ' Down-down makes as many passes as there are rows below the bottom selected row.
            ' Example: with 10 rows and selection 6 and 7, 10-1-7 gives 2 passes, ending at 8 and
            ' 9.
            lrow_index.Sort()
            lrow_index.Reverse()
            If lrow_index(0) = lcdtList.Rows.Count - 1 Then
                Exit Sub
            Else : lrow_index_pagechg_up_up_start = lcdtList.Rows.Count - 1 - lrow_index(0)
            End If
        End If

        ' Disabled while moving because Application.DoEvents below can process further clicks
        ' before this move finishes.
        btUp.Enabled = False
        btDn.Enabled = False
        btUpUp.Enabled = False
        btDnDn.Enabled = False

        ' Change notifications are held back during the swaps; ResetBindings after the loop
        ' redraws the grid once instead of once per swap.
        dgLV.SuspendLayout()
        lcdtList.BeginLoadData()

        lbs = dgLV.DataSource
        lbs.RaiseListChangedEvents = False

        Dim bStop As Boolean = False
        For i = 0 To lrow_index_pagechg_up_up_start - 1
            ' From the second pass on, each tracked index is shifted one step, to where the
            ' previous pass moved that row.
            If i > 0 Then
                For j = 0 To lrow_index.Count - 1 ' add selected row index by 1
                    If sender.Equals(btUpUp) Then
                        lrow_index(j) = lrow_index(j) - 1
                    ElseIf sender.Equals(btDnDn) Then
                        lrow_index(j) = lrow_index(j) + 1
                    End If
                Next
            End If
            For k = 0 To lrow_index.Count - 1 ' start to change value
                row_aim = lrow_index(k)
                If sender.Equals(btUp) Or sender.Equals(btUpUp) Then
                    ' bStop ends every pass as soon as a row would cross row 0, so no swap reaches
                    ' past the edge.
                    If row_aim < 1 Then
                        bStop = True
                        Exit For
                    Else
                        _bDitry = True
                        ' The swap is made in lcdtList; the grid follows because its unsorted view
                        ' shows the table's row order.
                        clsCommon.RowExchange(lcdtList, row_aim, row_aim - 1, True)
                        ' nidx ends as the new position of the last row moved, which is where the
                        ' current cell goes afterwards.
                        nidx = row_aim - 1
                    End If
                ElseIf sender.Equals(btDn) Or sender.Equals(btDnDn) Then
                    ' The same edge stop for the last row when moving down.
                    If row_aim >= lcdtList.Rows.Count - 1 Then
                        bStop = True
                        Exit For
                    Else
                        _bDitry = True
                        clsCommon.RowExchange(lcdtList, row_aim, row_aim + 1, True)
                        nidx = row_aim + 1
                    End If
                End If
            Next
            If bStop Then Exit For
        Next

        lcdtList.EndLoadData()
        lbs.RaiseListChangedEvents = True
        lbs.ResetBindings(False)

        ' Lets the grid handle the binding reset before CurrentCell and the selection are set on
        ' its rows.
        Application.DoEvents()
        dgLV.ResumeLayout()

        ' Keeps the current column and moves the current cell to the last row moved.
        dgLV.CurrentCell = dgLV.Rows(nidx).Cells(dgLV.CurrentCell.ColumnIndex)

        ' lrow_index still holds positions from before the final pass, so each row's final place
        ' is one step further on. Working in the sorted order means a row just selected is never
        ' deselected by a later step.
        For i = 0 To lrow_index.Count - 1
            row_aim = lrow_index(i)
            dgLV.Rows(row_aim).Selected = False
            If sender.Equals(btUp) Or sender.Equals(btUpUp) Then
                dgLV.Rows(row_aim - 1).Selected = True
            ElseIf sender.Equals(btDn) Or sender.Equals(btDnDn) Then
                dgLV.Rows(row_aim + 1).Selected = True
            End If
        Next

        btUp.Enabled = True
        btDn.Enabled = True
        btUpUp.Enabled = True
        btDnDn.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes each grid row's 1-based position into the index column for the form type, all in one
    ''' transaction. Example: three rows save indexes 1, 2 and 3 from top to bottom, whatever values
    ''' they held before.
    ''' </summary>
    Private Function SaveIndex() As Boolean
        Dim sql As String
        Dim nRtn As Object
        SaveIndex = False

        sql = ""

        Dim scond1 As String = "", scond2 As String = ""
        Dim sBchidLst As String = ""

        scond1 = "" : scond2 = ""
        sBchidLst = "" : Dim sWhere As String = ""

        ' With the picker visible, every branch of the picked group is listed, so the same order
        ' is written to all of them. Example: a group holding branches 3 and 5 gives " AND bchid
        ' IN (3,5)", while the item ids come from the one branch that was loaded.
        If sluBch.Visible Then
            Dim dr() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(sluBch.EditValue) & "'", "")
            For i As Integer = 0 To dr.Length - 1
                If sBchidLst <> "" Then sBchidLst = sBchidLst & ","
                sBchidLst = sBchidLst & dr(i)("bchid").ToString
            Next
            If sBchidLst <> "" Then
                sWhere = " AND bchid IN (" & sBchidLst & ")"
            End If

        End If


        ' scond1 is passed to mdSQLTransSet for each row, and the batch grows inside this begin
        ' transaction until the COMMIT appended below.
        scond1 = scond1 & " begin transaction " & vbCrLf

        For i As Integer = 0 To dgLV.RowCount - 1
            ' Stops at the grid's new-row placeholder, if there is one, so only data rows get an
            ' index.
            If dgLV.Rows(i).IsNewRow Then Exit For
            If _FormType = enumFormType.TypeMnItemSortOrder Then
                mdSqlTSql.mdSQLTransSet(scond1, "TMnItem", "mnitmSortOrder=" & i + 1, "mnitmid=" & dgLV.Rows(i).Cells("mnitmid").Value & sWhere)
            ElseIf _FormType = enumFormType.TypeMnItemSortKtn Then 'TypeMnItemSortKtn
                mdSqlTSql.mdSQLTransSet(scond1, "TMnItem", "mnitmSortKtn=" & i + 1, "mnitmid=" & dgLV.Rows(i).Cells("mnitmid").Value & sWhere)
            ElseIf _FormType = enumFormType.TypeMnItemSortRcp Then 'TypeMnItemSortRcp
                mdSqlTSql.mdSQLTransSet(scond1, "TMnItem", "mnitmSortRcp=" & i + 1, "mnitmid=" & dgLV.Rows(i).Cells("mnitmid").Value & sWhere)
            ElseIf _FormType = enumFormType.TypeStoItemSortOrder Then

                mdSqlTSql.mdSQLTransSet(scond1, "TStoItmAcc", "stoitmIndex=" & i + 1, "stoitmid=" & dgLV.Rows(i).Cells("stoitmid").Value & sWhere)
            ElseIf _FormType = enumFormType.TypeMnKtnDtlCat Then
                ' The kitchen display orders its lines by this index (frmKtnMain, VMapMnKtnDtlCat).
                mdSqlTSql.mdSQLTransSet(scond1, "TMnKtnDtlCat", "mnktndtlcatIndex=" & i + 1, "mnktndtlcatid=" & dgLV.Rows(i).Cells("mnktndtlcatid").Value)

            End If

        Next

        ' The refresh time in TCommon is stamped in the same transaction as the indexes.
        scond1 = scond1 & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        scond1 = scond1 & " COMMIT TRANSACTION " & vbCrLf

        mdWait(True)
        ' The whole batch is sent in one call while the wait indicator shows.
        nRtn = mdSQLTransEndRet(scond1)
        mdWait(False)

        SaveIndex = True
    End Function

    ''' <summary>
    ''' Category counterpart of SaveIndex. It writes mncatIndex by grid position, keyed by mncatid
    ''' alone with no branch filter.
    ''' </summary>
    Private Function SaveIndex_mnCat() As Boolean
        Dim sql As String
        Dim nRtn As Object
        SaveIndex_mnCat = False

        sql = ""

        Dim scond1 As String = "", scond2 As String = ""
        Dim sBchidLst As String = ""

        scond1 = "" : scond2 = ""
        sBchidLst = "" : Dim sWhere As String = ""


        scond1 = scond1 & " begin transaction " & vbCrLf

        For i As Integer = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then Exit For
            mdSqlTSql.mdSQLTransSet(scond1, "TMnCat", "mncatIndex=" & i + 1, "mncatid=" & dgLV.Rows(i).Cells("mncatid").Value)
        Next

        ' For branch 9999 the batch also gets the TMnCat entry from mdDBUpdateChangeTable, inside
        ' the same transaction.
        If gnBchid = 9999 Then
            mdDBUpdateChangeTable(scond1, "TMnCat", "")
        End If

        scond1 = scond1 & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        scond1 = scond1 & " COMMIT TRANSACTION " & vbCrLf

        mdWait(True)
        nRtn = mdSQLTransEndRet(scond1)
        mdWait(False)

        SaveIndex_mnCat = True
    End Function

    ''' <summary>
    ''' Sorts _dtSort by one column label from the sort dialog. It sorts a value array and an id
    ''' array in step, then rewrites _dtSort's rows in the new id order. Swaps happen only for pairs
    ''' strictly out of order, so equal values keep their relative order, and btSort_Click depends
    ''' on that to combine levels.
    ''' </summary>
    Private Sub Sorting(ByVal szColName As String, ByVal bAsc As Boolean)
        Dim t As System.Data.DataTable

        Dim sKey As String = ""

        ' Maps dialog labels to data columns. For menu items, "Name" is the receipt, kitchen or
        ' item name that matches the order being edited.
        If _FormType = enumFormType.TypeStoItemSortOrder Then
            If szColName = "Department" Then
                sKey = "ktnName"
            End If
            If szColName = "Category" Then
                sKey = "stoitmCatName"
            End If
            If szColName = "Name" Then
                sKey = "stoitmName"
            End If

            If szColName = "PLU" Then
                sKey = "stoitmPLU"
            End If

            If szColName = "Price" Then
                sKey = "stoitmPrice"
            End If
        Else
            If szColName = "Department" Then
                sKey = "Kitchen"
            End If
            If szColName = "Category" Then
                sKey = "Category"
            End If
            If _FormType = enumFormType.TypeMnItemSortRcp Then
                If szColName = "Name" Then
                    sKey = "mnitmRcpName"
                End If
            ElseIf _FormType = enumFormType.TypeMnItemSortOrder Then
                If szColName = "Name" Then
                    sKey = "mnitmName"
                End If
            ElseIf _FormType = enumFormType.TypeMnItemSortKtn Then
                If szColName = "Name" Then
                    sKey = "mnitmKtnName"
                End If
            End If

            If szColName = "PLU" Then
                sKey = "mnitmPLU"
            End If

            If szColName = "Price" Then
                sKey = "DefaultPrice"
            End If
        End If

        ' VB array bounds are upper indexes, so each array has one spare slot; only 0 to Count-1
        ' are used.
        Dim dtA(_dtSort.Rows.Count) As Object
        Dim dtID(_dtSort.Rows.Count) As Integer
        For i As Integer = 0 To _dtSort.Rows.Count - 1
            dtA(i) = _dtSort.Rows(i)(sKey)
            ' Nulls compare as empty text, so among text they sort first ascending and last
            ' descending.
            If dtA(i) Is DBNull.Value Then
                dtA(i) = ""
            End If
            If _FormType = enumFormType.TypeStoItemSortOrder Then
                dtID(i) = _dtSort.Rows(i)("stoitmid")
            Else
                dtID(i) = _dtSort.Rows(i)("mnitmid")
            End If

        Next

        Dim bSwap As Boolean
        Dim tmp As Object
        If _dtSort.Rows.Count > 1 Then
            ' Each pass settles one value, so n-1 passes over n-1 pairs finish any order. Example,
            ' ascending Price 12, 8, 12: the first pass swaps 12 and 8, and the two 12s are never
            ' swapped, giving 8, 12, 12 with the 12s in their earlier order.
            For i As Integer = 0 To _dtSort.Rows.Count - 2
                For j As Integer = 0 To _dtSort.Rows.Count - 2
                    bSwap = False
                    Dim s1 As Object = dtA(j)
                    Dim s2 As Object = dtA(j + 1)
                    If bAsc Then
                        ' Numeric comparison is used only when both values are numeric.
                        ' Text is compared without regard to case.
                        If IsNumeric(s1) AndAlso IsNumeric(s2) Then
                            If s1 > s2 Then
                                bSwap = True
                            End If
                        ElseIf String.Compare(s1, s2, True) = 1 Then
                            bSwap = True
                        End If
                    Else
                        If IsNumeric(s1) AndAlso IsNumeric(s2) Then
                            If s1 < s2 Then
                                bSwap = True
                            End If
                        ElseIf String.Compare(s1, s2, True) = -1 Then
                            bSwap = True
                        End If
                    End If

                    If bSwap Then
                        _bDitry = True

                        tmp = dtA(j)
                        dtA(j) = dtA(j + 1)
                        dtA(j + 1) = tmp

                        tmp = dtID(j)
                        dtID(j) = dtID(j + 1)
                        dtID(j + 1) = tmp
                    End If

                Next
            Next

            ' Copied because _dtSort's rows are overwritten in place; reading from t keeps the
            ' rows not yet written.
            t = _dtSort.Copy

            Dim lid, ltid As Integer
            For i As Integer = 0 To _dtSort.Rows.Count - 1
                lid = dtID(i)
                For m As Integer = 0 To t.Rows.Count - 1
                    If _FormType = enumFormType.TypeStoItemSortOrder Then
                        ltid = t.Rows(m)("stoitmid")
                    Else
                        ltid = t.Rows(m)("mnitmid")
                    End If

                    ' Rows are matched by id; if two rows shared an id, both places would receive
                    ' the first match.
                    If lid = ltid Then
                        clsCommon.RowCopy(t, m, _dtSort.Rows(i))
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Applies up to five sort levels from dlgSortOrder. Levels run from the fifth to the first,
    ''' and because Sorting keeps ties in order, level one decides the final order while later
    ''' levels only break its ties. Example: Category then Name sorts by Name first, then by
    ''' Category, leaving names ordered within each category.
    ''' </summary>
    Private Sub btSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSort.Click
        If lcdtList.Rows.Count < 2 Then Exit Sub

        Dim dlg As New dlgSortOrder
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim dgv(4) As ComboBox
            Dim acb(4) As ComboBox
            dgv(0) = dlg.cbLv1
            dgv(1) = dlg.cbLv2
            dgv(2) = dlg.cbLv3
            dgv(3) = dlg.cbLv4
            dgv(4) = dlg.cbLv5

            acb(0) = dlg.cbAc1
            acb(1) = dlg.cbAc2
            acb(2) = dlg.cbAc3
            acb(3) = dlg.cbAc4
            acb(4) = dlg.cbAc5


            ' sort data in temp datatable --> _dtSort
            ' copy from lcdtList to lcdtList2
            ' copy data back to lcdtList by _dtSort order


            mdWait(True)

            ' _dtSort has no primary key, so Merge appends a copy of every lcdtList row and adds
            ' any columns _dtSort lacks.
            _dtSort.Merge(lcdtList)


            _dtSort.BeginLoadData()

            For i As Integer = 4 To 0 Step -1
                If dgv(i).Text <> "" Then
                    ' SelectedIndex 0 of a direction box means ascending; a level with no column
                    ' chosen is skipped.
                    Sorting(dgv(i).Text, acb(i).SelectedIndex = 0)
                End If
            Next

            _dtSort.EndLoadData()


            dgLV.SuspendLayout()
            Dim lbs As BindingSource = dgLV.DataSource
            lbs.RaiseListChangedEvents = False

            lcdtList.BeginLoadData()

            ' Snapshot used for lookups while lcdtList rows are overwritten in place. Row i of
            ' lcdtList receives the row whose id stands at position i in _dtSort.
            Dim lcdtList2 As System.Data.DataTable = lcdtList.Copy

            Dim lid, ltid As Integer
            For i As Integer = 0 To _dtSort.Rows.Count - 1

                If _FormType = enumFormType.TypeStoItemSortOrder Then
                    lid = _dtSort.Rows(i)("stoitmid")
                Else
                    lid = _dtSort.Rows(i)("mnitmid")
                End If

                For m As Integer = 0 To lcdtList2.Rows.Count - 1
                    If _FormType = enumFormType.TypeStoItemSortOrder Then
                        ltid = lcdtList2.Rows(m)("stoitmid")
                    Else
                        ltid = lcdtList2.Rows(m)("mnitmid")
                    End If

                    If lid = ltid Then
                        clsCommon.RowCopy(lcdtList2, m, lcdtList.Rows(i))
                        Exit For
                    End If
                Next
            Next

            lcdtList.EndLoadData()
            lbs.RaiseListChangedEvents = True
            lbs.ResetBindings(False)
            Application.DoEvents()

            ' Cleared so the next sort starts from the grid's current rows; the columns stay.
            _dtSort.Clear()

            dgLV.ResumeLayout()
            mdWait(False)

        End If

    End Sub

End Class
