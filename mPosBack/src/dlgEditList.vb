' Lets the user maintain one flat list, chosen by _DialogType, in the grid dgLV, which is bound
' through a DataView to lcdtList. The list holds departments, menu categories, menu properties,
' price levels, stock item categories or units. Load picks a grid style and declares lcdtList's
' columns with an InitListItem_* method. DispDetail then fills lcdtList from SQL Server, marks
' each row in use or not, and calls AcceptChanges, so later RowState values show only the user's
' edits. Save runs on OK and before any department or branch switch: one Save_* method builds a
' T-SQL script and runs it through mdSQLTransEndRet, where callers take an Integer result as
' success and show any other result to the user. When mdConst.gnBchid is 9999, many writes are
' repeated for every branch id in _dtGrpEdit, and the department list also gets the branch
' selector sluBch.
Imports mPosBack.clsCommon
Imports mPosBack.mdDBUtil
Imports mPosBack.mdSqlComm
Imports mPosBack.mdSqlTSql
Imports mPosBack.mdTools
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar

''' <summary>
''' Callers set _DialogType before the form loads, because Load reads it to choose every later step.
''' For the types with a department selector, _nKtnId and the grid follow cbKitchen. The department
''' list alone follows sluBch.
''' </summary>
Public Class dlgEditList
    ''' <summary>
    ''' Only TypeKitchen, TypeMnCat, TypeMnProp, TypeMnPrice, TypeStoItmCat and TypeUnit have list,
    ''' load and save branches. TypeMnItm and TypeStoItm only choose the read-only grid style in
    ''' Load.
    ''' </summary>
    Enum enumDialogType
        TypeNon
        TypeKitchen
        TypeMnCat
        TypeMnProp
        TypeMnPrice
        TypeStoItmCat
        TypeUnit
        TypeMnItm
        TypeStoItm
    End Enum
    ''' <summary>
    ''' Holds the rows the grid shows. Its columns come from the InitListItem_* method for the
    ''' dialog type and its rows from the DispDetail_* method. After each load, AcceptChanges leaves
    ''' every row Unchanged, so IsLVDirty and IsLVDelete read the user's additions, edits and
    ''' removals from RowState, and the saves read removed rows through DataRowVersion.Original.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Gets a single Int64 row-version column. The loaders merge their query into it with
    ''' MissingSchemaAction.Ignore, so only that column is filled; DispDetail_MnCat merges without
    ''' that option and so takes every column. Save_MnPrice and Save_MnProp emit one check per row
    ''' held here. If any version no longer exists in the database, the script returns a message
    ''' before it changes anything.
    ''' </summary>
    Public lcdtRowVer As New DataTable
    ''' <summary>
    ''' Holds mapping-row versions for menu properties. DispDetail_MnProp clears it, and Save_MnProp
    ''' adds one check per row only while it holds fewer than 500 rows.
    ''' </summary>
    Public lcdtRowVer2 As New DataTable
    ''' <summary>
    ''' The schema built in Load depends on this value, and Save, DispDetail, btEdit, btDel and the
    ''' grid handlers each branch on it. Changing it after Load would leave lcdtList with another
    ''' type's columns.
    ''' </summary>
    Public _DialogType As enumDialogType
    Public _nRowVersion As Int64 = 0
    ''' <summary>
    ''' Department id chosen in cbKitchen and looked up by name in _htKtn. The menu category, price
    ''' level and stock category loads and saves filter by it. btEdit returns at once while it is 0,
    ''' its value before InitKitchen runs.
    ''' </summary>
    Dim _nKtnId As Integer = 0
    ''' <summary>
    ''' False while Load fills controls, so handlers raised during setup return early: by
    ''' cbKitchen.SelectedIndex, sluBch.EditValue or grid clicks. Load sets it True just before the
    ''' first display.
    ''' </summary>
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Set by btUp/btDn. Save_MnProp counts it as a change next to IsLVDirty, so a reorder alone
    ''' still rewrites the properties with their new indexes.
    ''' </summary>
    Dim _bDirty As Boolean = False
    Dim _bLVDirty As Boolean = False
    ''' <summary>
    ''' Counts consecutive Delete presses on the department list and is reset by every selection
    ''' change. Example: a department marked in use gives the in-use message on the first three
    ''' presses; the fourth press on the same selection offers the confirmation instead.
    ''' </summary>
    Dim _nDelCount As Integer = 0
    ''' <summary>
    ''' Highest ktnid seen in the grid, raised by DispDetail_Kitchen and Save_Kitchen and never
    ''' lowered. The insert scripts compute their own id from MAX(ktnid), so this value does not
    ''' feed them.
    ''' </summary>
    Dim _nMaxKtn As Integer = 0
    ''' <summary>
    ''' Maps each department name shown in cbKitchen to its ktnid. Because names are the keys,
    ''' Hashtable.Add throws if a branch holds two departments with the same name.
    ''' </summary>
    Dim _htKtn As New Hashtable
    ''' <summary>
    ''' Copied from mdConst.gnBchid in Load. Every query and most saves filter by it.
    ''' </summary>
    Dim _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999, with the bchinfoid of each TBchInfo row under 9999,
    ''' renamed bchid. Saves and DeleteKitchen repeat their per-branch statements once for each of
    ''' its rows. In other branches it stays Nothing, and those paths are not taken.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' True while DispDetail_Kitchen merges rows, so dgLV_RowsAdded leaves the loaded rows' flags
    ''' as they came from the database instead of applying new-row defaults.
    ''' </summary>
    Dim _bdgLVLoading As Boolean = False
    ''' <summary>
    ''' True when the last DeleteKitchen script completed for every branch it ran for.
    ''' </summary>
    Dim _bKtnDeleted As Boolean = False
    ''' <summary>
    ''' The value dgLV_CellValidating puts back into an emptied cell, which dgLV_CellEndEdit writes once Mono's grid
    ''' has committed the empty text (it takes the text before CellValidating).
    ''' </summary>
    Dim _objOldValue As Object = Nothing

    ''' <summary>
    ''' Save shows its own message on failure. Returning here keeps the dialog and the user's edits
    ''' open for correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        If Save() = False Then
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters here. The grid style and lcdtList's columns must exist before DispDetail fills
    ''' rows, and _bInit is set only at the end, so control changes made during setup do not trigger
    ''' saves or reloads.
    ''' </summary>
    Private Sub dlgKitchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSQL As String

        mdChgCulture(Me, GetType(dlgEditList))

        ' The ids of the branches under 9999 are read once here into _dtGrpEdit, for the group
        ' saves and deletes.
        If mdConst.gnBchid = 9999 Then
            strSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(strSQL, _dtGrpEdit, Nothing)
        End If

        _nBchid = mdConst.gnBchid

        'hide
        btColor.Visible = False

        ' Three grid styles. TypeMnItm and TypeStoItm are read-only. Menu, property, price and
        ' stock categories have read-only cells but allow adding and removing rows, with their
        ' content coming from btEdit. Departments and units are edited in the cells.
        If (_DialogType = enumDialogType.TypeMnItm) OrElse (_DialogType = enumDialogType.TypeStoItm) Then
            InitListStyle_ReadOnly()
        ElseIf (_DialogType = enumDialogType.TypeMnPrice) OrElse (_DialogType = enumDialogType.TypeMnProp) OrElse _
            (_DialogType = enumDialogType.TypeMnCat) OrElse (_DialogType = enumDialogType.TypeStoItmCat) Then
            InitListStyle_ReadOnly_Edit()
        Else
            InitListStyle()
        End If

        ' The branch selector and its note are hidden by default; only the department list under
        ' 9999 shows them.
        sluBch.Visible = False
        lbBch.Visible = False
        lbNote.Visible = False
        lbNote.Text = " Note :" + vbCrLf
        lbNote.Text &= "    ALL : Only can change department name. " + vbCrLf
        lbNote.Text &= "    Others : Can change printer name, active, open, show mobile each branch."

        ' Departments, units and properties have no department filter, so cbKitchen is hidden for
        ' them; the other types get it from InitKitchen.
        If _DialogType = enumDialogType.TypeKitchen Then
            btEdit.Visible = False
            cbKitchen.Visible = False
            lbKitchen.Visible = False
            If mdConst.gnBchid = 9999 Then
                lbBch.Top = lbKitchen.Top
                sluBch.Top = cbKitchen.Top
                lbNote.Visible = True
                InitBranch()
            Else
                dgLV.Top = 6
                ' With the grid's top at 6, its height works out to OK_Button.Top - 20. Example: a
                ' client height of 400 and OK at 360 give 400 - 40 - 20 = 340, so the grid ends at
                ' 346, 14 pixels above OK.
                dgLV.Height = Me.ClientRectangle.Size.Height - (Me.ClientRectangle.Size.Height - OK_Button.Top) - 20
            End If
        ElseIf _DialogType = enumDialogType.TypeUnit Then
            btEdit.Visible = False
            cbKitchen.Visible = False
            lbKitchen.Visible = False
            dgLV.Top = 6
            dgLV.Height = Me.ClientRectangle.Size.Height - (Me.ClientRectangle.Size.Height - OK_Button.Top) - 20
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            cbKitchen.Visible = False
            lbKitchen.Visible = False
            dgLV.Top = 6
            dgLV.Height = Me.ClientRectangle.Size.Height - (Me.ClientRectangle.Size.Height - OK_Button.Top) - 20
        Else
            ' InitKitchen sets cbKitchen.SelectedIndex while _bInit is still False. The selection
            ' handler therefore ignores it, and InitKitchen sets _nKtnId directly.
            InitKitchen()
        End If
        ' The list's columns are declared and bound here, after the style, because each
        ' InitListItem_* method sets per-column properties on the grid columns the binding
        ' generates.
        If _DialogType = enumDialogType.TypeKitchen Then
            InitListItem_Kitchen()
            If mdConst.gnBchid = 9999 Then
                ' This runs after InitListItem_Kitchen. Its ReadOnly settings replace the
                ' ones set there, and the permission-based ones are then applied again.
                SetKitchenListReadOnly(False)
            End If
        ElseIf _DialogType = enumDialogType.TypeMnCat Then
            InitListItem_MnCat()
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            InitListItem_MnProp()
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            InitListItem_MnPrice()
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            InitListItem_StoItmCat()
        ElseIf _DialogType = enumDialogType.TypeUnit Then
            InitListItem_Unit()
        End If

        ' When cbKitchen is shown, the first display goes through its handler. That handler runs
        ' Save (nothing is loaded yet, so each save returns True early), sets btEdit's visibility
        ' and calls DispDetail. Otherwise DispDetail is called directly.
        _bInit = True
        If cbKitchen.Visible Then
            cbKitchen_SelectedIndexChanged(Nothing, Nothing)
        Else
            DispDetail()
        End If
    End Sub
    ''' <summary>
    ''' Fills cbKitchen with the branch's departments in ktnIndex order and selects the first. At
    ''' least one department must exist: with none, setting SelectedIndex to 0 throws.
    ''' </summary>
    Private Sub InitKitchen()
        Dim dtKitchen As New DataTable, strSQL As String

        strSQL = " Select * from TKitchen" + _
                    " where bchid=" & _nBchid & _
                    " Order by ktnIndex"
        mdSQLFillData(strSQL, dtKitchen, Nothing)

        If _DialogType = enumDialogType.TypeMnCat Then
        End If

        ' Each name goes to the combo box and to _htKtn, so the selection handler can map the
        ' shown text back to its ktnid.
        For i As Integer = 0 To dtKitchen.Rows.Count - 1
            cbKitchen.Items.Add(dtKitchen.Rows(i)("ktnName"))
            _htKtn.Add(dtKitchen.Rows(i)("ktnName"), dtKitchen.Rows(i)("ktnid"))
        Next
        cbKitchen.SelectedIndex = 0
        _nKtnId = _htKtn.Item(cbKitchen.SelectedItem)
    End Sub
    ''' <summary>
    ''' Fills sluBch with the active TBchInfo rows under gnBchid, ordered by bchinfoid, and puts an
    ''' (All) row with id -1 first. Save and the selection handlers read -1 as every branch.
    ''' </summary>
    Private Sub InitBranch()
        Dim ds As New DataSet, strSQL As String
        Dim dr As DataRow

        strSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo" + _
                " where  bchid=" & mdConst.gnBchid & " and bchinfoActive=1" + _
                " order by bchinfoid ; "
        mdSQLFillData(strSQL, ds, Nothing)
        dr = ds.Tables(0).NewRow
        dr("bchinfoid") = -1
        dr("bchinfoCode") = "(All)"
        dr("bchinfoName") = "(All)"
        ds.Tables(0).Rows.InsertAt(dr, 0)
        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoName"
        sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        ' Selecting (All) here happens before _bInit is True, so sluBch_EditValueChanged returns
        ' without saving or reloading.
        sluBch.EditValue = -1
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
        sluBch.Visible = True
        lbBch.Visible = True
    End Sub
    ''' <summary>
    ''' Fully editable grid. An edit starts on a key press or F2, and rows can be added through the
    ''' placeholder and deleted with the Delete key.
    ''' </summary>
    Private Sub InitListStyle()
        ' Initialize basic DataGridView properties.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        ' Set property values appropriate for read-only display and 
        ' limited interactivity. 
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = True
        dgLV.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Display only: no typing, adding or deleting of rows.
    ''' </summary>
    Private Sub InitListStyle_ReadOnly()
        ' Initialize basic DataGridView properties.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        ' Set property values appropriate for read-only display and 
        ' limited interactivity. 
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Cells cannot be typed into, but rows may be added and deleted. Content reaches lcdtList
    ''' through btEdit's sub-dialogs and btDel.
    ''' </summary>
    Private Sub InitListStyle_ReadOnly_Edit()
        '______________ read only , allow  user edit ____________________ __

        ' Initialize basic DataGridView properties.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        ' Set property values appropriate for read-only display and 
        ' limited interactivity. 
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = True

        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Adds the picture columns, hidden, where the grid made none from the table: Mono's grid
    ''' makes no column for a byte array, and btEdit reads the pictures from the grid's cells. They
    ''' are text columns: Mono's image cell fails to format a category without a picture (DBNull).
    ''' </summary>
    Private Sub AddImageColumns()
        For Each szCol As String In {"mnstoimgTN", "mnstoimgFS"}
            If Not dgLV.Columns.Contains(szCol) Then dgLV.Columns.Add(New DataGridViewTextBoxColumn With {.Name = szCol, .DataPropertyName = szCol, .Visible = False})
        Next
    End Sub

    ''' <summary>
    ''' Declares the stock category columns. Their names must match the query's, because
    ''' DataTable.Merge matches columns by name. With Merge's default MissingSchemaAction.Add, query
    ''' columns not declared here are added as well.
    ''' </summary>
    Private Sub InitListItem_StoItmCat()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatDesp", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatBackColor", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatForeColor", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnstoimgid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnstoimgTN", Type.GetType("System.Byte[]"))
        lcdtList.Columns.Add("mnstoimgFS", Type.GetType("System.Byte[]"))
        lcdtList.Columns.Add("mnstoimgDelete", Type.GetType("System.Boolean"))

        lcdtRowVer.Columns.Add("stoitmCatRowVer64", Type.GetType("System.Int64"))

        ' New rows start active.
        lcdtList.Columns("stoitmCatActive").DefaultValue = True
        dv.AllowNew = True

        ' The DataSource is set while AutoGenerateColumns is still on, so the grid builds one
        ' column per declared column. Turning it off afterwards keeps those columns as they are
        ' configured below.
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False
        ' Must follow the binding, so that Contains sees the columns the grid generated.
        AddImageColumns()

        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmCatIndex").Visible = False
        dgLV.Columns("stoitmCatBackColor").Visible = False
        dgLV.Columns("stoitmCatForeColor").Visible = False
        dgLV.Columns("mnstoimgid").Visible = False
        dgLV.Columns("mnstoimgTN").Visible = False
        dgLV.Columns("mnstoimgFS").Visible = False
        dgLV.Columns("mnstoimgDelete").Visible = False

        dgLV.Columns("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        ' Sorting is switched off so the grid's row order stays the order of lcdtList. btUp/btDn,
        ' the stored index (grid position + 1) and DispDetail_MnProp's row matching all depend on
        ' that order.
        dgLV.Columns("stoitmCatName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmCatDesp").HeaderText = mdGetLangString(Me.Name, "Description", "")
        dgLV.Columns("stoitmCatDesp").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmCatActive").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("stoitmCatActive").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Price level columns. The two time columns hold the switch window when the FnbAutoSwitchPrice
    ''' package is present.
    ''' </summary>
    Private Sub InitListItem_MnPrice()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("mnPriceid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnPriceIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnPriceName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnPriceDespKtn", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnPriceDespRcp", Type.GetType("System.String"))
        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnPriceTimeFrom", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mnPriceTimeTo", Type.GetType("System.DateTime"))
        ' Only the row-version column, filled by DispDetail_MnPrice's merge for Save_MnPrice's
        ' checks.
        lcdtRowVer.Columns.Add("mnPriceRowVer64", Type.GetType("System.Int64"))
        dv.AllowNew = True

        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("mnPriceid").Visible = False
        dgLV.Columns("mnPriceIndex").Visible = False
        dgLV.Columns("mnPriceName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mnPriceName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mnPriceDespKtn").HeaderText = "Dept. Name"
        dgLV.Columns("mnPriceDespKtn").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mnPriceDespRcp").HeaderText = "Receipt Name"
        dgLV.Columns("mnPriceDespRcp").SortMode = DataGridViewColumnSortMode.NotSortable

        ' Without the FnbAutoSwitchPrice package the time columns are hidden, but they are still
        ' loaded and saved.
        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbAutoSwitchPrice, False) Then
            dgLV.Columns("mnPriceTimeFrom").DefaultCellStyle.Format = mdConst.gszTimeFormat
            dgLV.Columns("mnPriceTimeFrom").HeaderText = mdGetLangString(Me.Name, "TimeFrom", "")
            dgLV.Columns("mnPriceTimeFrom").SortMode = DataGridViewColumnSortMode.NotSortable
            dgLV.Columns("mnPriceTimeTo").DefaultCellStyle.Format = mdConst.gszTimeFormat
            dgLV.Columns("mnPriceTimeTo").HeaderText = mdGetLangString(Me.Name, "TimeTo", "")
            dgLV.Columns("mnPriceTimeTo").SortMode = DataGridViewColumnSortMode.NotSortable
        Else
            dgLV.Columns("mnPriceTimeTo").Visible = False
            dgLV.Columns("mnPriceTimeFrom").Visible = False
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    ''' <summary>
    ''' Property columns. Type and colours are hidden and are set only through btEdit's dialog.
    ''' </summary>
    Private Sub InitListItem_MnProp()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("mnpropid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnpropIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnpropName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnpropDespKtn", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnpropDespRcp", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnpropPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("mnpropType", Type.GetType("System.Byte"))
        lcdtList.Columns.Add("mnpropBackColor", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnpropForeColor", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))
        lcdtRowVer.Columns.Add("mnpropRowVer64", Type.GetType("System.Int64"))
        ' Mapping versions go into the second version table, which Save_MnProp checks separately
        ' from the property versions.
        lcdtRowVer2.Columns.Add("mapItmPropRowVer64", Type.GetType("System.Int64"))
        dv.AllowNew = True

        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("mnpropid").Visible = False
        dgLV.Columns("mnpropIndex").Visible = False
        dgLV.Columns("mnpropType").Visible = False
        dgLV.Columns("mnpropBackColor").Visible = False
        dgLV.Columns("mnpropForeColor").Visible = False
        dgLV.Columns("mnpropName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mnpropName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mnpropDespKtn").HeaderText = mdGetLangString(Me.Name, "mnpropDespKtn", "")
        dgLV.Columns("mnpropDespKtn").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mnpropDespRcp").HeaderText = mdGetLangString(Me.Name, "mnpropDespRcp", "")
        dgLV.Columns("mnpropDespRcp").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mnpropPrice").HeaderText = "Price"
        ' Example: 1234.5 shows as "1,234.50" and -3 as "-3.00".
        dgLV.Columns("mnpropPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("mnpropPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mnpropPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    ''' <summary>
    ''' Menu category columns, with the parent id and the image columns that btEdit passes to and
    ''' from dlgCatInfo.
    ''' </summary>
    Private Sub InitListItem_MnCat()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("mncatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mncatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mncatActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("mncatBackColor", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mncatForeColor", Type.GetType("System.Int32"))

        lcdtList.Columns.Add("mncatParentid", Type.GetType("System.Int32"))

        lcdtList.Columns.Add("mnstoimgid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnstoimgTN", Type.GetType("System.Byte[]"))
        lcdtList.Columns.Add("mnstoimgFS", Type.GetType("System.Byte[]"))
        lcdtList.Columns.Add("mnstoimgDelete", Type.GetType("System.Boolean"))

        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))
        lcdtRowVer.Columns.Add("mnCatRowVer64", Type.GetType("System.Int64"))
        dv.AllowNew = True

        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False
        AddImageColumns()

        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("mncatid").Visible = False
        dgLV.Columns("mncatIndex").Visible = False
        dgLV.Columns("mncatActive").Visible = False
        dgLV.Columns("mncatParentid").Visible = False
        dgLV.Columns("mncatBackColor").Visible = False
        dgLV.Columns("mncatForeColor").Visible = False

        dgLV.Columns("mnstoimgid").Visible = False
        dgLV.Columns("mnstoimgTN").Visible = False
        dgLV.Columns("mnstoimgFS").Visible = False
        dgLV.Columns("mnstoimgDelete").Visible = False

        dgLV.Columns("mncatName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mncatName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mncatActive").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("mncatActive").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("mncatActive").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    ''' <summary>
    ''' Builds a list pairing menu and stock categories with a display name in catnameName. The two
    ''' category names are read-only, rows cannot be added, and the up, down and delete buttons are
    ''' hidden. DispDetail_CatName fills it.
    ''' </summary>
    Private Sub InitListItem_CatName()
        Dim dv As New DataView(lcdtList)

        lcdtList.Columns.Add("mncatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mncatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("catnameName", Type.GetType("System.String"))
        dv.AllowNew = False

        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("stoitmCatName").ReadOnly = True
        dgLV.Columns("mncatName").ReadOnly = True
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

        btUp.Visible = False
        btDn.Visible = False
        btDel.Visible = False
    End Sub

    ''' <summary>
    ''' Department columns. Whether new rows may be added depends on the LevelCanEditKitchen bit of
    ''' glUsrLevel.
    ''' </summary>
    Private Sub InitListItem_Kitchen()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnPrinter", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("ktnMobile", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("ktnOpen", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("ktnPntStyle", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnOpenItem", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))

        ' Example: when glUsrLevel lacks the bit, the And gives 0 and the view refuses new rows.
        If (glUsrLevel And mdConst.enumUsrLevel.LevelCanEditKitchen) = 0 Then
            dv.AllowNew = False
        Else
            dv.AllowNew = True
        End If
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False


        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("ktnIndex").Visible = False
        dgLV.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("ktnName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnPrinter").HeaderText = mdGetLangString(Me.Name, "ktnPrinter", "")
        dgLV.Columns("ktnPrinter").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnActive").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("ktnActive").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnActive").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("ktnOpen").HeaderText = mdGetLangString(Me.Name, "ktnOpen", "")
        dgLV.Columns("ktnOpen").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnOpen").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("ktnMobile").HeaderText = mdGetLangString(Me.Name, "ktnMobile", "")
        dgLV.Columns("ktnMobile").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnMobile").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("ktnPntStyle").HeaderText = mdGetLangString(Me.Name, "ktnType", "")
        dgLV.Columns("ktnPntStyle").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnOpenItem").HeaderText = mdGetLangString(Me.Name, "ktnOpenItem", "")
        dgLV.Columns("ktnOpenItem").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("ktnOpenItem").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Without the right, name, printer, mobile and active are locked; ktnOpen, ktnPntStyle and
        ' ktnOpenItem remain editable.
        If (glUsrLevel And mdConst.enumUsrLevel.LevelCanEditKitchen) = 0 Then
            dgLV.Columns("ktnName").ReadOnly = True
            dgLV.Columns("ktnPrinter").ReadOnly = True
            dgLV.Columns("ktnMobile").ReadOnly = True
            dgLV.Columns("ktnActive").ReadOnly = True
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

        ' The same missing right also hides reorder and delete and turns off the grid's
        ' placeholder row.
        If (glUsrLevel And mdConst.enumUsrLevel.LevelCanEditKitchen) = 0 Then
            btUp.Visible = False
            btDn.Visible = False
            btDel.Visible = False
            dgLV.AllowUserToAddRows = False
        End If
    End Sub

    ''' <summary>
    ''' Unit columns: the id and index are hidden, and only the name is shown with its in-use mark.
    ''' </summary>
    Private Sub InitListItem_Unit()
        Dim dv As New DataView(lcdtList)
        Dim dataGridViewCellStyle2 As DataGridViewCellStyle

        lcdtList.Columns.Add("unitID", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("unitIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("unitName", Type.GetType("System.String"))
        lcdtList.Columns.Add("InUses", Type.GetType("System.String"))

        dv.AllowNew = True
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False


        ' Set the InUses column style
        dataGridViewCellStyle2 = dgLV.Columns("InUses").DefaultCellStyle
        If dataGridViewCellStyle2.Font Is Nothing Then
            dataGridViewCellStyle2.Font = CType(dgLV.Font.Clone, Font)
        End If
        Dim linkFont As Font = New Font("Wingdings 2", dataGridViewCellStyle2.Font.Size, FontStyle.Bold, dataGridViewCellStyle2.Font.Unit)
        dataGridViewCellStyle2 = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
        dataGridViewCellStyle2.Font = linkFont
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("InUses").DefaultCellStyle = dataGridViewCellStyle2

        dgLV.Columns("InUses").HeaderText = mdGetLangString(Me.Name, "In-Uses", "")
        dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("unitID").Visible = False
        dgLV.Columns("unitIndex").Visible = False
        dgLV.Columns("unitName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("unitName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Runs the save for the dialog type and returns its result. A type with no branch here leaves
    ''' the result False.
    ''' </summary>
    Private Function Save() As Boolean
        ' Mono's grid leaves the row being edited uncommitted when OK is pressed.
        clsLV.LVEndEdit(dgLV)
        If _DialogType = enumDialogType.TypeKitchen Then
            ' Under 9999 the branch is the one selected in sluBch, -1 for (All). Elsewhere it is
            ' the logged-in branch.
            Save = Save_Kitchen(CInt(If(mdConst.gnBchid = 9999, sluBch.EditValue, mdConst.gnBchid)))
        ElseIf _DialogType = enumDialogType.TypeMnCat Then
            Save = Save_MnCat()
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            Save = Save_MnProp()
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            Save = Save_MnPrice()
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            Save = Save_StoItemCat()
        ElseIf _DialogType = enumDialogType.TypeUnit Then
            Save = Save_Unit()
        End If
    End Function

    ''' <summary>
    ''' Compares every pair of rows other than the placeholder on the trimmed text of strColumn.
    ''' When strColumn2 is given, that column's values must match as well. Returns the first value
    ''' found twice, or "" when all differ. Example: "Bar" and "Bar " return "Bar". Callers run it
    ''' after their empty-name pass, because CStr on a DBNull cell throws.
    ''' </summary>
    Private Function IsDuplicate(ByVal strColumn As String, Optional ByVal strColumn2 As String = "") As String
        Dim i, j As Integer

        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Continue For
            End If
            For j = 0 To dgLV.RowCount - 1

                If dgLV.Rows(j).IsNewRow Then
                    Continue For
                End If
                If i <> j Then
                    If strColumn2 = "" Then
                        If CStr(dgLV.Rows(i).Cells(strColumn).Value).Trim = CStr(dgLV.Rows(j).Cells(strColumn).Value).Trim Then
                            Return CStr(dgLV.Rows(i).Cells(strColumn).Value).Trim
                        End If
                    Else
                        If (CStr(dgLV.Rows(i).Cells(strColumn).Value).Trim = CStr(dgLV.Rows(j).Cells(strColumn).Value).Trim) AndAlso ((dgLV.Rows(i).Cells(strColumn2).Value = dgLV.Rows(j).Cells(strColumn2).Value)) Then
                            Return CStr(dgLV.Rows(i).Cells(strColumn).Value).Trim
                        End If
                    End If
                End If
            Next
        Next
        Return ""
    End Function
    ''' <summary>
    ''' True as soon as any table row is Added, Modified or Deleted. Rows loaded by DispDetail are
    ''' Unchanged after its AcceptChanges.
    ''' </summary>
    Private Function IsLVDirty() As Boolean
        Dim i As Integer
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i).RowState <> DataRowState.Unchanged Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' True for the new-row placeholder, and for the rows Mono's grid makes of it (see clsLV.LVEndEdit), past
    ''' which NewRowIndex has moved.
    ''' </summary>
    Private Function IsNewRow(ByVal nRow As Integer) As Boolean
        Dim drv As DataRowView = TryCast(dgLV.Rows(nRow).DataBoundItem, DataRowView)
        Return nRow = dgLV.NewRowIndex OrElse drv Is Nothing OrElse clsLV.LVIsBlankNewRow(drv)
    End Function
    ''' <summary>
    ''' True if any row was removed since the last load. The category saves write only removals, so
    ''' they use this test instead of IsLVDirty.
    ''' </summary>
    Private Function IsLVDelete() As Boolean
        Dim i As Integer
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Writes only the removal of deleted stock categories, since adding and editing happen in
    ''' dlgCatInfo (see btEdit). A list with no removed rows returns True without touching the
    ''' database.
    ''' </summary>
    Private Function Save_StoItemCat() As Boolean
        Dim i As Integer, strSQL As String, strSQL1 As String, strSQL2 As String

        Save_StoItemCat = False

        If IsLVDelete() = False Then
            Return True
        End If

        mdWait(True)
        strSQL = ""
        strSQL1 = ""
        strSQL2 = ""

        strSQL2 &= " begin transaction " + vbCrLf
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                ' A Deleted row's current values cannot be read, so its id comes from
                ' DataRowVersion.Original.
                mdSQLTransDelete(strSQL2, "TStoItmCat", "stoitmCatid=" & lcdtList(i)("stoitmCatid", DataRowVersion.Original))
            End If
        Next
        ' Every save script ends the same way: inside the transaction, one TCommon row gets the
        ' current time and another has its counter incremented.
        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        ' The final "select 0" is the script's result when it runs to the end. A message selected
        ' by an earlier check comes back instead, and the callers treat anything that is not an
        ' Integer as failure.
        strSQL2 &= " select 0 " + vbCrLf

        Dim Result = mdSQLTransEndRet(strSQL2)
        If TypeOf Result Is Integer Then
            Save_StoItemCat = True
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
        End If
        ' mdWait(False) runs on both outcomes; on failure it runs after the message.
        mdWait(False)
    End Function

    Private Function Save_MnPrice() As Boolean
        Dim i, k As Integer, strSQL As String, strSQL1 As String, strSQL2 As String, strSQL3 As String
        Dim datTime As DateTime, datTime2 As DateTime
        Dim strTmp As String, strTmp2 As String

        Save_MnPrice = False

        If IsLVDirty() = False Then
            Return True
        End If

        ' Walks backwards, so removing a row does not shift rows not yet visited. A row with a
        ' blank name that is not in use is dropped; a blank name on a row in use stops the save
        ' with a message.
        For i = dgLV.RowCount - 1 To 0 Step -1
            If dgLV.Rows(i).IsNewRow Then
                Continue For
            End If
            If (dgLV.Rows(i).Cells("mnPriceName").Value Is DBNull.Value) OrElse CStr(dgLV.Rows(i).Cells("mnPriceName").Value).Trim = "" Then
                If (dgLV.Rows(i).Cells("InUses").Value Is DBNull.Value) OrElse (dgLV.Rows(i).Cells("InUses").Value = "") Then
                    clsLV.LVEndEdit(dgLV, dgLV.Rows(i).DataBoundItem)
                    Continue For
                End If
            End If
            If (CStr(dgLV.Rows(i).Cells("mnPriceName").Value).Trim = "") Then
                MsgBox(mdGetLangString("resLang", "PriceNameCannotBeEmpty", ""), MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        Dim strDup As String
        ' Duplicate names stop the save, and the first duplicate is shown.
        strDup = IsDuplicate("mnPriceName")
        If strDup <> "" Then
            MsgBox(mdGetLangString(Me.Name, "CannotDuplicateName", "") & ": '" & strDup & "'", MsgBoxStyle.Exclamation)
            Return False
        End If

        strSQL = ""
        strSQL1 = ""
        strSQL3 = ""
        strSQL2 = ""

        strSQL2 &= " declare @Count int " + vbCrLf
        strSQL2 &= " declare @id int " + vbCrLf
        ' One check per row version read at load. If no row with that version remains in the
        ' branch, because another user changed or deleted it, the script selects the refresh
        ' message and RETURNs before the transaction begins, so nothing is written. Example: three
        ' loaded levels give three checks.
        For i = 0 To lcdtRowVer.Rows.Count - 1
            strSQL2 &= " select @Count=(Select count(*) From TMnPrice Where mnPriceRowVer=" & lcdtRowVer.Rows(i)("mnPriceRowVer64") & " and bchid=" & _nBchid & ") " & vbCrLf
            strSQL2 &= " if @Count=0 BEGIN select N'" & mdSQLMkStr(mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbCrLf
        Next

        ' New ids continue from the highest id in this branch, across all departments. Example: a
        ' highest id of 7 gives 8 to the first new row and 9 to the next, because @id is
        ' incremented after each new row.
        strSQL2 &= " select @id=(ISNULL((Select max(mnPriceid) From TMnPrice where bchid=" & _nBchid & "),0)) " & vbCrLf
        strSQL2 &= " select @id=@id + 1 " + vbCrLf

        strSQL2 &= " begin transaction " + vbCrLf
        ' Under 9999 the department's price levels are deleted in every branch of _dtGrpEdit,
        ' otherwise only in this branch. The inserts below put the grid's rows back.
        If _nBchid = 9999 Then
            For k = 0 To _dtGrpEdit.Rows.Count - 1
                mdSQLTransDelete(strSQL2, "TMnPrice", "ktnid=" & _nKtnId & " and bchid=" & _dtGrpEdit.Rows(k)("bchid"))
            Next
        Else
            mdSQLTransDelete(strSQL2, "TMnPrice", "ktnid=" & _nKtnId & " and bchid=" & _nBchid)
        End If
        ' The placeholder is the grid's last row, so the loop stops at it.
        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If

            strSQL = ""
            strSQL1 = ""
            strSQL3 = ""
            ' Each call appends one column to the lists held in strSQL, strSQL1 and strSQL3. The
            ' calls pass True with raw T-SQL text (@id, null, mdSQLDateTime output) and False with
            ' plain values.
            mdDBInstString(strSQL, strSQL1, "ktnid", _nKtnId, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnPriceName", CStr(dgLV.Rows(i).Cells("mnPriceName").Value).Trim, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnPriceDespKtn", CStr(dgLV.Rows(i).Cells("mnPriceDespKtn").Value).Trim, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnPriceDespRcp", CStr(dgLV.Rows(i).Cells("mnPriceDespRcp").Value).Trim, strSQL3, False)
            ' The stored index is the grid position plus one: the first row gets 1.
            mdDBInstString(strSQL, strSQL1, "mnPriceIndex", i + 1, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnPriceSyncTime", 0, strSQL3, False)
            If (dgLV.Rows(i).Cells("mnPriceid").Value Is DBNull.Value) Then
                mdDBInstString(strSQL, strSQL1, "mnPriceid", "@id", strSQL3, True)
            Else
                mdDBInstString(strSQL, strSQL1, "mnPriceid", dgLV.Rows(i).Cells("mnPriceid").Value, strSQL3, False)
            End If
            ' Only the time of day is kept, on the fixed date 2000-01-01 with seconds dropped.
            ' Example: 14:37:52 on any date is stored as 2000-01-01 14:37. TimeTo is read only
            ' when TimeFrom is set, since btEdit sets both or neither.
            If Not (dgLV.Rows(i).Cells("mnPriceTimeFrom").Value Is DBNull.Value) Then
                datTime = dgLV.Rows(i).Cells("mnPriceTimeFrom").Value
                datTime2 = New DateTime(2000, 1, 1, datTime.Hour, datTime.Minute, 0)
                mdDBInstString(strSQL, strSQL1, "mnPriceTimeFrom", mdSQLDateTime(datTime2, True), strSQL3, True)
                datTime = dgLV.Rows(i).Cells("mnPriceTimeTo").Value
                datTime2 = New DateTime(2000, 1, 1, datTime.Hour, datTime.Minute, 0)
                mdDBInstString(strSQL, strSQL1, "mnPriceTimeTo", mdSQLDateTime(datTime2, True), strSQL3, True)
            Else
                mdDBInstString(strSQL, strSQL1, "mnPriceTimeFrom", "null", strSQL3, True)
                mdDBInstString(strSQL, strSQL1, "mnPriceTimeTo", "null", strSQL3, True)
            End If
            ' Under 9999 the column lists are copied for each branch, so every insert gets exactly
            ' one bchid appended. mdDBUpdateChangeTable is added once per branch.
            If _nBchid = 9999 Then
                For k = 0 To _dtGrpEdit.Rows.Count - 1
                    strTmp = strSQL
                    strTmp2 = strSQL1
                    mdDBInstString(strTmp, strTmp2, "bchid", _dtGrpEdit.Rows(k)("bchid"), "|", False)
                    mdSQLTransInsert(strSQL2, "TMnPrice", strTmp, strTmp2)
                    mdDBUpdateChangeTable(strSQL2, "TMnPrice", _dtGrpEdit.Rows(k)("bchid"))
                Next
            Else
                mdDBInstString(strSQL, strSQL1, "bchid", _nBchid, "|", False)
                mdSQLTransInsert(strSQL2, "TMnPrice", strSQL, strSQL1)
            End If
            ' A new row has used @id, so @id moves on. An existing row's current name is copied to
            ' its TMapItmPrice rows in the same department and branch.
            If dgLV.Rows(i).Cells("mnPriceid").Value Is DBNull.Value Then
                strSQL2 &= " select @id=@id + 1 " + vbCrLf
            Else
                If _nBchid = 9999 Then
                    For k = 0 To _dtGrpEdit.Rows.Count - 1
                        mdSQLTransSet(strSQL2, "TMapItmPrice", "mapItmPriceCatName=N'" & mdSQLMkStr(CStr(dgLV.Rows(i).Cells("mnPriceName").Value).Trim) & "'", "mnPriceid=" & dgLV.Rows(i).Cells("mnPriceid").Value & " and ktnid=" & _nKtnId & " and bchid=" & _dtGrpEdit.Rows(k)("bchid"))
                    Next
                Else
                    mdSQLTransSet(strSQL2, "TMapItmPrice", "mapItmPriceCatName=N'" & mdSQLMkStr(CStr(dgLV.Rows(i).Cells("mnPriceName").Value).Trim) & "'", "mnPriceid=" & dgLV.Rows(i).Cells("mnPriceid").Value & " and ktnid=" & _nKtnId & " and bchid=" & _nBchid)
                End If
            End If
        Next

        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        strSQL2 &= " select 0 " + vbCrLf

        mdWait(True)
        Dim Result = mdSQLTransEndRet(strSQL2)
        mdWait(False)

        If TypeOf Result Is Integer Then
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
            Return False
        End If

        Save_MnPrice = True
    End Function
    ''' <summary>
    ''' Writes only the removal of deleted menu categories, the same way as Save_StoItemCat, because
    ''' additions and edits were saved by dlgCatInfo.
    ''' </summary>
    Private Function Save_MnCat() As Boolean
        Dim i As Integer, strSQL As String, strSQL1 As String, strSQL2 As String

        Save_MnCat = False

        If IsLVDelete() = False Then
            Return True
        End If

        mdWait(True)
        strSQL = ""
        strSQL1 = ""
        strSQL2 = ""

        strSQL2 &= " begin transaction " + vbCrLf
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                mdSQLTransDelete(strSQL2, "TMnCat", "mncatid=" & lcdtList(i)("mncatid", DataRowVersion.Original))
            End If
        Next
        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        strSQL2 &= " select 0 " + vbCrLf

        Dim Result = mdSQLTransEndRet(strSQL2)
        If TypeOf Result Is Integer Then
            Save_MnCat = True
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
        End If
        mdWait(False)
    End Function

    Private Function Save_MnProp() As Boolean
        Dim i, k As Integer, strSQL As String, strSQL1 As String, strSQL2 As String, strSQL3 As String
        Dim strTmp As String, strTmp2 As String

        Save_MnProp = False

        ' A reorder recorded in _bDirty is enough on its own to save.
        If (_bDirty = False) AndAlso (IsLVDirty() = False) Then
            Return True
        End If

        For i = dgLV.RowCount - 1 To 0 Step -1
            If dgLV.Rows(i).IsNewRow Then
                Continue For
            End If
            If (dgLV.Rows(i).Cells("mnpropName").Value Is DBNull.Value) OrElse CStr(dgLV.Rows(i).Cells("mnpropName").Value).Trim = "" Then
                If (dgLV.Rows(i).Cells("InUses").Value Is DBNull.Value) OrElse (dgLV.Rows(i).Cells("InUses").Value = "") Then
                    clsLV.LVEndEdit(dgLV, dgLV.Rows(i).DataBoundItem)
                    Continue For
                End If
            End If
            If (CStr(dgLV.Rows(i).Cells("mnpropName").Value).Trim = "") Then
                MsgBox(mdGetLangString("resLang", "MnPropNameCannotBeEmpty", ""), MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        strSQL = ""
        strSQL1 = ""
        strSQL3 = ""
        strSQL2 = ""

        strSQL2 &= " declare @Count int " + vbCrLf
        strSQL2 &= " declare @id int " + vbCrLf
        For i = 0 To lcdtRowVer.Rows.Count - 1
            strSQL2 &= " select @Count=(Select count(*) From TMnProp Where mnpropRowVer=" & lcdtRowVer.Rows(i)("mnpropRowVer64") & " and bchid=" & _nBchid & ") " & vbCrLf
            strSQL2 &= " if @Count=0 BEGIN select N'" & mdSQLMkStr(mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbCrLf
        Next
        ' With 500 or more mapping versions held, no mapping check is added.
        If lcdtRowVer2.Rows.Count < 500 Then
            For i = 0 To lcdtRowVer2.Rows.Count - 1
                strSQL2 &= " select @Count=(Select count(*) From TMapItmProp Where mapItmPropRowVer=" & lcdtRowVer2.Rows(i)("mapItmPropRowVer64") & " and bchid=" & _nBchid & ") " & vbCrLf
                strSQL2 &= " if @Count=0 BEGIN select N'" & mdSQLMkStr(mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbCrLf
            Next
        End If
        ' @id continues from the branch's highest property id. Example: a highest id of 12 gives
        ' 13 to the first new property.
        strSQL2 &= " select @id=(ISNULL((Select max(mnpropid) From TMnProp where  bchid=" & _nBchid & "),0)) " & vbCrLf
        strSQL2 &= " select @id=@id + 1 " + vbCrLf

        strSQL2 &= " begin transaction " + vbCrLf
        If _nBchid = 9999 Then
            For k = 0 To _dtGrpEdit.Rows.Count - 1
                mdSQLTransDelete(strSQL2, "TMnProp", "bchid=" & _dtGrpEdit.Rows(k)("bchid"))
            Next
        Else
            mdSQLTransDelete(strSQL2, "TMnProp", "bchid=" & _nBchid)
        End If

        ' Inside the transaction and before the inserts, mnpropName is widened to NVARCHAR(80)
        ' when information_schema reports a shorter length. A column of 80 or more is left alone.
        strSQL2 &= " if((select character_maximum_length    " + vbCrLf
        strSQL2 &= " from information_schema.columns " + vbCrLf
        strSQL2 &= "  where table_name = 'TMnProp' and column_name='mnpropName') <80) begin" + vbCrLf
        strSQL2 &= " ALTER TABLE TMnProp " & vbTab & "ALTER COLUMN mnpropName NVARCHAR(80)" + vbCrLf
        strSQL2 &= "  END " + vbCrLf

        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            strSQL = ""
            strSQL1 = ""
            strSQL3 = ""

            mdDBInstString(strSQL, strSQL1, "mnpropName", CStr(dgLV.Rows(i).Cells("mnpropName").Value).Trim, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnpropIndex", i + 1, strSQL3, False)
            ' An empty kitchen description takes the name; an empty receipt description is stored
            ' as "".
            If dgLV.Rows(i).Cells("mnpropDespKtn").Value Is DBNull.Value Then
                mdDBInstString(strSQL, strSQL1, "mnpropDespKtn", CStr(dgLV.Rows(i).Cells("mnpropName").Value).Trim, strSQL3, False)
            Else
                mdDBInstString(strSQL, strSQL1, "mnpropDespKtn", dgLV.Rows(i).Cells("mnpropDespKtn").Value, strSQL3, False)
            End If
            If dgLV.Rows(i).Cells("mnpropDespRcp").Value Is DBNull.Value Then
                mdDBInstString(strSQL, strSQL1, "mnpropDespRcp", "", strSQL3, False)
            Else
                mdDBInstString(strSQL, strSQL1, "mnpropDespRcp", dgLV.Rows(i).Cells("mnpropDespRcp").Value, strSQL3, False)
            End If
            If (dgLV.Rows(i).Cells("mnpropid").Value Is DBNull.Value) Then
                mdDBInstString(strSQL, strSQL1, "mnpropid", "@id", strSQL3, True)
            Else
                mdDBInstString(strSQL, strSQL1, "mnpropid", dgLV.Rows(i).Cells("mnpropid").Value, strSQL3, False)
            End If
            ' mdVal turns the price cell into a number. Type and colours go through CInt, which
            ' throws on DBNull, so each row needs them set, as btEdit's dialog does.
            mdDBInstString(strSQL, strSQL1, "mnpropPrice", mdVal(dgLV.Rows(i).Cells("mnpropPrice").Value), strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnpropType", CInt(dgLV.Rows(i).Cells("mnpropType").Value), strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnpropBackColor", CInt(dgLV.Rows(i).Cells("mnpropBackColor").Value), strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnpropForeColor", CInt(dgLV.Rows(i).Cells("mnpropForeColor").Value), strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "mnpropSyncFlag", 0, strSQL3, False)
            If _nBchid = 9999 Then
                For k = 0 To _dtGrpEdit.Rows.Count - 1
                    strTmp = strSQL
                    strTmp2 = strSQL1
                    mdDBInstString(strTmp, strTmp2, "bchid", _dtGrpEdit.Rows(k)("bchid"), "|", False)
                    mdSQLTransInsert(strSQL2, "TMnProp", strTmp, strTmp2)
                    mdDBUpdateChangeTable(strSQL2, "TMnProp", _dtGrpEdit.Rows(k)("bchid"))
                Next
            Else
                mdDBInstString(strSQL, strSQL1, "bchid", _nBchid, "|", False)
                mdSQLTransInsert(strSQL2, "TMnProp", strSQL, strSQL1)
            End If

            ' Only new rows consume @id.
            If dgLV.Rows(i).Cells("mnpropid").Value Is DBNull.Value Then
                strSQL2 &= " select @id=@id + 1 " + vbCrLf
            End If

        Next

        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        strSQL2 &= " select 0 " + vbCrLf

        mdWait(True)
        Dim Result = mdSQLTransEndRet(strSQL2)
        mdWait(False)

        If TypeOf Result Is Integer Then
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
            Return False
        End If

        Save_MnProp = True
    End Function

    ''' <summary>
    ''' Saves the department list in one of three ways. Under 9999 with (All), nBchid is -1, and
    ''' inserts, renames, reorders and deletes apply across branches. Under 9999 with one branch,
    ''' only that branch's flags and printer are updated. In any other branch, rows are deleted,
    ''' inserted and updated in that branch alone. nBchid is the branch whose rows the grid holds.
    ''' </summary>
    Private Function Save_Kitchen(ByVal nBchid As Integer) As Boolean
        Dim i As Integer, strSQL As String, strSQL1 As String, strSQL2 As String, strSQL3 As String
        Dim bActive As Boolean, bMobile As Boolean, bOpen As Boolean
        Dim nKtnPntStyle As Integer, bOpenItem As Boolean
        Dim strTmp, strTmp2 As String
        Dim k As Integer

        Save_Kitchen = False

        If (IsLVDirty() = False) Then
            Return True
        End If

        ' Same validation pass as the other saves: backwards, blank unused rows dropped, blank
        ' rows in use refused.
        For i = dgLV.RowCount - 1 To 0 Step -1
            If dgLV.Rows(i).IsNewRow Then
                Continue For
            End If
            If (dgLV.Rows(i).Cells("ktnName").Value Is DBNull.Value) OrElse CStr(dgLV.Rows(i).Cells("ktnName").Value).Trim = "" Then
                If (dgLV.Rows(i).Cells("InUses").Value Is DBNull.Value) OrElse (dgLV.Rows(i).Cells("InUses").Value = "") Then
                    ' Mono's Rows.Remove leaves the table's row (and, on the current row, enters the new row).
                    clsLV.LVEndEdit(dgLV, dgLV.Rows(i).DataBoundItem)
                    Continue For
                End If
            End If
            If (CStr(dgLV.Rows(i).Cells("ktnName").Value).Trim = "") Then
                MsgBox(mdGetLangString("resLang", "KitchenNameCannotBeEmpty", ""), MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        Dim strDup As String
        strDup = IsDuplicate("ktnName")
        If strDup <> "" Then
            MsgBox(mdGetLangString(Me.Name, "CannotDuplicateName", "") & ": '" & strDup & "'", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Refreshes _nMaxKtn from the ids in the grid. The script below takes its own id from the
        ' database.
        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            If dgLV.Rows(i).Cells("ktnid").Value Is DBNull.Value Then
                Continue For
            End If
            If (CInt(dgLV.Rows(i).Cells("ktnid").Value) > _nMaxKtn) Then
                _nMaxKtn = CInt(dgLV.Rows(i).Cells("ktnid").Value)
            End If
        Next

        strSQL = ""
        strSQL1 = ""
        strSQL3 = ""
        strSQL2 = ""


        strSQL2 &= " DECLARE @id int " & vbCrLf
        ' New ids come from the highest ktnid in TKitchen over all branches, so a new department's
        ' id is unique across branches. Example: a highest id of 12 gives 13, and under (All) the
        ' same 13 is inserted in every branch of _dtGrpEdit.
        strSQL2 &= " SET @id=ISNULL((SELECT Max(ktnid) FROM TKitchen),0)+1 " & vbCrLf
        strSQL2 &= " begin transaction " + vbCrLf
        If mdConst.gnBchid = 9999 Then
            If nBchid = -1 Then ' Branch All
                For i = 0 To lcdtList.Rows.Count - 1
                    If lcdtList.Rows(i).RowState = DataRowState.Added Then
                        strSQL = ""
                        strSQL1 = ""
                        strSQL3 = ""
                        ' Flags for a new department: active defaults to False. When the
                        ' department is active, open and mobile default to True. When it is
                        ' inactive, both are stored False whatever the cells hold. Example: an
                        ' inactive row with open ticked is stored with open False.
                        If lcdtList.Rows(i)("ktnActive") Is DBNull.Value Then
                            bActive = False
                        Else
                            bActive = CBool(lcdtList.Rows(i)("ktnActive"))
                        End If
                        If bActive Then
                            If lcdtList.Rows(i)("ktnOpen") Is DBNull.Value Then
                                bOpen = True
                            Else
                                bOpen = CBool(lcdtList.Rows(i)("ktnOpen"))
                            End If
                            If lcdtList.Rows(i)("ktnMobile") Is DBNull.Value Then
                                bMobile = True
                            Else
                                bMobile = CBool(lcdtList.Rows(i)("ktnMobile"))
                            End If
                        Else
                            bOpen = False
                            bMobile = False
                        End If
                        ' An empty print style is stored as 0 and an empty open-item flag as
                        ' False.
                        If lcdtList.Rows(i)("ktnPntStyle") Is DBNull.Value Then
                            nKtnPntStyle = 0
                        Else
                            nKtnPntStyle = CInt(mdVal(lcdtList.Rows(i)("ktnPntStyle")))
                        End If
                        If lcdtList.Rows(i)("ktnOpenItem") Is DBNull.Value Then
                            bOpenItem = False
                        Else
                            bOpenItem = lcdtList.Rows(i)("ktnOpenItem")
                        End If
                        mdDBInstString(strSQL, strSQL1, "ktnActive", bActive, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnOpen", bOpen, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnMobile", bMobile, strSQL3, False)
                        If lcdtList.Rows(i)("ktnPrinter") Is DBNull.Value Then
                            mdDBInstString(strSQL, strSQL1, "ktnPrinter", "", strSQL3, False)
                        Else
                            mdDBInstString(strSQL, strSQL1, "ktnPrinter", lcdtList.Rows(i)("ktnPrinter"), strSQL3, False)
                        End If
                        mdDBInstString(strSQL, strSQL1, "ktnName", CStr(lcdtList.Rows(i)("ktnName")).Trim, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnIndex", i + 1, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnSyncFlag", 0, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnPntStyle", nKtnPntStyle, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnOpenItem", bOpenItem, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnid", "@id", strSQL3, True)

                        ' The same column lists, each with one bchid appended, are inserted once
                        ' per branch.
                        For k = 0 To _dtGrpEdit.Rows.Count - 1
                            strTmp = strSQL
                            strTmp2 = strSQL1
                            mdDBInstString(strTmp, strTmp2, "bchid", _dtGrpEdit.Rows(k)("bchid"), "|", False)
                            mdSQLTransInsert(strSQL2, "TKitchen", strTmp, strTmp2)
                        Next

                        strSQL2 &= " SET @id=@id+1 " + vbCrLf
                    ElseIf lcdtList.Rows(i).RowState = DataRowState.Modified Then
                        strSQL = ""
                        strSQL1 = ""
                        strSQL3 = ""

                        ' From All only the name and position are written, and the condition has
                        ' no bchid, so the change reaches this department in every branch.
                        mdDBInstString(strSQL, strSQL1, "ktnName", lcdtList.Rows(i)("ktnName"), strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnIndex", i + 1, strSQL3, False)
                        mdSQLTransSet(strSQL2, "TKitchen", strSQL3, "ktnid=" & lcdtList.Rows(i)("ktnid"))
                    ElseIf lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                        ' Only removed rows that had an id are deleted in the database. The
                        ' condition has no bchid, so the department goes from every branch.
                        If Not (lcdtList.Rows(i)("ktnid", DataRowVersion.Original) Is DBNull.Value) Then
                            mdSQLTransDelete(strSQL2, "TKitchen", "ktnid=" & lcdtList.Rows(i)("ktnid", DataRowVersion.Original))
                        End If
                    End If
                Next
            Else
                ' For a single branch under 9999, only Modified rows with an id are written,
                ' matched by ktnid and that branch. Only the flags, printer, print style and
                ' open-item flag are written; name and order are left to the (All) view. Rows
                ' cannot be added in this mode (see SetKitchenListReadOnly).
                For i = 0 To lcdtList.Rows.Count - 1
                    If lcdtList.Rows(i).RowState = DataRowState.Modified Then  'save only update for change
                        If (lcdtList.Rows(i)("ktnid") Is DBNull.Value) Then
                            Continue For
                        End If
                        strSQL = ""
                        strSQL1 = ""
                        strSQL3 = ""
                        If lcdtList.Rows(i)("ktnActive") Is DBNull.Value Then
                            bActive = False
                        Else
                            bActive = CBool(lcdtList.Rows(i)("ktnActive"))
                        End If
                        If bActive Then
                            If lcdtList.Rows(i)("ktnOpen") Is DBNull.Value Then
                                bOpen = True
                            Else
                                bOpen = CBool(lcdtList.Rows(i)("ktnOpen"))
                            End If
                            If lcdtList.Rows(i)("ktnMobile") Is DBNull.Value Then
                                bMobile = True
                            Else
                                bMobile = CBool(lcdtList.Rows(i)("ktnMobile"))
                            End If
                        Else
                            bOpen = False
                            bMobile = False
                        End If
                        If lcdtList.Rows(i)("ktnPntStyle") Is DBNull.Value Then
                            nKtnPntStyle = 0
                        Else
                            nKtnPntStyle = CInt(mdVal(lcdtList.Rows(i)("ktnPntStyle")))
                        End If
                        If lcdtList.Rows(i)("ktnOpenItem") Is DBNull.Value Then
                            bOpenItem = False
                        Else
                            bOpenItem = lcdtList.Rows(i)("ktnOpenItem")
                        End If
                        mdDBInstString(strSQL, strSQL1, "ktnActive", bActive, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnOpen", bOpen, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnMobile", bMobile, strSQL3, False)
                        If lcdtList.Rows(i)("ktnPrinter") Is DBNull.Value Then
                            mdDBInstString(strSQL, strSQL1, "ktnPrinter", "", strSQL3, False)
                        Else
                            mdDBInstString(strSQL, strSQL1, "ktnPrinter", lcdtList.Rows(i)("ktnPrinter"), strSQL3, False)
                        End If
                        mdDBInstString(strSQL, strSQL1, "ktnSyncFlag", 0, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnPntStyle", nKtnPntStyle, strSQL3, False)
                        mdDBInstString(strSQL, strSQL1, "ktnOpenItem", bOpenItem, strSQL3, False)

                        mdSQLTransSet(strSQL2, "TKitchen", strSQL3, "ktnid=" & lcdtList.Rows(i)("ktnid") & " AND bchid=" & nBchid)
                    End If
                Next
            End If
        Else
            ' In an ordinary branch every row is written. Removed rows are deleted, added rows
            ' inserted, and all others, unchanged ones included, are updated with their current
            ' position as index.
            For i = 0 To lcdtList.Rows.Count - 1
                If lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                    If Not (lcdtList.Rows(i)("ktnid", DataRowVersion.Original) Is DBNull.Value) Then
                        mdSQLTransDelete(strSQL2, "TKitchen", "ktnid=" & lcdtList.Rows(i)("ktnid", DataRowVersion.Original) & " AND bchid=" & _nBchid)
                    End If
                Else
                    strSQL = ""
                    strSQL1 = ""
                    strSQL3 = ""
                    ' Here empty open and mobile flags default to False, whereas the 9999 paths
                    ' default them to True for an active row. Example: an active new row with both
                    ' unset is stored with open False and mobile False.
                    If lcdtList.Rows(i)("ktnActive") Is DBNull.Value Then
                        bActive = False
                    ElseIf lcdtList.Rows(i)("ktnActive") = False Then
                        bActive = False
                    ElseIf lcdtList.Rows(i)("ktnActive") = True Then
                        bActive = True
                    End If
                    If bActive Then
                        If lcdtList.Rows(i)("ktnOpen") Is DBNull.Value Then
                            bOpen = False
                        ElseIf lcdtList.Rows(i)("ktnOpen") = False Then
                            bOpen = False
                        ElseIf lcdtList.Rows(i)("ktnOpen") = True Then
                            bOpen = True
                        End If
                        If lcdtList.Rows(i)("ktnMobile") Is DBNull.Value Then
                            bMobile = False
                        ElseIf lcdtList.Rows(i)("ktnMobile") = False Then
                            bMobile = False
                        ElseIf lcdtList.Rows(i)("ktnMobile") = True Then
                            bMobile = True
                        End If
                    Else
                        bOpen = False
                        bMobile = False
                    End If
                    If lcdtList.Rows(i)("ktnPntStyle") Is DBNull.Value Then
                        nKtnPntStyle = 0
                    Else
                        nKtnPntStyle = CInt(mdVal(lcdtList.Rows(i)("ktnPntStyle")))
                    End If
                    If lcdtList.Rows(i)("ktnOpenItem") Is DBNull.Value Then
                        bOpenItem = False
                    Else
                        bOpenItem = lcdtList.Rows(i)("ktnOpenItem")
                    End If
                    mdDBInstString(strSQL, strSQL1, "ktnActive", bActive, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnOpen", bOpen, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnMobile", bMobile, strSQL3, False)
                    If lcdtList.Rows(i)("ktnPrinter") Is DBNull.Value Then
                        mdDBInstString(strSQL, strSQL1, "ktnPrinter", "", strSQL3, False)
                    Else
                        mdDBInstString(strSQL, strSQL1, "ktnPrinter", lcdtList.Rows(i)("ktnPrinter"), strSQL3, False)
                    End If
                    mdDBInstString(strSQL, strSQL1, "ktnName", CStr(lcdtList.Rows(i)("ktnName")).Trim, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnIndex", i + 1, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnSyncFlag", 0, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnPntStyle", nKtnPntStyle, strSQL3, False)
                    mdDBInstString(strSQL, strSQL1, "ktnOpenItem", bOpenItem, strSQL3, False)
                    ' New rows get @id and this dialog's branch. Existing rows are updated by
                    ' ktnid within this branch.
                    If lcdtList.Rows(i).RowState = DataRowState.Added Then
                        mdDBInstString(strSQL, strSQL1, "ktnid", "@id", strSQL3, True)
                        mdDBInstString(strSQL, strSQL1, "bchid", _nBchid, "|", False)
                        mdSQLTransInsert(strSQL2, "TKitchen", strSQL, strSQL1)
                        strSQL2 &= " SET @id=@id+1 " + vbCrLf
                    Else
                        mdSQLTransSet(strSQL2, "TKitchen", strSQL3, "ktnid=" & lcdtList.Rows(i)("ktnid") & " AND bchid=" & _nBchid)
                    End If
                End If
            Next
        End If
        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        strSQL2 &= " select 0 " + vbCrLf

        mdWait(True)
        Dim Result = mdSQLTransEndRet(strSQL2)
        mdWait(False)

        If TypeOf Result Is Integer Then
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
            Return False
        End If

        Save_Kitchen = True
    End Function

    ''' <summary>
    ''' Rewrites the branch's units. After validation it deletes every TUnit row of the branch (or
    ''' of each branch under 9999) and inserts every grid row in order. Existing ids are kept, and
    ''' new units are numbered after the highest id in the grid.
    ''' </summary>
    Private Function Save_Unit() As Boolean
        Dim i As Integer, strSQL As String, strSQL1 As String, strSQL2 As String, strSQL3 As String
        Dim nID As Integer
        Dim k As Integer, strTmp As String, strTmp2 As String

        Save_Unit = False

        If IsLVDirty() = False Then
            Return True
        End If

        For i = dgLV.RowCount - 1 To 0 Step -1
            If dgLV.Rows(i).IsNewRow Then
                Continue For
            End If
            If (dgLV.Rows(i).Cells("unitName").Value Is DBNull.Value) OrElse CStr(dgLV.Rows(i).Cells("unitName").Value).Trim = "" Then
                If (dgLV.Rows(i).Cells("InUses").Value Is DBNull.Value) OrElse (dgLV.Rows(i).Cells("InUses").Value = "") Then
                    clsLV.LVEndEdit(dgLV, dgLV.Rows(i).DataBoundItem)
                    Continue For
                End If
            End If
            If (CStr(dgLV.Rows(i).Cells("unitName").Value).Trim = "") Then
                MsgBox(mdGetLangString("resLang", "UnitNameCannotBeEmpty", ""), MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        Dim strDup As String
        strDup = IsDuplicate("unitName")
        If strDup <> "" Then
            MsgBox(mdGetLangString(Me.Name, "CannotDuplicateName", "") & ": '" & strDup & "'", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' The ids come from the grid, not the database. Example: ids 1, 2 and 5 with two new rows
        ' give the new rows 6 and 7.
        nID = 0
        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            If dgLV.Rows(i).Cells("unitID").Value Is DBNull.Value Then
                Continue For
            End If
            If (CInt(dgLV.Rows(i).Cells("unitID").Value) > nID) Then
                nID = CInt(dgLV.Rows(i).Cells("unitID").Value)
            End If
        Next

        strSQL = ""
        strSQL1 = ""
        strSQL3 = ""
        strSQL2 = ""

        strSQL2 &= " begin transaction " + vbCrLf
        If _nBchid = 9999 Then
            For k = 0 To _dtGrpEdit.Rows.Count - 1
                mdSQLTransDelete(strSQL2, "TUnit", "bchid=" & _dtGrpEdit.Rows(k)("bchid"))
            Next
        Else
            mdSQLTransDelete(strSQL2, "TUnit", "bchid=" & _nBchid)
        End If

        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            strSQL = ""
            strSQL1 = ""
            strSQL3 = ""

            ' The name is written as held in the cell, without trimming.
            mdDBInstString(strSQL, strSQL1, "unitName", dgLV.Rows(i).Cells("unitName").Value, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "unitIndex", i + 1, strSQL3, False)
            mdDBInstString(strSQL, strSQL1, "unitSyncFlag", 0, strSQL3, False)
            If dgLV.Rows(i).Cells("unitID").Value Is DBNull.Value Then
                nID += 1
                mdDBInstString(strSQL, strSQL1, "unitID", nID, strSQL3, False)
            Else
                mdDBInstString(strSQL, strSQL1, "unitID", dgLV.Rows(i).Cells("unitID").Value, strSQL3, False)
            End If
            If _nBchid = 9999 Then
                For k = 0 To _dtGrpEdit.Rows.Count - 1
                    strTmp = strSQL
                    strTmp2 = strSQL1
                    mdDBInstString(strTmp, strTmp2, "bchid", _dtGrpEdit.Rows(k)("bchid"), "|", False)
                    mdSQLTransInsert(strSQL2, "TUnit", strTmp, strTmp2)
                    mdDBUpdateChangeTable(strSQL2, "TUnit", _dtGrpEdit.Rows(k)("bchid"))
                Next
            Else
                mdDBInstString(strSQL, strSQL1, "bchid", _nBchid, "|", False)
                mdSQLTransInsert(strSQL2, "TUnit", strSQL, strSQL1)
            End If
        Next

        strSQL2 &= " Update TCommon set comDateTime=GetDate() where comid=6" & vbCrLf
        strSQL2 &= " Update TCommon set comInt32=comInt32+1 where comid=45" & vbCrLf
        strSQL2 &= " COMMIT TRANSACTION " + vbCrLf
        strSQL2 &= " select 0 " + vbCrLf

        mdWait(True)
        Dim Result = mdSQLTransEndRet(strSQL2)
        mdWait(False)

        If TypeOf Result Is Integer Then
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
            Return False
        End If

        Save_Unit = True
    End Function

    ''' <summary>
    ''' Dispatches to the loader for the dialog type. Afterwards it restores the placeholder setting
    ''' and calls clsLV.LVAutoColumn once the rows are in.
    ''' </summary>
    Private Sub DispDetail()
        ' Rows coming into an empty list move Mono's grid onto its new-row placeholder, which then makes
        ' rows of its own (see clsLV.LVEndEdit): the placeholder is off while the list loads.
        Dim bAddRows As Boolean = dgLV.AllowUserToAddRows
        dgLV.AllowUserToAddRows = False

        If _DialogType = enumDialogType.TypeKitchen Then
            DispDetail_Kitchen(_nBchid)
        ElseIf _DialogType = enumDialogType.TypeMnCat Then
            DispDetail_MnCat()
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            DispDetail_MnProp()
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            DispDetail_MnPrice()
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            DispDetail_StoItmCat()
        ElseIf _DialogType = enumDialogType.TypeUnit Then
            DispDetail_Unit()
        End If
        dgLV.AllowUserToAddRows = bAddRows

        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Loads the branch's units in index order. A unit is marked in use ("P") when any TStoItmAcc
    ''' row of the branch names its id.
    ''' </summary>
    Private Sub DispDetail_Unit()
        Dim ds As New DataSet, strSQL As String
        Dim i, j As Integer

        strSQL = " Select * from TUnit Where bchid=" & _nBchid & " Order by unitIndex;" & vbCrLf
        strSQL &= " Select distinct stoitmUnitID from TStoItmAcc where bchid=" & _nBchid & ";" & vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        ' lcdtList is not cleared first; units are loaded once, from Load.
        lcdtList.Merge(ds.Tables(0))
        For i = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(i)("InUses") = ""
        Next
        For i = 0 To lcdtList.Rows.Count - 1
            For j = 0 To ds.Tables(1).Rows.Count - 1
                If lcdtList.Rows(i)("unitID") = ds.Tables(1).Rows(j)("stoitmUnitID") Then
                    lcdtList.Rows(i)("InUses") = "P"
                    Exit For
                End If
            Next
        Next
        ' AcceptChanges makes the loaded rows, and the InUses values written here, Unchanged, so
        ' only later edits count as changes.
        lcdtList.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Loads the department's price levels with their row version cast to bigint. A level is in use
    ''' when TMapItmPrice has a row with the same ktnid and mnPriceid.
    ''' </summary>
    Private Sub DispDetail_MnPrice()
        Dim ds As New DataSet, strSQL As String
        Dim i, j As Integer


        strSQL = " Select *, CAST(mnPriceRowVer AS bigint) as mnPriceRowVer64 from TMnPrice where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by mnPriceIndex;" + vbCrLf
        strSQL &= " Select * from TMapItmPrice where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by ktnid;" + vbCrLf

        mdSQLFillData(strSQL, ds, Nothing)
        ' Cleared first because every department switch reloads into the same tables; Merge into a
        ' table without a primary key appends rows.
        lcdtList.Clear()
        lcdtRowVer.Clear()
        lcdtList.Merge(ds.Tables(0))
        ' Only the version column exists in lcdtRowVer, and Ignore drops the rest.
        lcdtRowVer.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
        For i = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(i)("InUses") = ""
        Next
        For i = 0 To lcdtList.Rows.Count - 1
            For j = 0 To ds.Tables(1).Rows.Count - 1
                If (lcdtList.Rows(i)("ktnid") = ds.Tables(1).Rows(j)("ktnid")) And (lcdtList.Rows(i)("mnPriceid") = ds.Tables(1).Rows(j)("mnPriceid")) Then
                    lcdtList.Rows(i)("InUses") = "P"
                    Exit For
                End If
            Next
        Next
        lcdtList.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Loads the branch's departments. A department is in use when its ktnid appears in any of four
    ''' other result sets: menu categories, stock item accounts, stock item categories, and the
    ''' distinct ktnid of menu items. nBchid differs from _nBchid when sluBch picks one branch.
    ''' </summary>
    Private Sub DispDetail_Kitchen(ByVal nBchid As Integer)
        Dim ds As New DataSet, dt As DataTable
        Dim strSQL As String
        Dim i, j, k As Integer
        strSQL = " Select * from TKitchen where bchid=" & nBchid & " Order by ktnIndex;" + vbCrLf
        strSQL &= " Select * from TMnCat where bchid=" & nBchid & " Order by ktnid;" + vbCrLf
        strSQL &= " Select * from TStoItmAcc where bchid=" & nBchid & " Order by ktnid;" + vbCrLf
        strSQL &= " Select * from TStoItmCat where bchid=" & nBchid & " Order by ktnid;" + vbCrLf
        strSQL &= " Select distinct ktnid from TMnItem where bchid=" & nBchid & " Order by ktnid;" + vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        ' Set before the merge so RowsAdded ignores the rows the bound grid adds for it, and
        ' cleared after AcceptChanges.
        _bdgLVLoading = True
        lcdtList.Clear()
        lcdtList.Merge(ds.Tables(0))

        For i = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(i)("InUses") = ""
        Next

        ' Tables 1 to 4 all have a ktnid column. Example: a department whose id appears only in
        ' the menu items set is still marked "P".
        For j = 1 To ds.Tables.Count - 1
            dt = ds.Tables(j)
            For k = 0 To lcdtList.Rows.Count - 1
                For i = 0 To dt.Rows.Count - 1
                    If lcdtList.Rows(k)("ktnid") = mdVal(dt.Rows(i)("ktnid")) Then
                        lcdtList.Rows(k)("InUses") = "P"
                        Exit For
                    End If
                Next
            Next
        Next

        For i = 0 To dgLV.RowCount - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            If dgLV.Rows(i).Cells("ktnid").Value Is DBNull.Value Then
                Continue For
            End If
            If (CInt(dgLV.Rows(i).Cells("ktnid").Value) > _nMaxKtn) Then
                _nMaxKtn = CInt(dgLV.Rows(i).Cells("ktnid").Value)
            End If
        Next
        lcdtList.AcceptChanges()
        _bdgLVLoading = False
    End Sub
    ''' <summary>
    ''' Loads the department's stock categories, joined with TMnStoImg for the image id and
    ''' thumbnail. The full-size image is not selected, so mnstoimgFS stays empty unless btEdit sets
    ''' it.
    ''' </summary>
    Private Sub DispDetail_StoItmCat()
        Dim ds As New DataSet, strSQL As String
        Dim i, j As Integer

        strSQL = " Select TStoItmCat.*, CAST(stoitmCatRowVer AS bigint) as stoitmCatRowVer64, mnstoimgid, mnstoimgTN from TStoItmCat left join TMnStoImg ON TStoItmCat.stoitmCatid=TMnStoImg.stoitmCatid " + _
                " where ktnid=" & _nKtnId & " and TStoItmCat.bchid=" & _nBchid & " Order by stoitmCatIndex;" + vbCrLf
        strSQL &= " Select distinct stoitmCatid from TStoItmAcc where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by stoitmCatid;" + vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        lcdtList.Clear()
        lcdtRowVer.Clear()
        lcdtList.Merge(ds.Tables(0))
        lcdtRowVer.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
        For i = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(i)("InUses") = ""
        Next
        For i = 0 To lcdtList.Rows.Count - 1
            For j = 0 To ds.Tables(1).Rows.Count - 1
                ' Account rows with no category are skipped before the comparison.
                If ds.Tables(1).Rows(j)("stoitmCatid") Is DBNull.Value Then
                    Continue For
                End If
                If lcdtList.Rows(i)("stoitmCatid") = ds.Tables(1).Rows(j)("stoitmCatid") Then
                    lcdtList.Rows(i)("InUses") = "P"
                    Exit For
                End If
            Next
        Next
        lcdtList.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Loads menu categories the same way as stock categories. A category is in use when TMapItmCat
    ''' has a row with its id.
    ''' </summary>
    Private Sub DispDetail_MnCat()
        Dim ds As New DataSet, strSQL As String
        Dim i, j As Integer

        strSQL = " Select TMnCat.*, CAST(mnCatRowVer AS bigint) as mnCatRowVer64, mnstoimgid, mnstoimgTN from TMnCat left join TMnStoImg ON TMnCat.mncatid=TMnStoImg.mncatid " + _
                " where ktnid=" & _nKtnId & " and TMnCat.bchid=" & _nBchid & " Order by mncatIndex; " + vbCrLf
        strSQL &= " Select * from TMapItmCat where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by ktnid; " + vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        lcdtList.Clear()
        lcdtRowVer.Clear()
        lcdtList.Merge(ds.Tables(0))
        ' Without MissingSchemaAction.Ignore, this merge adds every query column to lcdtRowVer.
        lcdtRowVer.Merge(ds.Tables(0))
        For i = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(i)("InUses") = ""
        Next
        For i = 0 To lcdtList.Rows.Count - 1
            For j = 0 To ds.Tables(1).Rows.Count - 1
                If lcdtList.Rows(i)("mncatid") = ds.Tables(1).Rows(j)("mncatid") Then
                    lcdtList.Rows(i)("InUses") = "P"
                    Exit For
                End If
            Next
        Next
        lcdtList.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Loads menu and stock categories of the department into one list and copies catnameName from
    ''' each TCatName row. A row with no mncatid is matched on stoitmCatid, and one with no
    ''' stoitmCatid on mncatid. Example: a TCatName row with stoitmCatid 4 fills the row of stock
    ''' category 4.
    ''' </summary>
    Private Sub DispDetail_CatName()
        Dim ds As New DataSet, dt As DataTable, strSQL As String
        Dim i, j As Integer

        strSQL = " Select * from TMnCat where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by mncatIndex;" + vbCrLf
        strSQL &= " Select * from TStoItmCat where ktnid=" & _nKtnId & " and bchid=" & _nBchid & " Order by stoitmCatid;" + vbCrLf
        strSQL &= " Select * from TCatName where ktnid=" & _nKtnId & " and bchid=" & _nBchid & ";" + vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        lcdtList.Clear()
        lcdtRowVer.Clear()
        lcdtList.Merge(ds.Tables(0))
        lcdtList.Merge(ds.Tables(1))
        dt = ds.Tables(2)
        For i = 0 To dt.Rows.Count - 1
            For j = 0 To lcdtList.Rows.Count - 1
                If IsDBNull(lcdtList.Rows(j)("mncatid")) Then
                    If lcdtList.Rows(j)("stoitmCatid") = dt.Rows(i)("stoitmCatid") Then
                        lcdtList.Rows(j)("catnameName") = dt.Rows(i)("catnameName")
                    End If
                ElseIf IsDBNull(lcdtList.Rows(j)("stoitmCatid")) Then
                    If lcdtList.Rows(j)("mncatid") = dt.Rows(i)("mncatid") Then
                        lcdtList.Rows(j)("catnameName") = dt.Rows(i)("catnameName")
                    End If
                End If
            Next
        Next
        lcdtList.AcceptChanges()
    End Sub

    Private Sub DispDetail_MnProp()
        Dim ds As New DataSet, strSQL As String
        Dim strWhere As String = ""
        Dim i As Integer
        Dim drr() As DataRow

        ' Head office sees only its own rows, and every other branch sees only its own rows.
        If mdConst.gnBchid = 9999 Then
            strWhere = " where bchid=" & mdConst.gnBchid
        Else
            strWhere = " where bchid=" & _nBchid
        End If
        strSQL = " Select *, CAST(mnpropRowVer AS bigint) as mnpropRowVer64  from TMnProp " + strWhere + " Order by mnpropIndex; " + vbCrLf
        ' The in-use set is read over every branch's mappings, with no bchid filter.
        strSQL &= " Select distinct mnpropid from TMapItmProp Order by mnpropid; " + vbCrLf
        lcdtList.Clear()
        lcdtRowVer.Clear()
        lcdtRowVer2.Clear()

        mdSQLFillData(strSQL, ds, Nothing)
        lcdtList.Merge(ds.Tables(0))
        lcdtRowVer.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
        ' Walks the grid rows but writes lcdtList.Rows(i), relying on the freshly bound, unsorted
        ' grid showing the table's rows in order. Each row gets an empty List(Of Integer) as its
        ' Tag.
        For i = 0 To dgLV.Rows.Count - 1
            If dgLV.Rows(i).IsNewRow Then
                Exit For
            End If
            dgLV.Rows(i).Tag = New List(Of Integer)
            drr = ds.Tables(1).Select("mnpropid=" & dgLV.Rows(i).Cells("mnpropid").Value)
            If drr.Length > 0 Then
                lcdtList.Rows(i)("InUses") = "P"
            Else
                lcdtList.Rows(i)("InUses") = ""
            End If
        Next
        lcdtList.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Opens the editor for the selected row, or for a new entry when the placeholder or a blank
    ''' new row is selected. On OK it writes the result into lcdtList: new rows are added, existing
    ''' ones updated in place.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        Dim drItm As DataRow
        If _DialogType = enumDialogType.TypeMnCat Then
            ' Category editors need a department, and none is chosen while _nKtnId is 0.
            If _nKtnId = 0 Then Return

            Dim dlgCatName As New dlgCatInfo
            Dim dgRow As DataGridViewRow

            dlgCatName.ckActive.Checked = True

            dlgCatName._nKtnid = _nKtnId
            dlgCatName._nBchid = _nBchid
            dlgCatName._bIsMnItem = True

            If dgLV.SelectedCells.Count = 0 Then
                Return
            End If

            ' The placeholder opens dlgCatInfo with _nCatid 0. After OK the new row takes the
            ' _nCatid the dialog then holds.
            If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                dlgCatName._nCatid = 0
            Else
                dgRow = New DataGridViewRow
                dgRow = dgLV.Rows(dgLV.SelectedCells(0).RowIndex)

                dlgCatName._nCatid = dgRow.Cells("mncatid").Value
                dlgCatName._idParent = dgRow.Cells("mncatParentid").Value

                dlgCatName.txtName.Text = dgRow.Cells("mncatName").Value
                dlgCatName.ckActive.Checked = CBool(dgRow.Cells("mncatActive").Value)

                If Not (dgRow.Cells("mnstoimgTN").Value Is DBNull.Value) Then
                    dlgCatName._imgTN = dgRow.Cells("mnstoimgTN").Value
                    dlgCatName.pbxImage.Image = clsCommon.ConvertByteArrayToImage(dgRow.Cells("mnstoimgTN").Value)
                End If

                ' A stored colour of 0 means none, so the button keeps its default colours.
                If (CInt(dgRow.Cells("mncatBackColor").Value) <> 0) Then
                    dlgCatName.btColor.BackColor = Color.FromArgb(dgRow.Cells("mncatBackColor").Value)
                    dlgCatName.btColor.ForeColor = Color.FromArgb(dgRow.Cells("mncatForeColor").Value)
                End If

            End If

            If dlgCatName.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' The selected row is tested again after the modal dialog, the same way as before
                ' it.
                If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                    drItm = lcdtList.NewRow
                    drItm("mncatid") = dlgCatName._nCatid
                    drItm("mncatParentid") = dlgCatName._idParent
                    drItm("mncatName") = dlgCatName.txtName.Text
                    drItm("mncatActive") = dlgCatName.ckActive.Checked
                    ' Colours left equal to this form's are stored as 0 and 0, meaning no colour.
                    ' Any other choice is stored as ARGB integers. Example: opaque red, Color.Red,
                    ' is stored as -65536.
                    If (dlgCatName.btColor.ForeColor = Me.ForeColor) AndAlso (dlgCatName.btColor.BackColor = Me.BackColor) Then
                        drItm("mncatBackColor") = 0
                        drItm("mncatForeColor") = 0
                    Else
                        drItm("mncatBackColor") = dlgCatName.btColor.BackColor.ToArgb
                        drItm("mncatForeColor") = dlgCatName.btColor.ForeColor.ToArgb
                    End If
                    ' A new row carries an image only when the dialog changed it and holds a
                    ' full-size image; mnstoimgid starts at 0.
                    If dlgCatName._bIsImgDirty AndAlso (Not dlgCatName._imgFS Is Nothing) Then
                        drItm("mnstoimgid") = 0
                        drItm("mnstoimgTN") = dlgCatName._imgTN
                        drItm("mnstoimgFS") = dlgCatName._imgFS
                        drItm("mnstoimgDelete") = False
                    End If
                    lcdtList.Rows.Add(drItm)
                    ' dlgCatInfo has saved the category: its row stands as a saved one, which Delete deletes.
                    drItm.AcceptChanges()
                Else
                    ' The row behind the grid row is edited directly, and the changes mark it
                    ' Modified.
                    drItm = DirectCast(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, System.Data.DataRowView).Row
                    drItm("mncatName") = dlgCatName.txtName.Text
                    drItm("mncatActive") = dlgCatName.ckActive.Checked
                    If (dlgCatName.btColor.ForeColor = Me.ForeColor) AndAlso (dlgCatName.btColor.BackColor = Me.BackColor) Then
                        drItm("mncatBackColor") = 0
                        drItm("mncatForeColor") = 0
                    Else
                        drItm("mncatBackColor") = dlgCatName.btColor.BackColor.ToArgb
                        drItm("mncatForeColor") = dlgCatName.btColor.ForeColor.ToArgb
                    End If
                    ' An image changed to nothing clears both image columns and sets
                    ' mnstoimgDelete.
                    If dlgCatName._bIsImgDirty Then
                        If dlgCatName._imgFS Is Nothing Then
                            drItm("mnstoimgTN") = DBNull.Value
                            drItm("mnstoimgFS") = DBNull.Value
                            drItm("mnstoimgDelete") = True
                        Else
                            drItm("mnstoimgTN") = dlgCatName._imgTN
                            drItm("mnstoimgFS") = dlgCatName._imgFS
                            drItm("mnstoimgDelete") = False
                        End If
                    End If
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            ' Stock categories follow the menu category flow, with a description, no parent (0)
            ' and _bIsMnItem False.
            If _nKtnId = 0 Then Return

            Dim dlgCatName As New dlgCatInfo
            Dim dgRow As DataGridViewRow

            dlgCatName.ckActive.Checked = True

            dlgCatName._nKtnid = _nKtnId
            dlgCatName._nBchid = _nBchid

            dlgCatName._bIsMnItem = False

            If dgLV.SelectedCells.Count = 0 Then
                Return
            End If

            If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                dlgCatName._nCatid = 0
            Else
                dgRow = New DataGridViewRow
                dgRow = dgLV.Rows(dgLV.SelectedCells(0).RowIndex)

                dlgCatName._nCatid = dgRow.Cells("stoitmCatid").Value
                dlgCatName._idParent = 0
                dlgCatName.txtName.Text = dgRow.Cells("stoitmCatName").Value
                dlgCatName.txtDesp.Text = dgRow.Cells("stoitmCatDesp").Value
                dlgCatName.ckActive.Checked = CBool(dgRow.Cells("stoitmCatActive").Value)
                If Not (dgRow.Cells("mnstoimgTN").Value Is DBNull.Value) Then
                    dlgCatName._imgTN = dgRow.Cells("mnstoimgTN").Value
                    dlgCatName.pbxImage.Image = clsCommon.ConvertByteArrayToImage(dgRow.Cells("mnstoimgTN").Value)
                End If

                If (CInt(dgRow.Cells("stoitmCatBackColor").Value) <> 0) Then
                    dlgCatName.btColor.BackColor = Color.FromArgb(dgRow.Cells("stoitmCatBackColor").Value)
                    dlgCatName.btColor.ForeColor = Color.FromArgb(dgRow.Cells("stoitmCatForeColor").Value)
                End If
            End If

            If dlgCatName.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                    drItm = lcdtList.NewRow
                    drItm("stoitmCatid") = dlgCatName._nCatid
                    drItm("stoitmCatName") = dlgCatName.txtName.Text
                    drItm("stoitmCatDesp") = dlgCatName.txtDesp.Text
                    drItm("stoitmCatActive") = dlgCatName.ckActive.Checked
                    If (dlgCatName.btColor.ForeColor = Me.ForeColor) AndAlso (dlgCatName.btColor.BackColor = Me.BackColor) Then
                        drItm("stoitmCatBackColor") = 0
                        drItm("stoitmCatForeColor") = 0
                    Else
                        drItm("stoitmCatBackColor") = dlgCatName.btColor.BackColor.ToArgb
                        drItm("stoitmCatForeColor") = dlgCatName.btColor.ForeColor.ToArgb
                    End If
                    If dlgCatName._bIsImgDirty AndAlso (Not dlgCatName._imgFS Is Nothing) Then
                        drItm("mnstoimgid") = 0
                        drItm("mnstoimgTN") = dlgCatName._imgTN
                        drItm("mnstoimgFS") = dlgCatName._imgFS
                        drItm("mnstoimgDelete") = False
                    End If
                    lcdtList.Rows.Add(drItm)
                    ' dlgCatInfo has saved the category: its row stands as a saved one, which Delete deletes.
                    drItm.AcceptChanges()
                Else
                    drItm = DirectCast(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, System.Data.DataRowView).Row
                    drItm("stoitmCatName") = dlgCatName.txtName.Text
                    drItm("stoitmCatDesp") = dlgCatName.txtDesp.Text
                    drItm("stoitmCatActive") = dlgCatName.ckActive.Checked
                    If (dlgCatName.btColor.ForeColor = Me.ForeColor) AndAlso (dlgCatName.btColor.BackColor = Me.BackColor) Then
                        drItm("stoitmCatBackColor") = 0
                        drItm("stoitmCatForeColor") = 0
                    Else
                        drItm("stoitmCatBackColor") = dlgCatName.btColor.BackColor.ToArgb
                        drItm("stoitmCatForeColor") = dlgCatName.btColor.ForeColor.ToArgb
                    End If
                    If dlgCatName._bIsImgDirty Then
                        If dlgCatName._imgFS Is Nothing Then
                            drItm("mnstoimgTN") = DBNull.Value
                            drItm("mnstoimgFS") = DBNull.Value
                            drItm("mnstoimgDelete") = True
                        Else
                            drItm("mnstoimgTN") = dlgCatName._imgTN
                            drItm("mnstoimgFS") = dlgCatName._imgFS
                            drItm("mnstoimgDelete") = False
                        End If
                    End If
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            ' Properties are edited in dlgMnPropAddNew with _bSave False, so the values only reach
            ' lcdtList and are written later by Save_MnProp.
            Dim dlgEvt As New dlgMnPropAddNew
            Dim dgRow As DataGridViewRow

            dlgEvt._bSave = False
            If dgLV.SelectedCells.Count = 0 Then
                Return
            End If

            If Not IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                dgRow = New DataGridViewRow
                dgRow = dgLV.Rows(dgLV.SelectedCells(0).RowIndex)
                dlgEvt.txtName.Text = dgRow.Cells("mnpropName").Value
                dlgEvt.txtDespKtn.Text = dgRow.Cells("mnpropDespKtn").Value
                dlgEvt.txtDespRcp.Text = dgRow.Cells("mnpropDespRcp").Value
                ' The price is shown with the grid's pattern. Example: 2.5 becomes "2.50".
                dlgEvt.txtPrice.Text = CDec(dgRow.Cells("mnpropPrice").Value).ToString("#,##0.00;-#,##0.00")
                dlgEvt._nPropType = dgRow.Cells("mnpropType").Value
                If (CInt(dgRow.Cells("mnpropBackColor").Value) <> 0) Then
                    dlgEvt.btColor.BackColor = Color.FromArgb(dgRow.Cells("mnpropBackColor").Value)
                    dlgEvt.btColor.ForeColor = Color.FromArgb(dgRow.Cells("mnpropForeColor").Value)
                End If
            End If

            If dlgEvt.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                _bLVDirty = True
                If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                    drItm = lcdtList.NewRow
                    drItm("mnpropName") = dlgEvt.txtName.Text.Trim
                    drItm("mnpropDespKtn") = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpropDespRcp") = dlgEvt.txtDespRcp.Text.Trim
                    drItm("mnpropPrice") = mdVal(dlgEvt.txtPrice.Text)
                    ' The type is the index chosen in the dialog's combo box, and the price goes
                    ' through mdVal.
                    drItm("mnpropType") = dlgEvt.cbType.SelectedIndex

                    If dlgEvt.btColor.ForeColor = Me.ForeColor AndAlso dlgEvt.btColor.BackColor = Me.BackColor Then
                        drItm("mnpropBackColor") = 0
                        drItm("mnpropForeColor") = 0
                    Else
                        drItm("mnpropBackColor") = dlgEvt.btColor.BackColor.ToArgb
                        drItm("mnpropForeColor") = dlgEvt.btColor.ForeColor.ToArgb
                    End If

                    ' The new row stays Added with no mnpropid, so IsLVDirty reports it and
                    ' Save_MnProp gives it an id from @id.
                    lcdtList.Rows.Add(drItm)
                Else
                    drItm = DirectCast(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, System.Data.DataRowView).Row
                    drItm("mnpropName") = dlgEvt.txtName.Text.Trim
                    drItm("mnpropDespKtn") = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpropDespRcp") = dlgEvt.txtDespRcp.Text.Trim
                    drItm("mnpropPrice") = mdVal(dlgEvt.txtPrice.Text)
                    drItm("mnpropType") = dlgEvt.cbType.SelectedIndex
                    If dlgEvt.btColor.ForeColor = Me.ForeColor AndAlso dlgEvt.btColor.BackColor = Me.BackColor Then
                        drItm("mnpropBackColor") = 0
                        drItm("mnpropForeColor") = 0
                    Else
                        drItm("mnpropBackColor") = dlgEvt.btColor.BackColor.ToArgb
                        drItm("mnpropForeColor") = dlgEvt.btColor.ForeColor.ToArgb
                    End If
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            ' Price levels are edited in dlgMnPriceEdit with _bSave False, so the values wait in
            ' lcdtList for Save_MnPrice.
            Dim dlgEvt As New dlgMnPriceEdit
            Dim dgRow As DataGridViewRow
            dlgEvt._bSave = False
            If dgLV.SelectedCells.Count = 0 Then
                Return
            End If

            If Not IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                dgRow = New DataGridViewRow
                dgRow = dgLV.Rows(dgLV.SelectedCells(0).RowIndex)
                dlgEvt.txtName.Text = dgRow.Cells("mnpriceName").Value
                dlgEvt.txtDespKtn.Text = dgRow.Cells("mnpriceDespKtn").Value
                dlgEvt.txtDespRcp.Text = dgRow.Cells("mnpriceDespRcp").Value
                ' Saved times are shown only when the FnbAutoSwitchPrice package is present and
                ' the row has a start time.
                If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbAutoSwitchPrice, False) Then
                    If Not (dgRow.Cells("mnPriceTimeFrom").Value Is DBNull.Value) Then
                        dlgEvt.ckTime.Checked = True
                        dlgEvt.dpTimeFrom.Value = dgRow.Cells("mnPriceTimeFrom").Value
                        dlgEvt.dpTimeTo.Value = dgRow.Cells("mnPriceTimeTo").Value
                    End If
                End If
            End If

            If dlgEvt.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                _bLVDirty = True
                If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                    drItm = lcdtList.NewRow
                    ' An unticked ckTime clears both times, which Save_MnPrice then stores as
                    ' null.
                    If dlgEvt.ckTime.Checked Then
                        drItm("mnPriceTimeFrom") = dlgEvt.dpTimeFrom.Value
                        drItm("mnPriceTimeTo") = dlgEvt.dpTimeTo.Value
                    Else
                        drItm("mnPriceTimeFrom") = DBNull.Value
                        drItm("mnPriceTimeTo") = DBNull.Value
                    End If
                    drItm("mnpriceName") = dlgEvt.txtName.Text.Trim
                    drItm("mnpriceDespKtn") = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpriceDespRcp") = dlgEvt.txtDespRcp.Text.Trim
                    lcdtList.Rows.Add(drItm)
                Else
                    drItm = DirectCast(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, System.Data.DataRowView).Row
                    If dlgEvt.ckTime.Checked Then
                        drItm("mnPriceTimeFrom") = dlgEvt.dpTimeFrom.Value
                        drItm("mnPriceTimeTo") = dlgEvt.dpTimeTo.Value
                    Else
                        drItm("mnPriceTimeFrom") = DBNull.Value
                        drItm("mnPriceTimeTo") = DBNull.Value
                    End If
                    drItm("mnPriceName") = dlgEvt.txtName.Text.Trim
                    drItm("mnpriceDespKtn") = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpriceDespRcp") = dlgEvt.txtDespRcp.Text.Trim
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeKitchen Then
            Dim dlgEvt As New dlgMnPriceEdit
            Dim dgRow As DataGridViewRow
            dlgEvt._bSave = False
            If dgLV.SelectedCells.Count = 0 Then
                Return
            End If

            If Not IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                dgRow = New DataGridViewRow
                dgRow = dgLV.Rows(dgLV.SelectedCells(0).RowIndex)
                dlgEvt.txtName.Text = dgRow.Cells("mnpriceName").Value
                dlgEvt.txtDespKtn.Text = dgRow.Cells("mnpriceDespKtn").Value
                dlgEvt.txtDespRcp.Text = dgRow.Cells("mnpriceDespRcp").Value
            End If

            If dlgEvt.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                _bLVDirty = True
                If IsNewRow(dgLV.SelectedCells(0).RowIndex) Then
                    drItm = lcdtList.NewRow
                    drItm("mnpriceName") = dlgEvt.txtName.Text.Trim
                    drItm("mnpriceDespKtn") = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpriceDespRcp") = dlgEvt.txtDespRcp.Text.Trim
                    lcdtList.Rows.Add(drItm)
                Else
                    drItm = DirectCast(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, System.Data.DataRowView).Row
                    drItm("mnpriceName").Value = dlgEvt.txtName.Text.Trim
                    drItm("mnpriceDespKtn").Value = dlgEvt.txtDespKtn.Text.Trim
                    drItm("mnpriceDespRcp").Value = dlgEvt.txtDespRcp.Text.Trim
                End If
            End If
        End If
        ' Called after every branch, whether or not the dialog was confirmed.
        clsLV.LVEndEdit(dgLV)
    End Sub

    ''' <summary>
    ''' Removes the selected row after guards and checks. Nothing happens with no rows, with only
    ''' the placeholder, on the placeholder, or with no selection. Rows in use are refused, except
    ''' departments on the fourth press.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgLV.Rows.Count = 0 Then
            Return
        End If

        If dgLV.Rows.Count = 1 AndAlso dgLV.Rows(0).IsNewRow Then
            Return
        End If

        If dgLV.SelectedCells.Count > 0 AndAlso dgLV.Rows(dgLV.SelectedCells(0).RowIndex).IsNewRow Then
            Return
        End If

        If dgLV.SelectedCells.Count = 0 Then
            Return
        End If

        ' dgLV_SelectionChanged resets _nDelCount, so the four presses must fall on one selection.
        ' The confirmation with DeleteKitchen is the only path here that removes a department in
        ' use.
        If _DialogType = enumDialogType.TypeKitchen Then
            _nDelCount += 1
            If _nDelCount = 4 Then
                If MsgBox(mdGetLangString("resLang", "AreYouSureToDelete", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Return
                End If
                ' When the script succeeds, execution falls through to RemoveAt, so the row also
                ' leaves the grid. As a Deleted row it is included again in the next Save_Kitchen.
                DeleteKitchen(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("ktnid").Value)
                If Not _bKtnDeleted Then
                    Return
                End If
            Else
                ' Presses before the fourth remove only a department whose InUses is empty or
                ' null.
                If Not (IsDBNull(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value) OrElse (dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "")) Then
                    MsgBox(mdGetLangString("resLang", "CannotDeleteItemInUse", ""), MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeMnCat Then
            ' The other lists refuse only rows whose InUses is set; a null InUses passes.
            If Not (IsDBNull(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value)) Then
                If Not (dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "") Then
                    MsgBox(mdGetLangString("resLang", "CannotDeleteItemInUse", ""), MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            If Not (IsDBNull(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value)) Then
                If Not (dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "") Then
                    MsgBox(mdGetLangString("resLang", "CannotDeleteItemInUse", ""), MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            If Not (IsDBNull(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value)) Then
                If Not (dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "") Then
                    MsgBox(mdGetLangString("resLang", "CannotDeleteItemInUse", ""), MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            If Not (IsDBNull(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value)) Then
                If Not (dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "") Then
                    MsgBox(mdGetLangString("resLang", "CannotDeleteItemInUse", ""), MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
        End If
        ' Removal goes through clsLV.LVEndEdit with the row's bound item. The category saves then
        ' find the removed rows as Deleted table rows.
        clsLV.LVEndEdit(dgLV, dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem)
    End Sub

    ''' <summary>
    ''' Runs the resource script that deletes a department, formatted with the ktnid as {0}, the
    ''' CannotDeleteOrderItemMustBeEmpty text as {1} and a branch id as {2}. Under 9999 the _HQ
    ''' script runs once per branch of _dtGrpEdit; otherwise the plain script runs for this branch.
    ''' _bKtnDeleted then tells btDel whether to remove the row.
    ''' </summary>
    Private Sub DeleteKitchen(ByVal ktnid As Integer)
        Dim dt As New DataTable, strSQL As String
        Dim i As Integer, m As Integer = -1

        mdWait(True)
        Dim Result As Object = Nothing
        If _nBchid = 9999 Then
            For i = 0 To _dtGrpEdit.Rows.Count - 1
                strSQL = String.Format(My.Resources.SQL_DeleteKitchen_HQ, ktnid, mdGetLangString(Me.Name, "CannotDeleteOrderItemMustBeEmpty", ""), _dtGrpEdit.Rows(i)("bchid"))
                ' Each branch runs as its own call. The loop stops at the first branch that fails.
                Result = mdSQLTransEndRet(strSQL)
                If Not (TypeOf Result Is Integer) Then Exit For
            Next
        Else
            strSQL = String.Format(My.Resources.SQL_DeleteKitchen, ktnid, mdGetLangString(Me.Name, "CannotDeleteOrderItemMustBeEmpty", ""), _nBchid)
            Result = mdSQLTransEndRet(strSQL)
        End If
        mdWait(False)
        ' Reflects the last call. After an early Exit For that is the failed branch's result, so a
        ' failure in any branch leaves it False.
        _bKtnDeleted = TypeOf Result Is Integer
        If TypeOf Result Is Integer Then
        Else
            MsgBox(Result, MsgBoxStyle.Exclamation)
            Return
        End If
    End Sub

    Private Sub dgLV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellContentClick
        ' Runs only for the department list, and only after Load.
        If _bInit = False Then Exit Sub
        If _DialogType <> dlgEditList.enumDialogType.TypeKitchen Then Exit Sub
        ' At most one department has ktnOpenItem set. The clicked row is toggled from its pending
        ' edit value and every other row that has it set is cleared; the rest are left alone, the
        ' grid's new-row placeholder included, which under Mono has no data row to take a value.
        If dgLV.Columns(e.ColumnIndex).Name = "ktnOpenItem" AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim row As DataGridViewRow
            ' Iterate through the GridRows
            For Each row In dgLV.Rows
                ' Unselect other rows
                If row.Index = e.RowIndex Then
                    row.Cells("ktnOpenItem").Value = Not System.Convert.ToBoolean(row.Cells("ktnOpenItem").EditedFormattedValue)
                ElseIf Object.Equals(row.Cells("ktnOpenItem").Value, True) Then
                    row.Cells("ktnOpenItem").Value = False
                End If
            Next row
        End If
    End Sub

    ''' <summary>
    ''' When a text cell is emptied, the previous value is put back into the editor and remembered
    ''' in _objOldValue for dgLV_CellEndEdit. A cell that was already empty stays empty, and a
    ''' department's printer may be cleared. Example: clearing "Bar" leaves "Bar".
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        Dim i As Integer

        ' Check-box cells host no editing control, so for them this handler ends here.
        If dgLV.EditingControl Is Nothing Then
            Exit Sub
        End If

        If TypeOf dgLV.EditingControl Is TextBox Then
            If dgLV.EditingControl.Text.Length = 0 Then
                If IsDBNull(dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgLV.EditingControl.Text = ""
                Else
                    If (_DialogType = enumDialogType.TypeKitchen) AndAlso (dgLV.Columns(e.ColumnIndex).Name = "ktnPrinter") Then
                    Else
                        dgLV.EditingControl.Text = dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        _objOldValue = dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                End If
            End If
        End If

        If _DialogType = enumDialogType.TypeKitchen Then
            ' A ticked open-item flag clears the flag on every other department, keeping at most
            ' one set.
            If dgLV.Columns(e.ColumnIndex).Name = "ktnOpenItem" AndAlso dgLV.Rows(e.RowIndex).Cells("ktnOpenItem").Value = True Then
                For i = 0 To dgLV.Rows.Count - 1
                    If i <> e.RowIndex AndAlso dgLV.Rows(i).Cells("ktnOpenItem").Value IsNot DBNull.Value Then
                        If dgLV.Rows(i).Cells("ktnOpenItem").Value = True Then
                            dgLV.Rows(i).Cells("ktnOpenItem").Value = False
                        End If
                    End If
                Next
            End If
        ElseIf _DialogType = enumDialogType.TypeMnCat Then
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            ' Property names are cut to 10 characters while editing. Example: "Extra Spicy Sauce"
            ' becomes "Extra Spic".
            If dgLV.Columns(e.ColumnIndex).Name = "mnpropName" Then
                If dgLV.EditingControl.Text.Length > 10 Then
                    dgLV.EditingControl.Text = dgLV.EditingControl.Text.Substring(0, 10)
                End If
            End If

        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
        End If
    End Sub

    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If _objOldValue IsNot Nothing Then dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = _objOldValue
        _objOldValue = Nothing
        ' A listed row is committed now: moving on from the last row into the new row (Enter), Mono's grid cancels its
        ' edit. A new row is left to clsLV.LVEndEdit, which goes on in the next new row.
        Dim drv As DataRowView = TryCast(dgLV.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If drv IsNot Nothing AndAlso Not drv.IsNew Then drv.EndEdit()
        ' Mono's grid takes a second new row only once its rows are put right (see clsLV.LVEndEdit).
        BeginInvoke(New MethodInvoker(Sub() clsLV.LVEndEdit(dgLV)))
    End Sub

    Private Sub dgLV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellValueChanged
    End Sub

    Private Sub cbKitchen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKitchen.SelectedIndexChanged
        If Not _bInit Then Return

        ' Edits to the current department are saved before _nKtnId changes, because the saves
        ' filter by it. On failure a message is shown, but the switch goes ahead and the unsaved
        ' edits are replaced by the reload. The grid's current cell (in these read-only lists, nothing typed) is left
        ' first: in the new row, Save's clsLV.LVEndEdit would go on in a next one, which Mono's grid, told that it is
        ' being edited, keeps from the list loaded, its placeholder too.
        dgLV.CurrentCell = Nothing
        If Save() = False Then
            MsgBox(mdGetLangString("resLang", "ItemUpdatedNeedRefresh", ""), MsgBoxStyle.Exclamation)
        End If

        ' _nKtnId follows the new selection only after the save. btEdit is shown for the category
        ' and price types.
        _nKtnId = _htKtn.Item(cbKitchen.SelectedItem)
        If _DialogType = enumDialogType.TypeMnCat Then
            btEdit.Visible = True
        ElseIf _DialogType = enumDialogType.TypeStoItmCat Then
            btEdit.Visible = True
        ElseIf _DialogType = enumDialogType.TypeMnProp Then
            btEdit.Visible = True
        ElseIf _DialogType = enumDialogType.TypeMnPrice Then
            btEdit.Visible = True
        Else
            btEdit.Visible = False
        End If
        DispDetail()
    End Sub

    ''' <summary>
    ''' Applies new-row defaults to the row above e.RowIndex, the row the placeholder has just
    ''' become when the grid adds a fresh placeholder below it. Menu category, department active and
    ''' open flags are set True when empty or False, and an empty open-item flag becomes False.
    ''' Example: with three rows and the placeholder at 3, typing there adds a placeholder at 4, and
    ''' row 3 gets the defaults.
    ''' </summary>
    Private Sub dgLV_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgLV.RowsAdded
        If _bdgLVLoading = True Then Exit Sub
        If dgLV.Columns.Contains("mncatActive") Then
            If e.RowIndex - 1 >= 0 Then
                If (dgLV.Rows(e.RowIndex - 1).Cells("mncatActive").Value Is DBNull.Value) OrElse _
                    (dgLV.Rows(e.RowIndex - 1).Cells("mncatActive").Value = False) Then
                    dgLV.Rows(e.RowIndex - 1).Cells("mncatActive").Value = True
                End If
            End If
        End If

        If dgLV.Columns.Contains("ktnActive") Then
            If e.RowIndex - 1 >= 0 Then
                If (dgLV.Rows(e.RowIndex - 1).Cells("ktnActive").Value Is DBNull.Value) OrElse _
                    (dgLV.Rows(e.RowIndex - 1).Cells("ktnActive").Value = False) Then
                    dgLV.Rows(e.RowIndex - 1).Cells("ktnActive").Value = True
                End If
            End If
        End If

        If dgLV.Columns.Contains("ktnOpen") Then
            If e.RowIndex - 1 >= 0 Then
                If (dgLV.Rows(e.RowIndex - 1).Cells("ktnOpen").Value Is DBNull.Value) OrElse _
                    (dgLV.Rows(e.RowIndex - 1).Cells("ktnOpen").Value = False) Then
                    dgLV.Rows(e.RowIndex - 1).Cells("ktnOpen").Value = True
                End If
            End If
        End If

        If dgLV.Columns.Contains("ktnOpenItem") AndAlso (e.RowIndex - 1 >= 0) AndAlso (dgLV.Rows(e.RowIndex - 1).Cells("ktnOpenItem").Value Is DBNull.Value) Then
            dgLV.Rows(e.RowIndex - 1).Cells("ktnOpenItem").Value = False
        End If

    End Sub

    Private Sub dgLV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgLV.CellBeginEdit
        ' Mono's grid raises no RowsAdded for the row the user begins typing into in the bound list
        ' (the rows it makes at a mere click stay blank, see clsLV.LVEndEdit): the defaults come here.
        Dim drv As DataRowView = TryCast(dgLV.Rows(e.RowIndex).DataBoundItem, DataRowView)
        ' The index is passed plus one, so the handler's e.RowIndex - 1 lands on this row.
        If drv IsNot Nothing AndAlso clsLV.LVIsBlankNewRow(drv) Then dgLV_RowsAdded(sender, New DataGridViewRowsAddedEventArgs(e.RowIndex + 1, 1))
        ' The list's row begun by clsLV.LVEndEdit as the grid's last is committed once typed into, as dgLV_UserAddedRow does.
        If drv IsNot Nothing AndAlso drv.IsNew AndAlso e.RowIndex = dgLV.NewRowIndex Then drv.EndEdit()
    End Sub

    ''' <summary>
    ''' Mono's grid, entering its placeholder from a row above the list's last one (as on a fresh open), leaves
    ''' the list's new row, still pending, as its own last row, which it and clsLV.LVEndEdit then take for the
    ''' placeholder: ending an edit there (Enter, Close), the grid enters a placeholder anew, which cancels the
    ''' row with the name typed and leaves the current cell on a removed row ("Index was out of range", then at
    ''' every click and Close). The row is committed at once, as the grid itself does when the placeholder is
    ''' entered from the last row: a row then stands under it, and clsLV.LVEndEdit drops it if left blank.
    ''' </summary>
    Private Sub dgLV_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgLV.UserAddedRow
        If e.Row.DataBoundItem IsNot Nothing Then CType(dgLV.BindingContext(dgLV.DataSource), CurrencyManager).EndCurrentEdit()
    End Sub

    ''' <summary>
    ''' A click or a key that moves the current cell while the list holds a pending new row with nothing typed in it
    ''' (begun by clsLV.LVEndEdit as the grid's new row, or by Mono's grid at a click into an empty list, above its
    ''' placeholder) makes Mono's grid cancel that row on the way and leave its current cell on a row it removed
    ''' ("Index was out of range", then at every click and Close): the row is committed first, as typing into it
    ''' does (dgLV_CellBeginEdit); clsLV.LVEndEdit drops it if left blank.
    ''' </summary>
    Private Sub dgLV_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.MouseDown, dgLV.PreviewKeyDown
        clsLV.LVEndNewRow(dgLV)
    End Sub

    ''' <summary>
    ''' Draws a 1-pixel red frame around the current row after the row is painted.
    ''' </summary>
    Private Sub dgLV_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgLV.RowPostPaint
        If dgLV.CurrentCellAddress.Y = e.RowIndex Then
            ' The width is the visible columns' total width less the horizontal scroll, plus one.
            ' Example: columns 300 wide scrolled by 40 give 261. The height is cut by 2 to stay
            ' inside the row.
            Dim myRectangle As New Rectangle(1, e.RowBounds.Top, _
                dgLV.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - dgLV.HorizontalScrollingOffset + 1, e.RowBounds.Height)

            Dim myPen As New Pen(System.Drawing.Brushes.Red, 1)
            myRectangle.Height -= 2
            e.Graphics.DrawRectangle(myPen, myRectangle)
            myPen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Resets the delete counter and sets which buttons are enabled. It also mirrors a stock
    ''' category's colours on btColor and invalidates the grid so the current-row frame moves.
    ''' </summary>
    Private Sub dgLV_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgLV.SelectionChanged
        _nDelCount = 0

        btDel.Enabled = True
        btUp.Enabled = True
        btDn.Enabled = True
        If dgLV.Rows.Count = 0 Then
            btDel.Enabled = False
            btUp.Enabled = False
            btDn.Enabled = False
        Else
            ' The placeholder, like an empty grid, disables delete and reorder.
            If dgLV.SelectedCells.Count > 0 AndAlso dgLV.Rows(dgLV.SelectedCells(0).RowIndex).IsNewRow Then
                btDel.Enabled = False
                btUp.Enabled = False
                btDn.Enabled = False
            Else
                ' For departments under 9999, delete and reorder work only in the (All) view; a
                ' single branch's view edits flags only.
                If (_DialogType = enumDialogType.TypeKitchen) AndAlso (mdConst.gnBchid = 9999) Then
                    If sluBch.EditValue <> -1 Then
                        btDel.Enabled = False
                        btUp.Enabled = False
                        btDn.Enabled = False
                    End If
                End If
            End If
        End If

        ' In the DepositSelectItem module, the colour button shows the current stock category's
        ' colours, or this form's colours when the stored value is 0.
        If (mdConst.gModuleType And mdConst.enumModuleType.DepositSelectItem) Then
            If _DialogType = enumDialogType.TypeStoItmCat Then
                If dgLV.Rows.Count = 0 Then Return
                If (mdVal(dgLV.CurrentRow.Cells("stoitmCatBackColor").Value) = 0) Then
                    btColor.ForeColor = Me.ForeColor
                    btColor.BackColor = Me.BackColor
                Else
                    btColor.BackColor = Color.FromArgb(CInt(dgLV.CurrentRow.Cells("stoitmCatBackColor").Value))
                    btColor.ForeColor = Color.FromArgb(CInt(dgLV.CurrentRow.Cells("stoitmCatForeColor").Value))
                End If
            End If
        End If
        dgLV.Invalidate()
    End Sub

    ''' <summary>
    ''' Shared by both buttons. Swaps the selected row with the one above or below in lcdtList
    ''' through clsCommon.RowExchange, and moves the selection and current cell with it, keeping the
    ''' column. Nothing happens with fewer than two rows, or when moving the first row up or the
    ''' last row down. _bDirty records the reorder for Save_MnProp; the other saves take the new
    ''' order from grid positions.
    ''' </summary>
    Private Sub btUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUp.Click, btDn.Click
        Dim i As Integer

        If lcdtList.Rows.Count < 2 Then
            Return
        End If

        i = dgLV.SelectedCells(0).RowIndex
        If sender.Equals(btUp) Then
            If i < 1 Then
                Return
            End If
            clsCommon.RowExchange(lcdtList, i, i - 1, False)
            dgLV.Rows(i - 1).Selected = True
            dgLV.CurrentCell = dgLV.Rows(i - 1).Cells(dgLV.CurrentCell.ColumnIndex)
        Else
            If i >= lcdtList.Rows.Count - 1 Then
                Return
            End If
            clsCommon.RowExchange(lcdtList, i, i + 1, False)
            dgLV.Rows(i + 1).Selected = True
            dgLV.CurrentCell = dgLV.Rows(i + 1).Cells(dgLV.CurrentCell.ColumnIndex)
        End If

        dgLV.Invalidate()
        _bDirty = True
    End Sub

    ''' <summary>
    ''' Applies a chosen colour pair to btColor and to the current stock category row. When no
    ''' button is chosen in dlgColor, both colours are stored as 0.
    ''' </summary>
    Private Sub btColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColor.Click
        Dim dlgColorGrd As New dlgColor

        If dlgColorGrd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If dlgColorGrd._btActive Is Nothing Then
                btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
                dgLV.CurrentRow.Cells("stoitmCatBackColor").Value = 0
                dgLV.CurrentRow.Cells("stoitmCatForeColor").Value = 0
            Else
                btColor.ForeColor = dlgColorGrd._btActive.ForeColor
                btColor.BackColor = dlgColorGrd._btActive.BackColor
                dgLV.CurrentRow.Cells("stoitmCatBackColor").Value = dlgColorGrd._btActive.BackColor.ToArgb
                dgLV.CurrentRow.Cells("stoitmCatForeColor").Value = dlgColorGrd._btActive.ForeColor.ToArgb
            End If
        End If
    End Sub
    ''' <summary>
    ''' The branch shown before a sluBch change, taken from the old value, so pending edits are
    ''' saved against the branch whose rows the grid still holds.
    ''' </summary>
    Dim _nPrevBchid As Integer = 0
    Private Sub sluBch_EditValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles sluBch.EditValueChanging
        _nPrevBchid = e.OldValue
    End Sub
    ''' <summary>
    ''' Acts for the department list under 9999 only: it saves the previous branch's edits, then
    ''' reloads for the new choice. On failure it stops before the reload, so the edited rows stay
    ''' in the grid.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluBch.EditValueChanged
        If _bInit = False Then Exit Sub
        If (_DialogType = enumDialogType.TypeKitchen) Then
            If mdConst.gnBchid <> 9999 Then Exit Sub
            If Me.sluBch.EditValue Is Nothing Then Exit Sub
            If Save_Kitchen(_nPrevBchid) = False Then
                Exit Sub
            End If
            ' (All) makes names editable and flags read-only and loads the rows of _nBchid. A
            ' single branch does the reverse and loads that branch's rows.
            If Me.sluBch.EditValue = -1 Then
                SetKitchenListReadOnly(False)
                DispDetail_Kitchen(_nBchid)
            Else
                SetKitchenListReadOnly(True)
                DispDetail_Kitchen(Me.sluBch.EditValue)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches the department grid between two views. The (All) view (bKtnNameReadOnly False)
    ''' hides the printer, makes names editable and the other visible columns read-only, and allows
    ''' adding rows. The single-branch view (True) shows the printer, locks names, makes the other
    ''' visible columns editable, and allows no adding. The printer's visibility is set first
    ''' because the loop skips hidden columns. Users without LevelCanEditKitchen then get name,
    ''' printer, mobile and active locked and no adding.
    ''' </summary>
    Private Sub SetKitchenListReadOnly(ByVal bKtnNameReadOnly As Boolean)
        Dim i As Integer
        dgLV.Columns("ktnPrinter").Visible = bKtnNameReadOnly
        For i = 0 To dgLV.ColumnCount - 1
            If dgLV.Columns(i).Visible = False Then Continue For
            If dgLV.Columns(i).Name = "ktnName" Then
                dgLV.Columns(i).ReadOnly = bKtnNameReadOnly

            Else
                dgLV.Columns(i).ReadOnly = Not (bKtnNameReadOnly)
            End If
        Next
        dgLV.AllowUserToAddRows = Not (bKtnNameReadOnly)
        If (glUsrLevel And mdConst.enumUsrLevel.LevelCanEditKitchen) = 0 Then
            dgLV.Columns("ktnName").ReadOnly = True
            dgLV.Columns("ktnPrinter").ReadOnly = True
            dgLV.Columns("ktnMobile").ReadOnly = True
            dgLV.Columns("ktnActive").ReadOnly = True
            dgLV.AllowUserToAddRows = False
        End If
    End Sub

End Class
