''' <summary>
''' A modal dialog for picking one stock item from a searchable grid, or for creating a new item and
''' returning it. The caller sets the public option fields before showing it, because the Load
''' handler reads them once to decide which grid columns and buttons appear. Load restores the
''' hide-zero-stock checkbox from the registry, styles the grid, builds the column schema of
''' lcdtList and binds it through a DataView. The search button, the item-creation path and the
''' detail loaders all refill that one shared table. The dialog hands back its result through _id,
''' or through _bIsMultiId and _lstItmInfo when the item editor created several items.
''' </summary>
Public Class dlgItmListSel


    ''' <summary>
    ''' Backing table for the grid; its columns are defined once in InitListItem and its rows are
    ''' cleared and refilled by each query method.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Result for the caller, holding the stoitmid of the chosen row, or the id reported by the
    ''' item editor after an add.
    ''' </summary>
    Public _id As Integer
    Public Enum enumViewType
        Purchase
        Sales
        Franchise
    End Enum
    ''' <summary>
    ''' Passed unchanged to the item editor opened by btAddItem.
    ''' </summary>
    Public _nSprId As Integer = 0
    ''' <summary>
    ''' Only consulted in Purchase view, where stoitmPrice stays visible only when this is True and
    ''' the user also holds the purchase-cost right.
    ''' </summary>
    Public _bUseCost As Boolean = False
    ''' <summary>
    ''' Set True only when the item editor returns several items; _lstItmInfo then holds them, and
    ''' _id is not the whole answer.
    ''' </summary>
    Public _bIsMultiId As Boolean = False
    Public _lstItmInfo As New List(Of clsStoItmInfo)
    Public _bShowAddNewItem As Boolean = False
    Public _bShowExpensesItem As Boolean = False
    Public _bShowBomItem As Boolean = False
    Public _nViewType As enumViewType = enumViewType.Purchase

    ''' <summary>
    ''' With no selected row nothing happens and the dialog stays open; with several selected only
    ''' the first one's id is returned.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        _id = CInt(dgLV.SelectedRows(0).Cells("stoitmid").Value)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub dlgItmListSel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgItmListSel))
        ' Any stored value other than "0" checks the box; a missing value defaults to "0", which
        ' leaves it unchecked.
        Dim szHideZeroQty As String = mdRegistry.mdRegGetLocalMachineString("HideZeroQty", "0")
        If szHideZeroQty = "0" Then
            ckHideZeroQty.Checked = False
        Else
            ckHideZeroQty.Checked = True
        End If

        ' Options are read here, so changing the public fields after the dialog has loaded has no
        ' effect on the layout.
        btAddItem.Visible = _bShowAddNewItem
        Call InitListStyle()
        Call InitListItem()
    End Sub
    ''' <summary>
    ''' The grid is read-only with full-row multi-selection, so the user browses and selects rather
    ''' than editing cells.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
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
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    Private Sub InitListItem()
        ' The view wraps the same table object, so the columns added below and any later refills
        ' appear through it without rebinding.
        Dim dvList As New DataView(lcdtList)
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("UnitName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmMvAvg", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmCostPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice1", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice2", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice3", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice4", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyStock", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmReOrder", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmOrderQty", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("stoitmActive", Type.GetType("System.Boolean"))

        lcdtList.Columns.Add("stoitmRcpName", Type.GetType("System.String"))
        lcdtList.Columns.Add("PassingQty", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("stoitmGSTPchCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmGSTPchPercent", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("stoitmGSTSpyCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmGSTSpyPercent", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("sstaccCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("sstaccPercent", Type.GetType("System.Decimal"))


        dvList.AllowNew = False
        ' Binding while AutoGenerateColumns is still at its default creates one grid column per
        ' table column, named after it, and the lookups below depend on those names.
        dgLV.DataSource = dvList

        ' Turned off only after binding, so the generated columns remain but later schema changes
        ' to lcdtList add no further grid columns.
        dgLV.AutoGenerateColumns = False
        ' For this key code or the eyewear startup type, the unit, category and barcode columns
        ' are hidden; btSch_Click and btAddItem_Click branch on the same test.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dgLV.Columns("UnitName").Visible = False
            dgLV.Columns("stoitmCatName").Visible = False
            dgLV.Columns("stoitmBarCode").Visible = False
        End If
        dgLV.Columns("stoitmGSTPchCode").Visible = False
        dgLV.Columns("stoitmGSTPchPercent").Visible = False

        dgLV.Columns("stoitmGSTSpyCode").Visible = False
        dgLV.Columns("stoitmGSTSpyPercent").Visible = False

        dgLV.Columns("sstaccCode").Visible = False
        dgLV.Columns("sstaccPercent").Visible = False

        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmActive").Visible = False
        dgLV.Columns("stoitmRowVer64").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmReOrder").Visible = False
        dgLV.Columns("stoitmOrderQty").Visible = False
        dgLV.Columns("PassingQty").Visible = False
        dgLV.Columns("stoitmRcpName").Visible = False
        ' Cost is hidden in every view type when the user level lacks the purchase-cost bit.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            dgLV.Columns("stoitmCostPrice").Visible = False
        End If
        dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "Name")
        dgLV.Columns("stoitmBarCode").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmBarCode", "Barcode")
        dgLV.Columns("stoitmCode").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmCode", "Code")
        dgLV.Columns("stoitmCatName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmCatName", "Category")
        dgLV.Columns("stoitmMvAvg").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmMvAvg", "Mv Avg.")
        dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
        dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmMvAvg").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmCostPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmCostPrice", "Cost")
        dgLV.Columns("stoitmCostPrice").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
        dgLV.Columns("stoitmCostPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmCostPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmCostPrice").Width = 70

        dgLV.Columns("QtyStock").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyStock", "Qty On Hand")
        dgLV.Columns("QtyStock").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("QtyStock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyStock").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyStock").Width = 90
        dgLV.Columns("UnitName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmUnit", "Unit")

        dgLV.Columns("stoitmReOrder").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmReOrder", "Reorder Qty")
        dgLV.Columns("stoitmReOrder").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmReOrder").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmReOrder").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmOrderQty").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmOrderQty", "Order Qty")
        dgLV.Columns("stoitmOrderQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmOrderQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmOrderQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Sales and Franchise views hide the moving average. Purchase view shows stoitmPrice only
        ' if _bUseCost is set and the user may see purchase cost.
        If _nViewType = enumViewType.Sales OrElse _nViewType = enumViewType.Franchise Then
            dgLV.Columns("stoitmMvAvg").Visible = False
        ElseIf _nViewType = enumViewType.Purchase Then
            If _bUseCost Then
                If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
                    dgLV.Columns("stoitmPrice").Visible = False
                End If
            Else
                dgLV.Columns("stoitmPrice").Visible = False
            End If
        End If

        ' Without the multi-pricing module only the base selling price is labelled and the four
        ' extra price columns are hidden; otherwise DisplayPriceGroupName labels or hides all
        ' five.
        If (gModuleType And enumModuleType.MultiPricing) = 0 Then
            dgLV.Columns("stoitmPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmPrice", "Selling Price")
            dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmPrice1").Visible = False
            dgLV.Columns("stoitmPrice2").Visible = False
            dgLV.Columns("stoitmPrice3").Visible = False
            dgLV.Columns("stoitmPrice4").Visible = False

        Else
            Call DisplayPriceGroupName()
        End If
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Labels the price columns from a '|'-separated list of price-group names stored in
    ''' TSyncCommon for this branch under comid 1. Segment i maps to column stoitmPrice for i=0, or
    ''' stoitmPriceN for i=N. In Sales view a segment is shown unless it is blank or its index is a
    ''' franchise group; in Franchise view only franchise-group indices are shown. In Purchase view
    ''' nothing sets bDisplayPriceValue, so every column named by a segment is hidden. Example:
    ''' "Retail||Member" in Sales view with no franchise groups shows "SP - Retail", hides
    ''' stoitmPrice1 and shows "SP - Member".
    ''' </summary>
    Private Sub DisplayPriceGroupName()
        Dim dsSetup As New DataSet
        Dim szSQL As String
        szSQL = " Select comString from TSyncCommon where bchid=" & gnBchid & " AND comid=" & 1
        Call mdSQLFillData(szSQL, dsSetup, Nothing)
        ' When no setup row exists, the columns keep whatever visibility InitListItem gave them.
        If dsSetup.Tables(0).Rows.Count > 0 Then

            Dim lsSysStr() As String
            lsSysStr = dsSetup.Tables(0)(0)(0).ToString.Split("|")

            Dim lszPriceFieldName As String = ""
            Dim lszDefaultName As String = ""
            ' Only as many columns as there are segments are touched; columns past the last
            ' segment keep their earlier state and generated header.
            For i As Integer = 0 To lsSysStr.Length - 1
                Select Case i
                    Case 0
                        lszPriceFieldName = "stoitmPrice"
                        lszDefaultName = "S.Price"
                    Case 1
                        lszPriceFieldName = "stoitmPrice1"
                        lszDefaultName = "S.Price1"
                    Case 2
                        lszPriceFieldName = "stoitmPrice2"
                        lszDefaultName = "S.Price2"
                    Case 3
                        lszPriceFieldName = "stoitmPrice3"
                        lszDefaultName = "S.Price3"
                    Case 4
                        lszPriceFieldName = "stoitmPrice4"
                        lszDefaultName = "S.Price4"
                End Select

                Dim bDisplayPriceValue As Boolean = False
                If _nViewType = enumViewType.Sales Then
                    If lsSysStr(i).Trim = "" OrElse glstFranchisePriceGroup.Contains(i) Then
                        bDisplayPriceValue = False
                    Else
                        bDisplayPriceValue = True
                    End If

                ElseIf _nViewType = enumViewType.Franchise Then
                    If glstFranchisePriceGroup.Contains(i) Then
                        bDisplayPriceValue = True
                    Else
                        bDisplayPriceValue = False
                    End If
                End If
                If bDisplayPriceValue Then

                    Try
                        dgLV.Columns(lszPriceFieldName).HeaderText = "SP - " & lsSysStr(i).Trim
                    Catch ex As Exception
                        dgLV.Columns(lszPriceFieldName).HeaderText = lszDefaultName
                    End Try

                    dgLV.Columns(lszPriceFieldName).DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
                    dgLV.Columns(lszPriceFieldName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgLV.Columns(lszPriceFieldName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    dgLV.Columns(lszPriceFieldName).Visible = False
                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' Builds a query template with {0} for the branch id and {1} for the WHERE clause, adds the
    ''' filters one at a time, then replaces the grid contents with the result.
    ''' </summary>
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Dim szSearch As String
        Dim ns As XNamespace = XNamespace.Get("")
        Dim xnA As XName = ns.GetName("a")
        Dim dsSto As New DataTable
        Dim dsTrans As New DataTable
        Dim x As XElement
        Dim szWhere As String = ""

        Dim szSQL As String

        ' Same key code or eyewear test as InitListItem. That path returns every match, while the
        ' other path caps the result at 500 rows.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            x = <a>
<![CDATA[

select *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid={0} and stoitmid=sia.stoitmid),0) as QtyStock
from VStoItmAcc sia where stoitmActive=1 and {1} 

     ]]>
            </a>
            szSQL = x.Value
        Else
            x = <a>
