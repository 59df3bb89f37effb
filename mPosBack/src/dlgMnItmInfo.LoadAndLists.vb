' Loads and lays out the menu item information dialog: on form load it reads settings, locks down
' editing for some branch ids, fills the group-edit list and the price-group and SST lookups, then
' builds the category, price, property and stock-mapping tables and binds three of them to grids
' before DispDetail runs. The order matters: each InitListItem_* adds the table columns before
' binding its grid, so the grid can generate columns that are then looked up by name. Defaults for
' a new item and copy handling are applied after DispDetail, so they take precedence over what it
' sets. Visibility rules depend on the key code, the startup type, the user level and several
' global flags.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Drawing2D

Partial Public Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub dlgMnItmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szCmd As String
        Dim ds As DataSet

        mdChgCulture(Me, GetType(dlgMnItmInfo))
        Me.Text = mdGetLangString(Me.Name, "Title", "Menu Item Information")
        Me.cbTypeCommissionPercent.SelectedIndex = 0

        ds = New DataSet
        ' Reads one TCommon setting row. When no row comes back, _bCanUseNewLineInItemName keeps
        ' its current value; otherwise CBool turns any nonzero comInt32 into True.
        szCmd = " SELECT * FROM TCommon WHERE comid=" & 195
        mdSQLFillData(szCmd, ds, Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            _bCanUseNewLineInItemName = CBool(ds.Tables(0).Rows(0).Item("comInt32"))
        End If

        ' Any branch id other than 9999 or 0 opens the dialog in a restricted mode: the save
        ' buttons are hidden and the add, stock and copy buttons are disabled.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            Me.OK_Button.Visible = False
            Me.btSaveAndNew.Visible = False
            Me.btAddItmPrice.Enabled = False
            Me.btAddItmProp.Enabled = False
            Me.btAddMnCat.Enabled = False
            Me.btStock.Enabled = False
            Me.btCopyItmProp.Enabled = False
        End If

        If _szGrpEditName = "" Then
            _nRefBchid = gnBchid
        Else
            ' get additional information
            szCmd = " Select bchinfoid as bchid,bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid desc; "
            szCmd += " Select distinct bchinfoGroupEditName from TBchInfo order by bchinfoGroupEditName; "
            ds = New DataSet()
            mdSQLFillData(szCmd, ds, Nothing)
            _dtGrpEdit = ds.Tables(0).Copy()
            ' The first row whose group name matches _szGrpEditName supplies _nRefBchid. Because
            ' of the descending order, that is the row with the highest bchinfoid.
            Dim drGrpEdit() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" + mdSQLMkStr(_szGrpEditName) + "'")
            _nRefBchid = CType(drGrpEdit(0)("bchid"), Integer)

            Dim i As Integer
            Dim szGrpName As String
            ' "HQ" is added first and checked. The second loop skips it, so it appears only once
            ' and stays at the top, whatever its position in the sorted result.
            For i = 0 To ds.Tables(1).Rows.Count - 1
                szGrpName = CType(ds.Tables(1)(i)("bchinfoGroupEditName"), String)
                If szGrpName = "HQ" Then
                    Me.lstGrpEdit.Items.Add(szGrpName, CheckState.Checked, False)
                    Exit For
                End If
            Next
            ' Every other group is added in name order, checked only when it equals the group
            ' being edited.
            For i = 0 To ds.Tables(1).Rows.Count - 1
                szGrpName = CType(ds.Tables(1)(i)("bchinfoGroupEditName"), String)
                If szGrpName = "HQ" Then
                    Continue For
                Else
                    If szGrpName = _szGrpEditName Then
                        Me.lstGrpEdit.Items.Add(szGrpName, True)
                    Else
                        Me.lstGrpEdit.Items.Add(szGrpName, False)
                    End If
                End If
            Next
        End If

        ' The price-group lookup is shown only for one specific key code; for any other key code
        ' its label and editor are hidden.
        If clsKeyCode.GetKeyCode() = "K3yHt6" Then
            Dim szPriceGrpCmd As String = " Select mnpricegrpid, mnpricegrpName from TMnPriceGrp order by mnpricegrpName; "
            Dim dtPriceGrp As DataTable = New DataTable
            mdSQLFillData(szPriceGrpCmd, dtPriceGrp, Nothing)
            ' A "NON" row with id 0 is inserted at index 0, so setting EditValue to 0 below
            ' selects "no price group" for an item that has none.
            Dim drRow As DataRow = dtPriceGrp.NewRow
            drRow.Item("mnpricegrpid") = 0
            drRow.Item("mnpricegrpName") = "NON"
            dtPriceGrp.Rows.InsertAt(drRow, 0)
            Me.cbPriceGrp.Properties.DataSource = dtPriceGrp.DefaultView
            Me.cbPriceGrp.Properties.ValueMember = "mnpricegrpid"
            Me.cbPriceGrp.Properties.DisplayMember = "mnpricegrpName"
            Me.cbPriceGrp.Properties.ShowHeader = False
            Me.cbPriceGrp.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            Dim pbrnCol As DevExpress.XtraEditors.Controls.LookUpColumnInfoCollection = Me.cbPriceGrp.Properties.Columns
            pbrnCol.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("mnpricegrpName", "Name"))
            Me.cbPriceGrp.EditValue = 0
        Else
            lbPriceGrp.Visible = False
            cbPriceGrp.Visible = False
        End If

        If gbUseSST = True Then
            ' Only active SST accounts are offered. The lookup shows a header with description and
            ' percent columns, while the stored value is sstaccid.
            szCmd = " SELECT sstaccid, sstaccDesp, sstaccPercent FROM TSSTAcc WHERE sstaccActive=1 "
            Dim dtSST As DataTable = New DataTable()

            mdSQLFillData(szCmd, dtSST, Nothing)
            Me.cbSSTCode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            Me.cbSSTCode.Properties.DataSource = dtSST.DefaultView
            Me.cbSSTCode.Properties.ValueMember = "sstaccid"
            Me.cbSSTCode.Properties.DisplayMember = "sstaccDesp"
            Me.cbSSTCode.Properties.ShowHeader = True
            Dim pbrnCol As DevExpress.XtraEditors.Controls.LookUpColumnInfoCollection = Me.cbSSTCode.Properties.Columns
            pbrnCol.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("sstaccDesp", "Desp"))
            pbrnCol.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("sstaccPercent", "Percent"))
            Me.lbSstCode.Visible = True
            Me.cbSSTCode.Visible = True
        Else
            Me.lbSstCode.Visible = False
            Me.cbSSTCode.Visible = False
        End If

        ' The order of these items sets the index meaning: 0 is Multiple Price, 1 is Use Rate and
        ' 2 is Custom Price.
        cbPriceType.Items.Add("Multiple Price")
        cbPriceType.Items.Add("Use Rate")
        cbPriceType.Items.Add("Custom Price")

        cbPriceType.SelectedIndex = 0
        ' The handler is called directly so the controls for index 0 are set up without waiting
        ' for a user change.
        cbPriceType_SelectedIndexChanged(Nothing, Nothing)

        ' Grid styling comes first, then the table columns and bindings; DispDetail runs last,
        ' when every table already has its columns.
        InitListStyle(dgLVMnCat)
        InitListStyle(dgLVItmProp)
        InitListStyle(dgLVItmPrice)
        InitListItem_MnCat()
        InitListItem_MnPrice()
        InitListItem_MnProp()
        InitListItem_MnItem()
        DispDetail()
        ' An id of 0 means a new item, so default values are filled in after DispDetail instead of
        ' loaded ones.
        If Me._nId = 0 Then
            Me.ckActive.Checked = True
            Me.txtCommission.Text = "0"
            Me.cbTypeCommissionPercent.SelectedIndex = 0
            Me.txtPointPrice.Text = "100"
            Me.cbTypePointPricePercent.SelectedIndex = 0
            ' The default point amount uses the format "##0.####": 12.5 shows as "12.5" and 10 as
            ' "10". A default type of "%" selects index 0, and any other value selects index 1.
            txtPointPrice.Text = Format(_decDefaultPointAmt, "##0.####")
            If _szDefaultPointType = "%" Then
                cbTypePointPricePercent.SelectedIndex = 0
            Else
                cbTypePointPricePercent.SelectedIndex = 1
            End If
            cbSSTCode.EditValue = 3
            ckGovTax.Checked = True
            ckSvcChg.Checked = True
            btWebInfo.Visible = False
        ElseIf gszEOderMchtCode = "" OrElse gnBchid = 9999 Then
            btWebInfo.Visible = False
        End If
        DoVisibleItem()

        ' The style field stays visible only for two specific key codes; for every other key code
        ' it is hidden.
        If clsKeyCode.GetKeyCode() = "Zz99Aa11" Or clsKeyCode.GetKeyCode() = "ChkE46" Then

        Else

            lbStyle.Visible = False
            txtStyle.Visible = False
        End If

        ' A new copy keeps the loaded details but resets _nId to 0 and marks the property,
        ' category, price and store lists as dirty, so the whole copied content counts as changed.
        If _bNewCopy Then
            _DirtyProp = True
            _DirtyCat = True
            _DirtyPrice = True
            _DirtyStore = True
            _nId = 0
            btWebInfo.Visible = False
        End If

        lbDuration.Visible = False
        txtDuration.Visible = False

        If gStartUpType = enumStartUpType.POS_MSSG Then
            lbDuration.Visible = True
            txtDuration.Visible = True
        End If

        ' The group-edit panel is shown only for a new item, and only when multi-group edit is
        ' enabled; an existing item never shows it.
        If _nId = 0 Then
            SplitContainer1.Panel1Collapsed = Not (gbHasMultiGroupEdit)
        Else
            SplitContainer1.Panel1Collapsed = True
        End If

        ' When the panel is collapsed, the container and the form both shrink by 45 pixels, which
        ' removes the empty space it would leave.
        If SplitContainer1.Panel1Collapsed Then
            SplitContainer1.Height -= 45
            Me.Height -= 45
        End If

        ' After a fixed cutoff date the government tax checkbox is hidden, although new items
        ' still get it checked above.
        If Today > New Date(2018, 6, 1) Then
            ckGovTax.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the visibility rules for the stock and split-kitchen-print controls. It runs after
    ''' the branch restrictions in Load.
    ''' </summary>
    Private Sub DoVisibleItem()
        If gbUseStock = False Then
            btStock.Visible = False
        End If

        If clsKeyCode.GetKeyCode() = "jAfD6T" Then
            ckSplitKtnPnt.Visible = False
        End If

        ' The user level is tested as a bit mask. The stock button is enabled when the
        ' LevelCanEditMenuItemDeductFromStock bit is set and disabled otherwise.
        If glUsrLevel And enumUsrLevel.LevelCanEditMenuItemDeductFromStock Then
            btStock.Enabled = True
        Else
            btStock.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared grid setup: rows and columns never auto-size or wrap, and selection is a single cell.
    ''' Editing starts on a keystroke or F2, and users may delete rows but not add them through the
    ''' grid.
    ''' </summary>
    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Defines the columns of the menu-item to stock-item mapping table and its Int64 row-version
    ''' table. No grid is bound here.
    ''' </summary>
    Private Sub InitListItem_MnItem()
        _dtMapMnItmStoItm.Columns.Add("mncatid", Type.GetType("System.Int32"))
        _dtMapMnItmStoItm.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtMapMnItmStoItm.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtMapMnItmStoItm.Columns.Add("mapMnItmStoItmQty", Type.GetType("System.Decimal"))
        _dtMapMnItmStoItm.Columns.Add("unitName", Type.GetType("System.String"))
        _dtMapMnItmStoItm.Columns.Add("mapMnItmStoItmMemo", Type.GetType("System.String"))
        _dtMapMnItmStoItm.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtMapMnItmStoItm.Columns.Add("stoitmid", Type.GetType("System.Int32"))

        _dtMapMnItmStoItmRowVer.Columns.Add("mapMnItmStoItmRowVer64", Type.GetType("System.Int64"))
    End Sub

    Private Sub InitListItem_MnCat()
        Dim dvMnCatRowVer As DataView

        ' The view is created before the columns are added. It follows its table's schema, so the
        ' columns added next still appear in the bound grid.
        dvMnCatRowVer = New DataView(_dtItmCat)
        ' add extra column
        _dtItmCat.Columns.Add("mncatid", Type.GetType("System.Int32"))
        _dtItmCat.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
        _dtItmCat.Columns.Add("ktnid", Type.GetType("System.Int32"))

        ' Each row-version table gets a single Int64 column. The row version of each category
        ' mapping and of each category is held apart from the displayed data.
        _dtMapItmCatRowVer.Columns.Add("mapItmCatRowVer64", Type.GetType("System.Int64"))
        _dtMnCatRowVer.Columns.Add("mnCatRowVer64", Type.GetType("System.Int64"))

        dvMnCatRowVer.AllowNew = True
        ' With AutoGenerateColumns still at its default when DataSource is set, the grid creates a
        ' column for each table column. Turning it off afterwards keeps those columns, so the name
        ' lookups below find them.
        dgLVMnCat.DataSource = dvMnCatRowVer
        dgLVMnCat.AutoGenerateColumns = False
        dgLVMnCat.Columns("mncatid").Visible = False
        dgLVMnCat.Columns("ktnid").Visible = False
        dgLVMnCat.Columns("mncatHierachyName").ReadOnly = True
        ' The hierarchy name is read-only and cannot be sorted; the id columns are hidden but stay
        ' in each row.
        dgLVMnCat.Columns("mncatHierachyName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLVMnCat.Columns("mncatHierachyName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLVMnCat.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Binds the price grid. Hidden columns carry the price type, rate, base, unit and category
    ''' name for each row, while the default flag, name, price and commission are shown.
    ''' </summary>
    Private Sub InitListItem_MnPrice()
        Dim dvMnPriceRowVer As DataView

        dvMnPriceRowVer = New DataView(_dtItmPrice)
        'add extra column
        _dtItmPrice.Columns.Add("mapItmPriceDefault", Type.GetType("System.Boolean"))
        _dtItmPrice.Columns.Add("mapItmPriceCatName", Type.GetType("System.String"))
        _dtItmPrice.Columns.Add("mnPriceid", Type.GetType("System.Int32"))
        _dtItmPrice.Columns.Add("mnPriceName", Type.GetType("System.String"))
        _dtItmPrice.Columns.Add("mapItmPriceCommission", Type.GetType("System.Decimal"))
        _dtItmPrice.Columns.Add("mapItmPriceTypeCommissionPercent", Type.GetType("System.Boolean"))
        _dtItmPrice.Columns.Add("mapItmPricePrice", Type.GetType("System.Decimal"))
        _dtItmPrice.Columns.Add("mapItmPriceType", Type.GetType("System.Int64"))
        _dtItmPrice.Columns.Add("mapItmPriceRate", Type.GetType("System.Decimal"))
        _dtItmPrice.Columns.Add("mapItmPriceBase", Type.GetType("System.Decimal"))
        _dtItmPrice.Columns.Add("mapItmPriceUnit", Type.GetType("System.String"))

        _dtMapItmPriceRowVer.Columns.Add("mapItmPriceRowVer64", Type.GetType("System.Int64"))
        _dtMnPriceRowVer.Columns.Add("mnPriceRowVer64", Type.GetType("System.Int64"))

        dvMnPriceRowVer.AllowNew = True
        dgLVItmPrice.DataSource = dvMnPriceRowVer
        dgLVItmPrice.AutoGenerateColumns = False
        dgLVItmPrice.Columns("mapItmPriceTypeCommissionPercent").Visible = False
        dgLVItmPrice.Columns("mnPriceid").Visible = False
        dgLVItmPrice.Columns("mapItmPriceCatName").Visible = False
        dgLVItmPrice.Columns("mapItmPriceType").Visible = False
        dgLVItmPrice.Columns("mapItmPriceRate").Visible = False
        dgLVItmPrice.Columns("mapItmPriceBase").Visible = False
        dgLVItmPrice.Columns("mapItmPriceUnit").Visible = False
        ' price
        dgLVItmPrice.Columns("mapItmPriceDefault").HeaderText = mdGetLangString(Me.Name, "Default", "")
        dgLVItmPrice.Columns("mapItmPriceDefault").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLVItmPrice.Columns("mapItmPriceDefault").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVItmPrice.Columns("mapItmPriceDefault").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVItmPrice.Columns("mapItmPriceCatName").HeaderText = mdGetLangString(Me.Name, "CategoryDefault", "")
        dgLVItmPrice.Columns("mnPriceName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLVItmPrice.Columns("mnPriceName").ReadOnly = True
        dgLVItmPrice.Columns("mapItmPricePrice").HeaderText = mdGetLangString(Me.Name, "Price", "")
        dgLVItmPrice.Columns("mapItmPricePrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The format "#,##0.00;-#,##0.00" shows 1234.5 as "1,234.50" and -3 as "-3.00".
        dgLVItmPrice.Columns("mapItmPricePrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVItmPrice.Columns("mapItmPricePrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLVItmPrice.Columns("mapItmPriceCommission").HeaderText = mdGetLangString(Me.Name, "Commission", "Commission")
        dgLVItmPrice.Columns("mapItmPriceCommission").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVItmPrice.Columns("mapItmPriceCommission").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVItmPrice.Columns("mapItmPriceCommission").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVItmPrice.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Binds the property grid to a view over _dtItmProp in the same way as the category grid:
    ''' mnpropid is hidden and the name is read-only.
    ''' </summary>
    Private Sub InitListItem_MnProp()
        Dim dvMnPropRowVer As DataView

        dvMnPropRowVer = New DataView(_dtItmProp)
        ' add extra column
        _dtItmProp.Columns.Add("mnpropid", Type.GetType("System.Int32"))
        _dtItmProp.Columns.Add("mnpropName", Type.GetType("System.String"))

        ' Two Int64 row-version tables, one for the property mappings and one for the properties,
        ' are set up alongside the grid's table.
        _dtMapItmPropRowVer.Columns.Add("mapitmpropRowVer64", Type.GetType("System.Int64"))
        _dtMnPropRowVer.Columns.Add("mnpropRowVer64", Type.GetType("System.Int64"))

        dvMnPropRowVer.AllowNew = True
        dgLVItmProp.DataSource = dvMnPropRowVer
        dgLVItmProp.AutoGenerateColumns = False
        dgLVItmProp.Columns("mnpropid").Visible = False
        dgLVItmProp.Columns("mnpropName").ReadOnly = True
        dgLVItmProp.Columns("mnpropName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLVItmProp.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

End Class
