' Lists the stock items of the current branch and lets the user add, edit and delete items and
' categories and set commissions for many items at once. Load sets up the view and search choices,
' builds the grid columns over _dtStoItm and then fills the kitchen and category tree through
' LoadTree. After that, selecting a tree node, closing an item dialog with OK, or running a search
' refills _dtStoItm, which the grid shows through a DataView. When gnBchid is 9999, the edit group
' chosen in sluBch is looked up in _dtGrpEdit, which adds a bchid filter to queries and repeats
' writes for each branch row. Category nodes keep their row index into _dtCat, so the tree and
' _dtCat must always be rebuilt together.
Imports DevExpress.XtraEditors.Controls
Public Class frmStoItmList
    ''' <summary>
    ''' Rows shown in the grid. InitListItem defines its columns, and DispDetail and btSearch_Click
    ''' fill it. The column names here must match both the query results and the names that
    ''' dgLV.Columns(...) looks up.
    ''' </summary>
    Private _dtStoItm As New DataTable
    ''' <summary>
    ''' Category rows from the last LoadTree, in the order the query returned them. Each category
    ''' node stores its index into this table, so an index is only valid together with the tree
    ''' built in the same call.
    ''' </summary>
    Private _dtCat As New DataTable
    ''' <summary>
    ''' Stays False until Load has finished, so that setting sluBch.EditValue during load does not
    ''' start a search through sluBch_EditValueChanged.
    ''' </summary>
    Private _bInit As Boolean = False
    ''' <summary>
    ''' Flat list of every tree node, with the kitchen nodes first and then the category nodes.
    ''' LoadTree searches it to find each category's parent kitchen node.
    ''' </summary>
    Private _lstNode As List(Of TreeNode)
    ''' <summary>
    ''' The items that the item dialog reports when it saved several ids. DispDetail reloads exactly
    ''' these items when _bMultiItem is set.
    ''' </summary>
    Private _lstInfo As New List(Of clsStoItmInfo)
    ''' <summary>
    ''' Set only after an item dialog reports several ids; it tells DispDetail to reload the items
    ''' in _lstInfo instead of a single id.
    ''' </summary>
    Private _bMultiItem As Boolean = False
    ''' <summary>
    ''' Filled only when gnBchid is 9999. It holds every active branch row as (bchid, group edit
    ''' name), newest bchinfoid first, and one group name can map to several rows.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    ''' <summary>
    ''' The order of the steps matters: the controls and lookups come first, then InitListStyle,
    ''' InitListItem and LoadTree, and _bInit is set last. Because of that order, setting the
    ''' lookup's value here never starts a search.
    ''' </summary>
    Private Sub frmStoItmList_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmStoItmList))
        _bInit = False

        ' For these retail startup types the tree panel is hidden. DispDetail also ignores the
        ' node for the same types, so the list is driven by searches and single-item refreshes.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            SplitContainer1.Panel1Collapsed = True
        End If
        ' The add and delete buttons are shown only when gnBchid is 9999 or 0. The Delete key and
        ' both tree menus check the same two values.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            btAdd.Visible = False
            btDel.Visible = False
        End If
        ' DispDetail and btSearch_Click compare these texts literally, so renaming or translating
        ' them changes the filters.
        cbView.DropDownStyle = ComboBoxStyle.DropDownList
        cbView.Items.Add("Active")
        cbView.Items.Add("Inactive")
        cbView.Items.Add("All")
        cbView.SelectedIndex = 0

        ' The search type labels depend on the key code and the startup type. btSearch_Click
        ' treats Brand like Category and Color like Type, so both label sets search the same
        ' columns.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            cbSchType.Items.Add("Item")
            cbSchType.Items.Add("Brand")
            cbSchType.Items.Add("Color")
            cbSchType.Items.Add("Group")
            cbSchType.Items.Add("Supplier")
        Else
            cbSchType.Items.Add("Item")
            cbSchType.Items.Add("Category")
            cbSchType.Items.Add("Type")
            cbSchType.Items.Add("Group")
            cbSchType.Items.Add("Supplier")
        End If
        cbSchType.SelectedIndex = 0

        ' The batch returns two result sets: the distinct active group names for the lookup, and
        ' every active branch row with its group name, which is kept in _dtGrpEdit.
        If gnBchid = 9999 Then
            Dim dsTmp As New DataSet
            Dim s As String = " Select bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 Group by bchinfoGroupEditName order by bchinfoGroupEditName ; "
            s &= " Select bchinfoid as bchid, bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid desc; "
            mdSqlComm.mdSQLFillData(s, dsTmp)
            sluBch.Properties.DataSource = dsTmp.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoGroupEditName"
            sluBch.Properties.DisplayMember = "bchinfoGroupEditName"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoGroupEditName", mdGetLangString("Global", "Group"), True, False)
            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

            ' With multiple edit groups the lookup starts on "HQ", which sluBch_EditValueChanged
            ' treats as the case where btAddToGrp is disabled. Otherwise it starts on the first
            ' name in alphabetical order, which needs at least one returned row.
            If gbHasMultiGroupEdit = True Then
                sluBch.EditValue = "HQ"
            Else
                sluBch.EditValue = dsTmp.Tables(0)(0).Item("bchinfoGroupEditName")
            End If

            ' Merge copies the second result set into a table of its own, so _dtGrpEdit keeps its
            ' rows after dsTmp goes out of scope.
            _dtGrpEdit = New DataTable
            _dtGrpEdit.Merge(dsTmp.Tables(1))
        Else
            lblBch.Visible = False
            sluBch.Visible = False
        End If

        ' Adding items to a group is offered only when gnBchid is 9999 and multiple edit groups
        ' are in use.
        If gnBchid = 9999 AndAlso gbHasMultiGroupEdit Then
            btAddToGrp.Visible = True
        Else
            btAddToGrp.Visible = False
        End If

        InitListStyle()
        InitListItem()
        LoadTree()
        _bInit = True

    End Sub

    ''' <summary>
    ''' The grid is read-only and selects whole rows, several at a time. Editing goes through the
    ''' item dialogs, and deletion goes through btDel and the Delete key.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        ' Off: dgLV_KeyDown handles the Delete key and removes the rows it deleted.
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Adds the columns to _dtStoItm before it is bound, so the grid generates one column per
    ''' field. It then sets captions, visibility and formats according to the key code, the startup
    ''' type, the user level and the module flags.
    ''' </summary>
    Private Sub InitListItem()
        ' The view is created on the still empty table. A DataView follows its table, so the
        ' columns added below still reach the grid.
        Dim dvTmp As New DataView(_dtStoItm)
        Dim ds As DataGridViewCellStyle

        ' Text column that LVRefreshHeader and the queries fill with "P" for active items and with
        ' an empty string otherwise. It is drawn in the Wingdings 2 font set below.
        _dtStoItm.Columns.Add("Active", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmActive", Type.GetType("System.Boolean"))
        _dtStoItm.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("itmtypeName", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmCommission", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmCommission2", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmCommission3", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmCostPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmMvAvg", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmMinPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice1", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice2", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice3", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice4", Type.GetType("System.Decimal"))
        ' BalQty is not a stored field: the queries compute it as the item's summed TStoTrans
        ' quantity.
        _dtStoItm.Columns.Add("BalQty", Type.GetType("System.Decimal"))

        dvTmp.AllowNew = True

        ' AutoGenerateColumns is turned off after binding, so the columns generated from the
        ' fields above stay. Fields that a later fill adds to the table do not become grid
        ' columns.
        dgLV.DataSource = dvTmp
        dgLV.AutoGenerateColumns = False
        ds = dgLV.Columns("Active").DefaultCellStyle
        ' A column's DefaultCellStyle.Font is Nothing unless it has been set. In that case a copy
        ' of the grid font supplies the size and unit for the Wingdings 2 font.
        If ds.Font Is Nothing Then ds.Font = dgLV.Font.Clone
        Dim fontGP As New Font("Wingdings 2", ds.Font.Size, FontStyle.Bold, ds.Font.Unit)

        ' The new style is built as a copy of the column's style, so the other settings are kept
        ' and only the font and the alignment change.
        ds = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        ds.Font = fontGP
        ds.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = ds
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmActive").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmCostPrice").Visible = False

        dgLV.Columns("stoitmName").HeaderText = mdGetLangString(Me.Name, "Name")
        dgLV.Columns("stoitmCode").HeaderText = mdGetLangString(Me.Name, "ItemCode")
        dgLV.Columns("stoitmBarCode").HeaderText = mdGetLangString(Me.Name, "BarCode")

        ' With the key code or the eyewear startup type, the category, average cost and type
        ' columns are captioned Brand, Cost and ColorTag, and the bar code column is hidden.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dgLV.Columns("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "Brand")
            dgLV.Columns("stoitmMvAvg").HeaderText = mdGetLangString(Me.Name, "Cost")
            dgLV.Columns("itmtypeName").HeaderText = mdGetLangString(Me.Name, "ColorTag")
            dgLV.Columns("stoitmBarCode").Visible = False
        Else
            dgLV.Columns("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "Category")
            dgLV.Columns("stoitmMvAvg").HeaderText = mdGetLangString(Me.Name, "AvgCost")
            dgLV.Columns("itmtypeName").HeaderText = mdGetLangString(Me.Name, "Type")
        End If

        ' The cost column is shown only to users whose level has the LevelCanViewPurchaseCost bit.
        ' The format "#,##0.00;-#,##0.00" shows 1234.5 as 1,234.50 and -3 as -3.00.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            dgLV.Columns("stoitmMvAvg").Visible = False
        Else
            dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmMvAvg").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        ' With the key code, three commission columns are shown and the minimum price is hidden.
        ' Otherwise the minimum price and only the first commission column are shown.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            dgLV.Columns("stoitmCommission").HeaderText = mdGetLangString(Me.Name, "Commission1")
            dgLV.Columns("stoitmCommission").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmCommission").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission2").HeaderText = mdGetLangString(Me.Name, "Commission2")
            dgLV.Columns("stoitmCommission2").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmCommission2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission3").HeaderText = mdGetLangString(Me.Name, "Commission3")
            dgLV.Columns("stoitmCommission3").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmCommission3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission3").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmMinPrice").Visible = False
        Else
            dgLV.Columns("stoitmMinPrice").HeaderText = mdGetLangString(Me.Name, "MinPrice")
            dgLV.Columns("stoitmMinPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmMinPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmMinPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission").HeaderText = mdGetLangString(Me.Name, "Commission1")
            dgLV.Columns("stoitmCommission").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmCommission").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmCommission2").Visible = False
            dgLV.Columns("stoitmCommission3").Visible = False
        End If

        ' Without the MultiPricing module, only stoitmPrice is shown. With the module, all five
        ' price columns are formatted, and DisplayPriceGroupName then captions or hides them.
        If (gModuleType And enumModuleType.MultiPricing) = 0 Then
            dgLV.Columns("stoitmPrice").HeaderText = mdGetLangString(Me.Name, "Price")
            dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice1").Visible = False
            dgLV.Columns("stoitmPrice2").Visible = False
            dgLV.Columns("stoitmPrice3").Visible = False
            dgLV.Columns("stoitmPrice4").Visible = False
        Else

            dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmPrice1").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice1").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmPrice2").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmPrice3").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice3").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmPrice4").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice4").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            DisplayPriceGroupName()
        End If
        ' In the no-inventory startup types the balance column is hidden. Otherwise "##0.####"
        ' shows 12.5 as 12.5 and 3 as 3, with up to four decimals.
        If gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            dgLV.Columns("BalQty").Visible = False
        Else
            dgLV.Columns("BalQty").HeaderText = mdGetLangString(Me.Name, "BalQty")
            dgLV.Columns("BalQty").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("BalQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("BalQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from two queries: one root node per kitchen of the branch, then each
    ''' category of the branch under its kitchen. The categories are ordered by ktnid and name, so
    ''' all categories of one kitchen arrive one after another.
    ''' </summary>
    Private Sub LoadTree()
        Dim ds As New DataSet
        Dim s As String = "select * from VStoItmCat WHERE bchid=" & gnBchid & "  order by ktnid, stoitmCatName; "
        s &= "select * from TKitchen WHERE bchid=" & gnBchid & " order by ktnName "
        Dim dt As DataTable
        Dim i As Integer, j As Integer, k As Integer
        Dim node As TreeNode, nodeCat As TreeNode
        Dim szKtn As String

        ' _dtCat is cleared and then refilled, so its row indexes match the loop counter i that
        ' the category node tags store.
        _dtCat.Clear()
        mdSqlComm.mdSQLFillData(s, ds)
        _dtCat.Merge(ds.Tables(0))
        dt = ds.Tables(1)

        ' The first call creates the list. Every later call clears both the tree and the list, so
        ' no node is left pointing at an old _dtCat row.
        If _lstNode Is Nothing Then
            _lstNode = New List(Of TreeNode)
        Else
            tvCat.Nodes.Clear()
            _lstNode.Clear()
        End If

        szKtn = ""
        nodeCat = Nothing
        ' A kitchen node's tag is (ktnid, 0, 0). The zero category id is what marks a kitchen node
        ' to LoadTree, DispDetail and btAdd_Click.
        For i = 0 To dt.Rows.Count - 1
            nodeCat = tvCat.Nodes.Add(dt.Rows(i)("ktnName"))
            nodeCat.Tag = New clsCatItem(dt.Rows(i)("ktnid"), 0, 0)
            nodeCat.ContextMenuStrip = cmsTVKtn
            _lstNode.Add(nodeCat)
        Next

        ' The parent kitchen is searched for only when the kitchen name differs from the previous
        ' row's; following rows reuse nodeCat. For example, rows A/Drinks, A/Food, B/Snacks
        ' trigger two searches, for A and then for B.
        For i = 0 To _dtCat.Rows.Count - 1
            If szKtn <> _dtCat.Rows(i)("ktnName") Then
                For j = 0 To _lstNode.Count - 1
                    nodeCat = _lstNode(j)
                    ' _lstNode already holds the category nodes added so far. The zero category-id
                    ' test skips them, so only kitchen nodes can match.
                    If CType(nodeCat.Tag, clsCatItem)._ktnid = _dtCat.Rows(i)("ktnid") And CType(nodeCat.Tag, clsCatItem)._mncatid = 0 And CType(nodeCat.Tag, clsCatItem)._nRowIndex = 0 Then
                        szKtn = _dtCat.Rows(i)("ktnName")
                        Exit For
                    End If
                Next
            End If

            node = nodeCat.Nodes.Add(_dtCat.Rows(i)("stoitmCatName"))
            ' The tag stores i, the row of _dtCat this category came from. EditCat and the
            ' category commission handler read stoitmCatid back through that index.
            node.Tag = New clsCatItem(_dtCat.Rows(i)("ktnid"), _dtCat.Rows(i)("stoitmCatid"), i)
            node.ContextMenuStrip = cmsTVCat
            _lstNode.Add(node)
        Next
    End Sub

    ''' <summary>
    ''' Refills the grid in one of three ways, checked in this order: from a tree node, from a
    ''' single item id, or from the multi-item list. The chosen filter is combined with the view
    ''' filter and the edit group's bchid, and the query returns at most 2000 rows ordered by
    ''' stoitmIndex. Only the node path clears the table; the other two remove the affected rows and
    ''' fetch them again, so the other rows stay.
    ''' </summary>
    Private Sub DispDetail(ByVal sender As TreeNode, ByVal stoitmid As Integer)
        Dim s As String
        Dim szFilter As String = ""
        Dim nIndex As Integer
        Dim i As Integer, j As Integer, k As Integer

        ' When gnBchid is 9999, an edit group must be chosen, because the group supplies the bchid
        ' filter below.
        If gnBchid = 9999 AndAlso sluBch.EditValue Is Nothing Then
            MsgBox(mdGetLangString("Global", "EditGroupCannotEmpty"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' For these startup types the node is dropped, so a refresh after an edit reloads only the
        ' edited item, matching the hidden tree panel.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            sender = Nothing
        End If


        If sender IsNot Nothing Then
            With CType(sender.Tag, clsCatItem)
                ' A kitchen node lists the items of that kitchen that have no category; a category
                ' node lists the items of its category. For example, tag (3,0,0) gives
                ' "stoitmCatid is null and ktnid=3", and tag (3,12,5) gives "stoitmCatid =12".
                If ._ktnid > 0 And ._mncatid = 0 Then
                    szFilter = " stoitmCatid is null and ktnid=" & ._ktnid & " "
                Else
                    szFilter = " stoitmCatid =" & ._mncatid & " "
                End If
            End With

            ' Only a node refill clears the table. The id and multi-item paths keep the other rows
            ' and add the fetched rows to them.
            _dtStoItm.Clear()
        ElseIf stoitmid > 0 Then
            szFilter = " stoitmid=" & stoitmid & " "

            'fixed delete in listview and update header
            Dim r() As DataRow = _dtStoItm.Select("stoitmid=" & stoitmid)
            If r.Length > 0 Then
                _dtStoItm.Rows.Remove(r(0))
            End If
        ElseIf _bMultiItem Then
            s = ""
            For i = 0 To _lstInfo.Count - 1
                If s <> "" Then
                    s &= ","
                End If
                s &= _lstInfo(i).nStoItmId.ToString

                'fixed delete in listview and update header
                Dim r() As DataRow = _dtStoItm.Select("stoitmid=" & _lstInfo(i).nStoItmId)
                If r.Length > 0 Then
                    _dtStoItm.Rows.Remove(r(0))
                End If
            Next
            szFilter = " stoitmid IN (" & s & ") "
        End If

        ' "Active" and "Inactive" each add one condition, and "All" adds none. For example, a
        ' category node with Active gives " stoitmCatid =12  AND stoitmActive=1".
        If cbView.Text = "Active" Then
            If szFilter <> "" Then
                szFilter &= " AND "
            End If
            szFilter &= "stoitmActive=1"
        ElseIf cbView.Text = "Inactive" Then
            If szFilter <> "" Then
                szFilter &= " AND "
            End If
            szFilter &= "stoitmActive=0"
        End If

        ' The chosen group name maps to the bchid of the first matching row in _dtGrpEdit. If no
        ' row matches, a message is shown and the method ends without querying.
        If gnBchid = 9999 Then
            Dim r() As DataRow
            r = _dtGrpEdit.Select("bchinfoGroupEditName='" & sluBch.EditValue & "'")
            If r.Length > 0 Then
                If szFilter <> "" Then
                    szFilter &= " AND "
                End If
                szFilter &= " bchid=" & r(0)("bchid")
            Else
                MsgBox(mdGetLangString("Global", "CannotFindBranchId"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If
        ' The query derives Active from stoitmActive and computes BalQty as the sum of the item's
        ' TStoTrans quantities for gnBchid, or 0 when there are none. The fill then adds the
        ' returned rows to _dtStoItm.
        s = " select top 2000  *, CASE WHEN stoitmActive=1 then 'P' else '' end as Active ,ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as BalQty from VStoItmAcc sia where " & szFilter & " Order by stoitmIndex "
        mdSqlComm.mdSQLFillData(s, _dtStoItm)
        ' Recomputes the Active column for every row, including rows that were already in the
        ' table before this fill.
        LVRefreshHeader()
        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Writes "P" into Active for each row whose stoitmActive is True and an empty string for any
    ''' other row, with null counted as inactive. Rows in the Deleted state are skipped, since their
    ''' values can no longer be read.
    ''' </summary>
    Private Sub LVRefreshHeader()

        For i As Integer = 0 To _dtStoItm.Rows.Count - 1
            If _dtStoItm.Rows(i).RowState <> DataRowState.Deleted Then
                If Not IsDBNull(_dtStoItm.Rows(i).Item("stoitmActive")) AndAlso _dtStoItm.Rows(i).Item("stoitmActive") = True Then
                    _dtStoItm.Rows(i).Item("Active") = "P"
                Else
                    _dtStoItm.Rows(i).Item("Active") = ""
                End If
            End If
        Next
    End Sub

    Private Sub tvCat_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvCat.AfterSelect
        ' Id 0 means DispDetail takes the node path and reloads the whole kitchen or category.
        DispDetail(e.Node, 0)
    End Sub

    ''' <summary>
    ''' Runs only when exactly one row is selected. The dialog opened depends on the key code or the
    ''' eyewear startup type. After OK the list is refreshed: if several ids were saved, those items
    ''' are reloaded; with an empty search box, the selected node is reloaded, or only the item when
    ''' no node is selected; with search text, only the edited item is reloaded in place.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        Dim frm As dlgStoItmInfo
        Dim frmAxisStoItmInfo As dlgAxisStoItmInfo
        If (dgLV.SelectedRows.Count <> 1) Then
            Exit Sub
        End If

        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            frmAxisStoItmInfo = New dlgAxisStoItmInfo
            frmAxisStoItmInfo._nId = dgLV.CurrentRow.Cells("stoitmid").Value
            frmAxisStoItmInfo._nKtnId = dgLV.CurrentRow.Cells("ktnid").Value
            If gnBchid = 9999 Then
                frmAxisStoItmInfo._szGrpEditName = sluBch.EditValue
            End If
            If frmAxisStoItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If txtSearch.Text = "" Then
                    DispDetail(tvCat.SelectedNode, frmAxisStoItmInfo._nId)
                Else
                    DispDetail(Nothing, frmAxisStoItmInfo._nId)
                End If
            End If
        Else
            frm = New dlgStoItmInfo
            frm._nId = dgLV.CurrentRow.Cells("stoitmid").Value
            frm._nKtnId = dgLV.CurrentRow.Cells("ktnid").Value
            If gnBchid = 9999 Then
                frm._szGrpEditName = sluBch.EditValue
            End If
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Reset after every OK, so that a multi-item list from an earlier dialog is not
                ' reloaded again.
                _bMultiItem = False
                If frm._bMultiId Then
                    _bMultiItem = True
                    _lstInfo = frm._lstInfo
                    DispDetail(Nothing, 0)
                ElseIf txtSearch.Text = "" Then
                    DispDetail(tvCat.SelectedNode, frm._nId)
                Else
                    DispDetail(Nothing, frm._nId)
                End If
            End If
        End If

    End Sub

    Private Sub dgLV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        ' Double-clicking goes through the edit button, so it follows the same single-selection
        ' rule.
        btEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the item dialog for a new item, using the selected node, or the top visible node when
    ''' nothing is selected. A kitchen node passes only its kitchen id; a category node also passes
    ''' its text as the category name. The refresh after OK follows the same rules as in
    ''' btEdit_Click.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim node As TreeNode = tvCat.SelectedNode
        Dim frm As dlgStoItmInfo
        Dim frmAxisStoItmInfo As dlgAxisStoItmInfo

        If node Is Nothing Then
            node = tvCat.TopNode
        End If

        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            frmAxisStoItmInfo = New dlgAxisStoItmInfo
            frmAxisStoItmInfo._nId = 0
            frmAxisStoItmInfo._nNewKtnId = CType(node.Tag, clsCatItem)._ktnid
            ' A category id above zero means the node is a category node rather than a kitchen
            ' node.
            If CType(node.Tag, clsCatItem)._mncatid > 0 Then
                frmAxisStoItmInfo._szCatName = node.Text
                frmAxisStoItmInfo._nCatId = CType(node.Tag, clsCatItem)._mncatid
            End If
            frmAxisStoItmInfo._bNewItem = True
            If gnBchid = 9999 Then
                frmAxisStoItmInfo._szGrpEditName = sluBch.EditValue
            End If
            If frmAxisStoItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If txtSearch.Text = "" Then
                    DispDetail(tvCat.SelectedNode, frmAxisStoItmInfo._nId)
                Else
                    DispDetail(Nothing, frmAxisStoItmInfo._nId)
                End If
            End If
        Else
            frm = New dlgStoItmInfo
            frm._nId = 0
            frm._nNewKtnId = CType(node.Tag, clsCatItem)._ktnid
            If CType(node.Tag, clsCatItem)._mncatid > 0 Then
                frm._szCatName = node.Text
            End If
            frm._bNewItem = True
            If gnBchid = 9999 Then
                frm._szGrpEditName = sluBch.EditValue
            End If

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                _bMultiItem = False
                If frm._bMultiId Then
                    _bMultiItem = True
                    _lstInfo = frm._lstInfo
                    DispDetail(Nothing, 0)
                ElseIf txtSearch.Text = "" Then
                    DispDetail(tvCat.SelectedNode, frm._nId)
                Else
                    DispDetail(Nothing, frm._nId)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opened from the kitchen menu. It creates a category in the selected node's kitchen for
    ''' gnBchid. After OK the whole tree is rebuilt, so the new category gets a node and a _dtCat
    ''' row together.
    ''' </summary>
    Private Sub btAddCat()
        Dim frmNew As dlgCatInfo
        Dim node As TreeNode
        Dim nMnCatId As Integer
        Dim nKtnId As Integer

        node = tvCat.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If

        nMnCatId = CType(node.Tag, clsCatItem)._mncatid
        nKtnId = CType(node.Tag, clsCatItem)._ktnid

        frmNew = New dlgCatInfo()
        frmNew.ckActive.Checked = True
        frmNew._nKtnid = nKtnId
        frmNew._nBchid = gnBchid
        frmNew._bIsMnItem = False
        frmNew._idParent = 0
        frmNew._nCatid = 0
        If frmNew.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            LoadTree()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected category in one batch, but only if no item in TStoItmAcc uses it. If
    ''' any item does, the batch returns the translated message text. Otherwise it ends with "select
    ''' 0", so an Integer result means success and leads to a tree reload, and any other result is
    ''' shown as the message.
    ''' </summary>
    Private Sub DeleteCat()
        Dim node As TreeNode
        Dim nMnCatId As Integer
        Dim s As String
        Dim sqlCmd As String

        node = tvCat.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If

        nMnCatId = CType(node.Tag, clsCatItem)._mncatid

        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisCategory"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        s = ""

        sqlCmd = ""
        Dim szComSql As String = ""
        Dim szBchSql As String = ""

        sqlCmd &= " declare @Count int " & vbCrLf
        sqlCmd &= " select @Count=(Select ISNULL(count(*),0) From TStoItmAcc where stoitmCatid=" & nMnCatId & " ) " & vbCrLf
        ' The message is passed through mdSQLMkStr and placed in a Unicode literal. "return" ends
        ' the batch there, so nothing after it runs when the category is in use.
        sqlCmd &= " if @Count>0 begin select N'" & mdDBUtil.mdSQLMkStr(mdGetLangString("Global", "CategoryInUseCannotDelete")) & "' return end " & vbCrLf
        If gnBchid = 9999 Then
            ' The delete and the change record are repeated for every branch row in _dtGrpEdit,
            ' whatever group sluBch currently shows.
            For iBch = 0 To _dtGrpEdit.Rows.Count - 1
                mdSqlTSql.mdSQLTransDelete(sqlCmd, "TStoItmCat", "stoitmCatid=" & nMnCatId & " and bchid=" & _dtGrpEdit.Rows(iBch).Item("bchid"))
                mdDBUpdateChangeTable(sqlCmd, "TStoItmCat", _dtGrpEdit.Rows(iBch).Item("bchid"))
            Next
        Else
            mdSqlTSql.mdSQLTransDelete(sqlCmd, "TStoItmCat", "stoitmCatid=" & nMnCatId & " and bchid=" & gnBchid)
        End If
        sqlCmd &= " select 0 " & vbCrLf

        Dim objRet As Object = mdSQLTransEndRet(sqlCmd)

        If TypeOf (objRet) Is Integer Then
            LoadTree()
        Else
            MsgBox(objRet, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End If

        mdWait(False)
    End Sub

    ''' <summary>
    ''' Reads the category's id through the node's row index into _dtCat and loads the category with
    ''' its thumbnail for the branch. It then fills the dialog from that row and, after OK, updates
    ''' only the node's caption.
    ''' </summary>
    Private Sub EditCat()
        Dim frm As dlgCatInfo
        Dim node As TreeNode
        Dim nStoCatId As Integer
        Dim s As String
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim dr As DataRow

        node = tvCat.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If
        ' The row index comes from the last LoadTree. It only points to the right category while
        ' the tree and _dtCat come from the same call.
        nStoCatId = _dtCat.Rows(CType(node.Tag, clsCatItem)._nRowIndex)("stoitmCatid")

        ' The left join returns the category row even when it has no image, with the image columns
        ' set to null.
        s = " Select TStoItmCat.*, mnstoimgid, mnstoimgTN from TStoItmCat left join TMnStoImg ON TStoItmCat.stoitmCatid=TMnStoImg.stoitmCatid  where TStoItmCat.stoitmCatid=" & nStoCatId & " and TStoItmCat.bchid=" & gnBchid & " Order by stoitmCatIndex;" & vbCrLf
        mdSqlComm.mdSQLFillData(s, ds)
        dt = ds.Tables(0)
        ' If the category has no row for this branch, nothing is opened.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        dr = dt.Rows(0)

        frm = New dlgCatInfo()
        frm._nKtnid = dr("ktnid")
        frm._nBchid = gnBchid
        frm._bIsMnItem = False
        frm._nCatid = nStoCatId
        frm._idParent = 0

        frm.txtName.Text = dr("stoitmCatName")
        frm.txtDesp.Text = If(IsDBNull(dr("stoitmCatDesp")), "", dr("stoitmCatDesp"))
        frm.ckActive.Checked = dr("stoitmCatActive")
        ' Colors are applied only when the stored back color is nonzero. Both colors are stored as
        ' ARGB integers.
        If dr("stoitmCatBackColor") <> 0 Then
            frm.btColor.BackColor = Color.FromArgb(dr("stoitmCatBackColor"))
            frm.btColor.ForeColor = Color.FromArgb(dr("stoitmCatForeColor"))
        End If
        ' The raw thumbnail bytes go to the dialog as well as the picture shown, so it can keep
        ' the existing image.
        If dr("mnstoimgTN") IsNot DBNull.Value Then
            frm._imgTN = dr("mnstoimgTN")
            frm.pbxImage.Image = clsCommon.ConvertByteArrayToImage(dr("mnstoimgTN"))
        End If
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Only the caption changes here; changes to other fields show after the next LoadTree.
            node.Text = frm.txtName.Text
        End If

    End Sub

    Private Sub cmTVEditCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTVCatEditCat.Click
        EditCat()
    End Sub

    Private Sub cmTVDelCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTVCatDelCat.Click
        DeleteCat()
    End Sub

    Private Sub dgLV_RowContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles dgLV.RowContextMenuStripNeeded
        ' Remembers the row the menu was requested for. cmsLV_Opening compares it with the current
        ' row, and cmsLV_Closed clears it.
        cmsLV.Tag = e.RowIndex
    End Sub

    ''' <summary>
    ''' Mono's grid raises no RowContextMenuStripNeeded: the right button pressed on a row notes it
    ''' the same way, before the menu opens.
    ''' </summary>
    Private Sub dgLV_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDown
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then cmsLV.Tag = e.RowIndex
    End Sub

    ''' <summary>
    ''' Handles the Delete key, with the grid's own row deletion off: Mono's grid ignores e.Handled, so it
    ''' removed the rows also after No or a blocked item, and after its first removal it took the row its
    ''' selection moved to. The rows leave the list here when all selected items are deleted.
    ''' </summary>
    Private Sub dgLV_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyDown
        Dim nRow As Integer
        Dim i As Integer
        Dim bOk As Boolean

        If e.KeyCode = Keys.Delete Then
            ' Same rule as the hidden add and delete buttons: the key does nothing unless gnBchid
            ' is 9999 or 0.
            If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
                e.Handled = True
                Exit Sub
            End If
            ' OkOnly is zero, so the box shows only Yes and No.
            If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                e.Handled = True
                Exit Sub
            End If
            ' Stops at the first item that DeleteRow refuses. Items deleted before it are already
            ' gone from the database, but because bOk is False their rows stay in the list.
            For i = 0 To dgLV.SelectedRows.Count - 1
                nRow = dgLV.SelectedRows(i).Index
                bOk = DeleteRow(dgLV.Rows(nRow).Cells("stoitmid").Value)
                If bOk = False Then
                    e.Handled = True
                    Exit For
                End If
            Next
            If bOk Then
                ' The rows are collected into an array first, because removing a row from the
                ' table changes SelectedRows.
                For Each dr As DataRow In dgLV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, DataRowView).Row).ToArray
                    _dtStoItm.Rows.Remove(dr)
                Next
            End If
        End If
    End Sub

    Private Sub cmsLV_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsLV.Opening
        If cmsLV.Tag Is Nothing Then
            cmsPchHistory.Enabled = False
        Else
            cmsPchHistory.Enabled = (dgLV.CurrentRow.Index = cmsLV.Tag)
        End If

        'multi-group edit
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            If cmsLV.Tag Is Nothing Then
                cmsAddImage.Enabled = False
            Else
                cmsAddImage.Enabled = (dgLV.CurrentRow.Index = cmsLV.Tag)
            End If
        Else
            cmsAddImage.Enabled = False
        End If
    End Sub

    Private Sub cmsLV_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsLV.Closed
        cmsLV.Tag = Nothing
    End Sub

    Private Sub cmsTVKtnNewCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTVKtnNewCat.Click
        btAddCat()
    End Sub

    ''' <summary>
    ''' Deletes one item in a single batch. The three checks run first and end the batch with
    ''' "return", so a blocked item leaves every table untouched. The first cell is 1, 2 or 3 for a
    ''' block, which picks the message, and 0 once deleted; its opening stock is then deleted too. Any
    ''' block returns False so the callers stop their loops.
    ''' </summary>
    Private Function DeleteRow(ByVal stoitmid As Integer) As Boolean
        Dim s As String
        Dim dt As New DataTable
        Dim i As Integer
        Dim nResult As Integer = -1
        Dim r() As DataRow
        ' The wait state is cleared on every path before the function returns.
        mdWait(True)

        'check

        s = " if(select count(*) from TMapMnItmStoItm Where stoitmid=" & stoitmid & " )>0 begin select 1 return end; "
        ' Stock moves of type 16 do not block the delete; they are removed after the batch
        ' succeeds.
        s &= " if(select count(*) from TStoTrans Where stoitmid=" & stoitmid & " AND StoTransType<>" & 16 & " )>0 begin select 2 return end; "
        s &= " if(select count(*) from TStoItmBom Where stoitmbomMapItmid=" & stoitmid & " )>0 begin select 3 return end; "

        'delete
        s &= " begin transaction; "
        ' When gnBchid is 9999, the four deletes are repeated for every branch row of the chosen
        ' group, and a change record for TStoItmAcc is added for each branch.
        If gnBchid = 9999 Then
            r = _dtGrpEdit.Select("bchinfoGroupEditName='" & sluBch.EditValue & "'")
            If r.Length > 0 Then
                For i = 0 To r.Length - 1
                    s &= " delete from TStoItmAcc Where stoitmid=" & stoitmid & " AND bchid=" & r(i)("bchid") & " ;"
                    s &= " delete from TStoItmMvg Where stoitmid=" & stoitmid & " AND bchid=" & r(i)("bchid") & " ;"
                    s &= " delete from TStoItmUom Where stoitmid=" & stoitmid & " AND bchid=" & r(i)("bchid") & " ;"
                    s &= " delete from TStoItmBom Where stoitmid=" & stoitmid & " AND bchid=" & r(i)("bchid") & " ;"
                    mdDBUpdateChangeTable(s, "TStoItmAcc", r(i)("bchid"))
                Next
            Else
                MsgBox(mdGetLangString("Global", "ErrorToFindEditGroup"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                mdWait(False)
                Exit Function
            End If
        Else
            s &= " delete from TStoItmAcc Where stoitmid=" & stoitmid & " ; "
            s &= " delete from TStoItmMvg Where stoitmid=" & stoitmid & " ; "
            s &= " delete from TStoItmUom Where stoitmid=" & stoitmid & " ; "
            s &= " delete from TStoItmBom Where stoitmid=" & stoitmid & " ; "
        End If

        s &= " COMMIT TRANSACTION; "
        s &= " Select 0; "
        ' Only the first cell of the first result decides the outcome: a check that selects 1, 2
        ' or 3 ends the batch before the final "Select 0".
        mdSQLFillData(s, dt)
        mdWait(False)
        ' For example, if the item is mapped in TMapMnItmStoItm, the batch returns 1, the catering
        ' message is shown, and no table is changed.
        If dt.Rows(0).Item(0) = 1 Then
            MsgBox(mdGetLangString("Global", "ItemAlreadyUseInCateringStockItemCannotDelete"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        ElseIf dt.Rows(0).Item(0) = 2 Then
            MsgBox(mdGetLangString("Global", "ItemAlreadyInUsedCannotDelete"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        ElseIf dt.Rows(0).Item(0) = 3 Then
            MsgBox(mdGetLangString("Global", "ItemAlreadyUseInBOMItemCannotDelete"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        Else
            ' The item's opening stock (its only stock moves, as the checks above found) goes with it.
            If gnBchid = 9999 Then
                ' r still holds the group rows found above. This branch is reached only when r was
                ' non-empty, because the empty case has already left the function.
                For i = 0 To r.Length - 1
                    mdSQLFillParam(" delete from TStoTrans Where stoitmid=@p0 AND StoTransType=16 AND bchid=@p1 ", stoitmid, r(i)("bchid"))
                Next
            Else
                ' Runs as a separate parameterized statement after the batch has committed.
                mdSQLFillParam(" delete from TStoTrans Where stoitmid=@p0 AND StoTransType=16 ", stoitmid)
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Deletes the selected items one by one after a single confirmation. Each row is removed from
    ''' the list as soon as its item is deleted, so if a later item is refused, the earlier removals
    ''' stay in both the list and the database.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDel.Click
        Dim b As Boolean
        Dim nRow As Integer
        Dim node As TreeNode = tvCat.SelectedNode

        If dgLV.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If dgLV.SelectedRows Is Nothing Then
            Exit Sub
        End If

        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Walks the selection backwards, taken once: each removal shrinks SelectedRows, and Mono's grid
        ' then selects the next row.
        Dim rows(dgLV.SelectedRows.Count - 1) As DataGridViewRow
        dgLV.SelectedRows.CopyTo(rows, 0)
        For i As Integer = rows.Length - 1 To 0 Step -1
            nRow = rows(i).Index

            ' The id is read through the row's current index, which walking backwards keeps valid
            ' after the removals made so far.
            b = DeleteRow(dgLV.Rows(nRow).Cells("stoitmid").Value)
            If b = False Then
                Exit For
            Else
                _dtStoItm.Rows.Remove(CType(rows(i).DataBoundItem, DataRowView).Row)
            End If
        Next
        If node Is Nothing Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE clause from the search type, the view, the no-inventory rule and the edit
    ''' group, loads at most 20000 matching items, and sorts the grid by item code. An unknown
    ''' search type or a missing group ends the search without clearing the list.
    ''' </summary>
    Private Sub btSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSearch.Click
        Dim sTmp As String
        Dim s As String = ""

        If gnBchid = 9999 AndAlso sluBch.EditValue Is Nothing Then
            MsgBox(mdGetLangString("Global", "EditGroupCannotEmpty"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Item searches compare the text with the name, both bar codes and the code. Each
        ' comparison uses the string that mdSQLMakeSearchString builds, as a Unicode LIKE pattern.
        If cbSchType.Text = "Item" Then
            s = " (stoitmName like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "' OR stoitmBarCode2 like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "' OR "
            s &= " stoitmBarCode like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "' OR stoitmCode like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "') "
        ElseIf cbSchType.Text = "Category" Or cbSchType.Text = "Brand" Then
            s &= " (stoitmCatDesp like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "' OR stoitmCatName like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "') "
        ElseIf cbSchType.Text = "Type" Or cbSchType.Text = "Color" Then
            s = " (itmtypeName like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "') "
        ElseIf cbSchType.Text = "Group" Then
            s &= " (itmgrpDesp like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "' OR itmgrpName like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "') "
        ElseIf cbSchType.Text = "Supplier" Then
            s &= " (cstsprName like N'" & mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text) & "') "
        Else
            Exit Sub
        End If

        If cbView.Text = "Active" Then
            If s <> "" Then
                s &= " AND "
            End If
            s &= "stoitmActive=1"
        ElseIf cbView.Text = "Inactive" Then
            If s <> "" Then
                s &= " AND "
            End If
            s &= "stoitmActive=0"
        End If
        ' The no-inventory startup types list only items with stoitmType 1.
        If gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            If s <> "" Then
                s &= " AND "
            End If
            s &= "stoitmType=1"
        End If
        ' Same group-to-bchid lookup as in DispDetail. Here a missing match stops the search
        ' before the table is cleared.
        If gnBchid = 9999 Then
            Dim r() As DataRow
            r = _dtGrpEdit.Select("bchinfoGroupEditName='" & sluBch.EditValue & "'")
            If r.Length > 0 Then
                If s <> "" Then
                    s &= " AND "
                End If
                s &= " bchid=" & r(0)("bchid")
            Else
                MsgBox(mdGetLangString("Global", "CannotFindBranchId"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        ' The key-code and eyewear query has no ORDER BY. Both paths sort the grid by stoitmCode
        ' afterwards in any case.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            sTmp = " select top 20000  *,ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as BalQty from VStoItmAcc sia where " & s & ""
        Else
            sTmp = " select top 20000  *,ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as BalQty from VStoItmAcc sia where " & s & " Order by stoitmIndex "
        End If

        mdWait(True)
        ' A search replaces the list completely, unlike the single-item refreshes in DispDetail.
        _dtStoItm.Clear()
        mdSqlComm.mdSQLFillData(sTmp, _dtStoItm)
        LVRefreshHeader()
        clsLV.LVAutoColumn(dgLV)
        mdWait(False)

        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dgLV.Sort(dgLV.Columns("stoitmCode"), System.ComponentModel.ListSortDirection.Ascending)
        Else
            dgLV.Sort(dgLV.Columns("stoitmCode"), System.ComponentModel.ListSortDirection.Ascending)
            ' A result of exactly 20000 rows means the TOP limit may have cut the list off. This
            ' note is shown only outside the key-code and eyewear case.
            If (_dtStoItm.Rows.Count = 20000) Then
                MsgBox(mdGetLangString("Global", "TooManyItemToDisplayOnlyDisplay20000Items"), MsgBoxStyle.Information)
            End If
        End If
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' Enter, character 13, runs the search; Handled stops the key from going on to the text
        ' box.
        If e.KeyChar = ChrW(13) Then
            e.Handled = True
            btSearch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Sets the commission type and value on every item of the selected category, for each branch
    ''' of the chosen group when gnBchid is 9999. For example, choice 0 with "5" gives
    ''' "stoitmTypeCommissionPercent=1, stoitmCommission=5 where stoitmCatid=12 AND bchid=...". The
    ''' grid is not reloaded afterwards.
    ''' </summary>
    Private Sub EditCommissionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTVCatEditCommission.Click
        Dim frm As dlgEditCommission
        Dim node As TreeNode
        Dim nCatid As Integer

        node = tvCat.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If

        frm = New dlgEditCommission
        ' The category id is read through the node's row index into _dtCat, before the dialog
        ' opens.
        nCatid = _dtCat.Rows(CType(node.Tag, clsCatItem)._nRowIndex)("stoitmCatid")

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim szSql As String = ""

            mdWait(True)
            If gnBchid = 9999 Then
                Dim r() As DataRow
                r = _dtGrpEdit.Select("bchinfoGroupEditName='" & sluBch.EditValue & "'")
                If r.Length > 0 Then
                    For iBch = 0 To r.Length - 1
                        ' Choice 0 in the combo maps to 1 and any other choice to 0. mdVal turns
                        ' the typed commission into the number written into the statement.
                        szSql &= " Update TStoItmAcc set stoitmTypeCommissionPercent=" & If(frm.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0) & ", stoitmCommission=" & mdUtil.mdVal(frm.txtCommission.Text) & " where stoitmCatid=" & nCatid & " AND bchid=" & r(iBch)("bchid") & vbCrLf
                        mdDBUpdateChangeTable(szSql, "TStoItmAcc", r(iBch)("bchid"))
                    Next
                Else
                    MsgBox(mdGetLangString("Global", "ErrorToFindEditGroup"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    mdWait(False)
                    Exit Sub
                End If
            Else
                szSql &= " Update TStoItmAcc set stoitmTypeCommissionPercent=" & If(frm.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0) & ", stoitmCommission=" & mdUtil.mdVal(frm.txtCommission.Text) & " where stoitmCatid=" & nCatid & " AND bchid=" & gnBchid & vbCrLf
            End If

            ' All statements, joined with line breaks, are sent in one call; the returned value is
            ' not used.
            mdSqlComm.mdSQLTransEndRet(szSql)

            mdWait(False)
        End If
    End Sub

    ''' <summary>
    ''' Same as the category version, but every item of the selected kitchen is updated, matched by
    ''' ktnid.
    ''' </summary>
    Private Sub cmsTVKtnEditCommission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTVKtnEditCommission.Click
        Dim frm As dlgEditCommission
        Dim node As TreeNode
        Dim nKtnid As Integer

        node = tvCat.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If

        nKtnid = CType(node.Tag, clsCatItem)._ktnid
        frm = New dlgEditCommission

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim szSql As String = ""

            mdWait(True)
            If gnBchid = 9999 Then
                Dim r() As DataRow
                r = _dtGrpEdit.Select("bchinfoGroupEditName='" & sluBch.EditValue & "'")
                If r.Length > 0 Then
                    For iBch = 0 To r.Length - 1
                        szSql &= " Update TStoItmAcc set stoitmTypeCommissionPercent=" & If(frm.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0) & ", stoitmCommission=" & mdUtil.mdVal(frm.txtCommission.Text) & " where ktnid=" & nKtnid & " AND bchid=" & r(iBch)("bchid") & vbCrLf
                        mdDBUpdateChangeTable(szSql, "TStoItmAcc", r(iBch)("bchid"))
                    Next
                Else
                    MsgBox(mdGetLangString("Global", "ErrorToFindEditGroup"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    mdWait(False)
                    Exit Sub
                End If
            Else
                szSql &= " Update TStoItmAcc set stoitmTypeCommissionPercent=" & If(frm.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0) & ", stoitmCommission=" & mdUtil.mdVal(frm.txtCommission.Text) & " where ktnid=" & nKtnid & " AND bchid=" & gnBchid & vbCrLf
            End If

            mdSqlComm.mdSQLTransEndRet(szSql)

            mdWait(False)
        End If


    End Sub

    ''' <summary>
    ''' Adding to a group is disabled while "HQ" is chosen. After load, every change of group reruns
    ''' the search with the current text and type, so the list shows the new group's bchid.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(sender As Object, e As System.EventArgs) Handles sluBch.EditValueChanged
        If sluBch.EditValue IsNot Nothing AndAlso sluBch.EditValue = "HQ" Then
            btAddToGrp.Enabled = False
        Else
            btAddToGrp.Enabled = True
        End If

        If _bInit Then
            btSearch.PerformClick()
        End If
    End Sub

    Private Sub cmsTVCat_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsTVCat.Opening
        ' For branch ids other than 9999 and 0, editing and deleting categories and setting
        ' commissions are disabled.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            cmsTVCatDelCat.Enabled = False
            cmsTVCatEditCat.Enabled = False
            cmsTVCatEditCommission.Enabled = False
        End If
    End Sub

    Private Sub cmsTVKtn_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsTVKtn.Opening
        ' For the same branch ids, new categories and kitchen commissions are disabled.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            cmsTVKtnNewCat.Enabled = False
            cmsTVKtnEditCommission.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the purchase history of the current row's item, or with id 0 when no row is selected.
    ''' The window title is a fixed English text.
    ''' </summary>
    Private Sub cmsPchHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsPchHistory.Click
        Dim frm As New dlgStoItmHistoryInfo

        frm._nCstid = 0
        frm._bIsHdrRoom = False
        frm._nFormType = dlgStoItmHistoryInfo.enumFormType.Purchase
        frm.Text = "Purchase History Info"

        If dgLV.SelectedRows.Count = 0 Then
            frm._nStoitmid = 0
        Else
            frm._nStoitmid = dgLV.CurrentRow.Cells("stoitmid").Value
        End If

        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the group dialog for stock items of the chosen edit group; after OK the search runs
    ''' again to show the result.
    ''' </summary>
    Private Sub btAddToGrp_Click(sender As Object, e As EventArgs) Handles btAddToGrp.Click
        Dim frm As New dlgStoItmGroup

        frm._enumMenuType = dlgStoItmGroup.enumMenuType.Stock
        frm._szGrpEditName = sluBch.EditValue

        If frm.ShowDialog(Me) = DialogResult.OK Then
            btSearch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Reads up to five price group names from one "|"-separated string in TSyncCommon for comid 1
    ''' and uses them as price column captions. An empty name hides its column, and so does a group
    ''' listed in glstFranchisePriceGroup when gnBchid is neither 0 nor 9999. If no row exists,
    ''' every price column keeps its generated caption.
    ''' </summary>
    Private Sub DisplayPriceGroupName()
        Dim ds As New DataSet
        Dim s As String
        Dim arr() As String
        Dim szColName As String
        Dim szDefColName As String

        s = " Select comString from TSyncCommon where bchid=" & gnBchid & " AND comid=" & 1
        mdSqlComm.mdSQLFillData(s, ds)

        If ds.Tables(0).Rows.Count > 0 Then
            ' For example, "Retail|Member||" gives "SP - Retail" and "SP - Member" for the first
            ' two columns and hides stoitmPrice2 and stoitmPrice3. stoitmPrice4 is never reached,
            ' so it keeps its caption and stays visible.
            arr = ds.Tables(0)(0).Item(0).ToString.Split("|")

            szColName = ""
            szDefColName = ""
            For i As Integer = 0 To arr.Length - 1
                Select Case i
                    Case 0
                        szColName = "stoitmPrice"
                        szDefColName = "S.Price"
                    Case 1
                        szColName = "stoitmPrice1"
                        szDefColName = "S.Price1"
                    Case 2
                        szColName = "stoitmPrice2"
                        szDefColName = "S.Price2"
                    Case 3
                        szColName = "stoitmPrice3"
                        szDefColName = "S.Price3"
                    Case 4
                        szColName = "stoitmPrice4"
                        szDefColName = "S.Price4"
                End Select
                If arr(i).Trim = "" OrElse (glstFranchisePriceGroup.Contains(i) AndAlso gnBchid <> 0 AndAlso gnBchid <> 9999) Then
                    dgLV.Columns(szColName).Visible = False
                Else
                    Try
                        ' If setting the caption throws, the column falls back to the fixed
                        ' default name chosen in the Select Case above.
                        dgLV.Columns(szColName).HeaderText = "SP - " & If(arr(i).Trim = "", "Non", arr(i))
                    Catch ex As Exception
                        dgLV.Columns(szColName).HeaderText = szDefColName
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the image mapping dialog for the one selected stock item, passing menu item id 0 and
    ''' the item's name.
    ''' </summary>
    Private Sub cmsAddImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAddImage.Click
        Dim frm As dlgMnMapImage

        If (dgLV.SelectedRows.Count <> 1) Then Exit Sub

        frm = New dlgMnMapImage
        frm._mnitmid = 0
        frm._stoitmid = dgLV.CurrentRow.Cells("stoitmid").Value
        frm._szItemName = dgLV.CurrentRow.Cells("stoitmName").Value
        frm.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' Tag object stored on every tree node. A kitchen node holds (ktnid, 0, 0); a category node
    ''' holds its kitchen, its category id and its row index in _dtCat, which stays valid only until
    ''' the next LoadTree.
    ''' </summary>
    Public Class clsCatItem
        Public _mncatid As Integer
        Public _ktnid As Integer
        Public _nRowIndex As Integer

        Public Sub New(ByVal ktnid As Integer, ByVal mncatid As Integer, ByVal nRowIndex As Integer)
            _mncatid = mncatid
            _ktnid = ktnid
            _nRowIndex = nRowIndex
        End Sub
    End Class
End Class