<![CDATA[

select TOP 500 *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid={0} and stoitmid=sia.stoitmid),0) as QtyStock
from VStoItmAcc sia where stoitmActive=1 and {1} 

     ]]>
            </a>
            szSQL = x.Value
        End If

        ' szWhere is still empty here, so the branch condition always comes first. Example result
        ' with no other options: " sia.bchid=5 AND  stoitmType<>2 AND  stoitmType<>3".
        If szWhere <> "" Then
            szWhere &= " AND "
        End If
        szWhere &= " sia.bchid=" & gnBchid

        ' Expense items, type 2, are shown exclusively when _bShowExpensesItem is set and excluded
        ' otherwise.
        If _bShowExpensesItem Then
            If szWhere <> "" Then
                szWhere &= " AND "
            End If
            szWhere &= " stoitmType=2 "
        Else
            If szWhere <> "" Then
                szWhere &= " AND "
            End If
            szWhere &= " stoitmType<>2"
        End If

        ' Type 3 items are excluded unless _bShowBomItem is set; the empty branch adds no filter.
        If _bShowBomItem Then

        Else
            If szWhere <> "" Then
                szWhere &= " AND "
            End If
            szWhere &= " stoitmType<>3"
        End If

        ' Repeats the stock-sum subquery as a filter, so items whose branch stock is zero or
        ' negative are dropped.
        If ckHideZeroQty.Checked Then
            If szWhere <> "" Then
                szWhere &= " AND "
            End If
            szWhere &= "  ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0)>0  "
        End If

        If txtSearch.Text.Trim = "" Then

        Else
            szSearch = ""
            ' The helper's output is used directly as the LIKE pattern, matched against name,
            ' code, barcode, recipe name and category.
            szSearch = mdSqlTSql.mdSQLMakeSearchString(txtSearch.Text)
            If szWhere <> "" Then szWhere &= " AND "
            szWhere &= " (stoitmName like N'" & szSearch & "' or stoitmCode like N'" & szSearch & "' or stoitmBarcode like N'" & szSearch & "' or stoitmRcpName like N'" & szSearch & "' or stoitmCatName like N'" & szSearch & "') "
        End If
        szSQL = String.Format(szSQL, gnBchid, szWhere)

        ' Clearing keeps the schema and the binding, so the grid shows only the new rows.
        lcdtList.Clear()
        Call mdSQLFillData(szSQL, lcdtList, Nothing)
        ' The grid sort by code overrides any row order returned by the query.
        dgLV.Sort(dgLV.Columns("stoitmCode"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    ''' <summary>
    ''' Reloads the grid with just the given active item in the current branch. It also fills
    ''' stoitmRowVer64 by casting the row version to bigint.
    ''' </summary>
    Private Sub DispDetailbyID(ByVal nId As Integer)
        Dim dsSto As New DataTable
        Dim dsTrans As New DataTable
        Dim szWhere As String = ""

        Dim szSQL As String
        szSQL = "select top 500 *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as QtyStock, CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 from VStoItmAcc sia where sia.bchid=" & gnBchid & " and stoitmActive=1 and stoitmid=" & nId & " Order by stoitmIndex,stoitmName"

        lcdtList.Clear()
        Call mdSQLFillData(szSQL, lcdtList, Nothing)
    End Sub
    ''' <summary>
    ''' Reloads the grid with the listed items, then replaces each row's QtyStock with the nStockQty
    ''' held in the matching list entry instead of the queried branch total.
    ''' </summary>
    Private Sub DispDetailbyMultiID(ByVal lstId As List(Of clsStoItmInfo))
        Dim dsSto As New DataTable
        Dim dsTrans As New DataTable
        Dim szWhere As String = ""

        Dim szSQL As String
        Dim szSQLWhere As String = ""
        ' Joins the ids with commas; for ids 12 and 15 this yields "12,15", giving "stoitmid
        ' in(12,15)".
        For i As Integer = 0 To lstId.Count - 1
            If szSQLWhere <> "" Then
                szSQLWhere &= ","
            End If
            szSQLWhere &= lstId(i).nStoItmId
        Next
        szSQL = "select top 500 *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as QtyStock, CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 from VStoItmAcc sia where sia.bchid=" & gnBchid & " and stoitmActive=1 and stoitmid in(" & szSQLWhere & ") Order by stoitmIndex,stoitmName"

        lcdtList.Clear()
        Call mdSQLFillData(szSQL, lcdtList, Nothing)
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            ' FindID compares against this field, so it must be set before each Find. When ids
            ' repeat, Find returns the first matching entry.
            IDToFind = lcdtList.Rows(i).Item("stoitmid")
            Dim ndx As clsStoItmInfo
            ndx = lstId.Find(AddressOf FindID)
            lcdtList.Rows(i).Item("QtyStock") = ndx.nStockQty
        Next

    End Sub
    ''' <summary>
    ''' State shared between DispDetailbyMultiID and FindID, because a List.Find predicate takes
    ''' only the item.
    ''' </summary>
    Private IDToFind As Integer
    Private Function FindID(ByVal item As clsStoItmInfo) As Boolean
        If item.nStoItmId = IDToFind Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A double-click accepts the selection the same way as the OK button, including doing nothing
    ''' when no row is selected.
    ''' </summary>
    Private Sub dgLV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        Call OK_Button.PerformClick()
    End Sub

    Private Sub dlgBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter in the search box runs the search, and the Up or Down arrow moves focus into the
        ' grid.
        If Me.ActiveControl.Equals(txtSearch) Then
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                btSch.PerformClick()
            ElseIf e.KeyCode = Keys.Up Then
                e.Handled = True
                dgLV.Focus()
            ElseIf e.KeyCode = Keys.Down Then
                e.Handled = True
                dgLV.Focus()
            End If
        ElseIf Me.ActiveControl.Equals(dgLV) Then
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                OK_Button.PerformClick()
            ElseIf CInt(e.KeyCode) >= 48 And CInt(e.KeyCode) <= 57 Or CInt(e.KeyCode) >= 96 And CInt(e.KeyCode) <= 105 Or CInt(e.KeyCode) >= 65 And CInt(e.KeyCode) <= 90 Then
                txtSearch.SelectAll()
                txtSearch.Focus()
            End If
        End If

    End Sub

    Private Sub btAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddItem.Click
        Dim lcdsKitchen As New DataSet
        ' The first result set lists active kitchens and the second lists distinct active
        ' group-edit names for the branch; both are read from lcdsKitchen below.
        Dim szSQL As String = " Select ktnid  from TKitchen where ktnActive=1 and bchid=" & gnBchid & ";"
        szSQL &= " Select bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 Group by bchinfoGroupEditName order by bchinfoGroupEditName ; "

        Call mdSQLFillData(szSQL, lcdsKitchen, Nothing)

        ' Both branches run the same sequence, differing only in which item editor is opened. The
        ' editor gets the first active kitchen, so at least one kitchen row must exist.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim dlgSi As New dlgAxisStoItmInfo
            dlgSi._nId = 0
            dlgSi._nNewKtnId = lcdsKitchen.Tables(0)(0)("ktnid")
            dlgSi._bIsSaveNew = True
            dlgSi._nSprId = _nSprId

            dlgSi._bIsPurchaseInOut = True
            dlgSi._bNewItem = True
            ' When the branch id is 9999 the editor needs a group-edit name. With none, the method
            ' exits without opening the editor; otherwise the first name in sort order is used.
            If gnBchid = 9999 Then
                If lcdsKitchen.Tables(1).Rows.Count = 0 Then
                    Exit Sub
                ElseIf lcdsKitchen.Tables(1).Rows.Count = 1 Then
                    dlgSi._szGrpEditName = lcdsKitchen.Tables(1)(0)("bchinfoGroupEditName")
                Else
                    dlgSi._szGrpEditName = lcdsKitchen.Tables(1)(0)("bchinfoGroupEditName")
                End If
            End If

            ' After a successful save the grid is reloaded with the new item or items, every row
            ' is selected, and the dialog closes with OK.
            If dlgSi.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If dlgSi._bMultiId Then
                    _lstItmInfo = dlgSi._lstInfo
                    _bIsMultiId = True
                    Call DispDetailbyMultiID(_lstItmInfo)
                Else
                    Call DispDetailbyID(dlgSi._nId)
                End If
                dgLV.SelectAll()
                ' Set even for multiple items, so callers check _bIsMultiId and _lstItmInfo before
                ' relying on _id alone.
                _id = dlgSi._nId
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Dim dlgSi As New dlgStoItmInfo
            dlgSi._nId = 0
            dlgSi._nNewKtnId = lcdsKitchen.Tables(0)(0)("ktnid")
            dlgSi._bNewItem = True
            dlgSi._nSprId = _nSprId

            dlgSi._bIsPurchaseInOut = True
            If gnBchid = 9999 Then
                If lcdsKitchen.Tables(1).Rows.Count = 0 Then
                    Exit Sub
                ElseIf lcdsKitchen.Tables(1).Rows.Count = 1 Then
                    dlgSi._szGrpEditName = lcdsKitchen.Tables(1)(0)("bchinfoGroupEditName")
                Else
                    dlgSi._szGrpEditName = lcdsKitchen.Tables(1)(0)("bchinfoGroupEditName")
                End If
            End If

            If dlgSi.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If dlgSi._bMultiId Then
                    _lstItmInfo = dlgSi._lstInfo
                    Call DispDetailbyMultiID(dlgSi._lstInfo)
                    _bIsMultiId = True
                Else
                    Call DispDetailbyID(dlgSi._nId)
                End If
                dgLV.SelectAll()
                _id = dlgSi._nId
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Get and Set ignore p1 and read or write the single field below, so every argument value
    ''' shares one stored string.
    ''' </summary>
    Private Property [mdSQLMakeAxisSearchString](ByVal p1 As String) As String
        Get
            Return _mdSQLMakeAxisSearchString
        End Get
        Set(ByVal value As String)
            _mdSQLMakeAxisSearchString = value
        End Set
    End Property

    Private _mdSQLMakeAxisSearchString As String
End Class
