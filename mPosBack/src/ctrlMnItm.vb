''' <summary>
''' A user control for browsing menu items: the left tree lists kitchens, with their menu categories
''' nested under them, and the grid shows the active items of whichever node is selected. Start must
''' run once, after _nRefBachid is set: it styles the grid, builds the grid's columns from _dtMnItm,
''' then fills the tree. Selecting a tree node reloads _dtMnItm for that node. In select mode,
''' double-clicking a row sends the item's id and name back to the parent form.
''' </summary>
Public Class ctrlMnItm

    Private _dtMnItm As New DataTable
    Private _dtCat As New DataTable
    Private _bInit As Boolean = False

    Public _fParent As Form
    ''' <summary>
    ''' Flat list of every tree node created by LoadTree, used to find a parent node by its category
    ''' id.
    ''' </summary>
    Private _lstNode As List(Of TreeNode)
    ''' <summary>
    ''' Only TypeSel changes behaviour: it enables selection by double-click.
    ''' </summary>
    Public _FormType As enumFormType
    ''' <summary>
    ''' Branch id used in both the category query and the item query; it must be set before Start.
    ''' </summary>
    Public _nRefBachid As Integer = 0

    Private Sub frmMnItmList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Enum enumFormType
        TypeNon
        TypeSel
        TypeEdit
    End Enum


    Public Sub Start()
        InitListStyle()
        InitListItem()
        LoadTree()
    End Sub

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

        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False '//.Do NOT add new row: when click last row-having asterisk
        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Adds the columns to _dtMnItm and binds the grid to a view over it. Start runs this once,
    ''' because a second call would add column names that already exist in the table.
    ''' </summary>
    Private Sub InitListItem()
        Dim dv As New DataView(_dtMnItm)

        _dtMnItm.Columns.Add("Active", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        _dtMnItm.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtMnItm.Columns.Add("mncatName", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnitmName", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnitmPLU", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mapItmPriceRate", Type.GetType("System.Decimal"))
        _dtMnItm.Columns.Add("mapItmPricePrice", Type.GetType("System.Decimal"))
        _dtMnItm.Columns.Add("mncatid", Type.GetType("System.Int32"))
        _dtMnItm.Columns.Add("mnitmActive", Type.GetType("System.Boolean"))
        _dtMnItm.Columns.Add("mnitmRowVer64", Type.GetType("System.Int64"))
        dv.AllowNew = True

        ' The grid is still auto-generating columns at this point, so it creates one column per
        ' table column. Auto-generation is switched off only afterwards, which keeps those columns
        ' when the data is reloaded; the lookups by name below depend on this order.
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        Dim dgvc As DataGridViewCellStyle = dgLV.Columns("Active").DefaultCellStyle
        If dgvc.Font Is Nothing Then
            dgvc.Font = CType(dgLV.Font.Clone(), Font)
        End If
        ' The Active column is drawn in the Wingdings 2 symbol font, at the grid's own size, so
        ' the "P" written by LVRefreshHeader appears as a symbol rather than as a letter.
        Dim dfStatus As New Font("Wingdings 2", dgvc.Font.Size, FontStyle.Bold, dgvc.Font.Unit)
        dgvc = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        dgvc.Font = dfStatus
        dgvc.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = dgvc
        dgLV.Columns("Active").HeaderText = "Active"

        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mnitmActive").Visible = False
        dgLV.Columns("mnitmid").Visible = False
        dgLV.Columns("mnitmRowVer64").Visible = False
        dgLV.Columns("mncatid").Visible = False

        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mnitmName").HeaderText = "Name"
        dgLV.Columns("mnitmPLU").HeaderText = "PLU"
        dgLV.Columns("mncatName").HeaderText = "Category"

        dgLV.Columns("mapItmPriceRate").HeaderText = "Rate"
        dgLV.Columns("mapItmPriceRate").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("mapItmPriceRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mapItmPriceRate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("mapItmPricePrice").HeaderText = "Price"
        dgLV.Columns("mapItmPricePrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("mapItmPricePrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mapItmPricePrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub

    ''' <summary>
    ''' Builds the category tree in two phases: kitchen nodes with their top-level categories first,
    ''' then nested categories in repeated passes.
    ''' </summary>
    Private Sub LoadTree()

        Dim myListItem As New DataTable
        Dim myChildNode As TreeNode
        Dim myParentNode As TreeNode

        Dim strSQL = "select * from VCatHierachy where mncatHierachyActive=1 and bchid=" & _nRefBachid & "  order by ktnid, mncatIndex"

        mdSqlComm.mdSQLFillData(strSQL, _dtCat, Nothing)
        _lstNode = New List(Of TreeNode)
        Dim szKtnName = ""
        myChildNode = Nothing
        For I = 0 To _dtCat.Rows.Count - 1
            ' The rows are sorted by ktnid, so a change in ktnName starts a new kitchen node.
            ' Every row until the next change belongs under that node.
            If szKtnName <> _dtCat.Rows(I)("ktnName") Then
                '// next top ktn
                szKtnName = _dtCat.Rows(I)("ktnName")
                myChildNode = Me.tvCat.Nodes.Add(szKtnName)
                myChildNode.Tag = New clsCatItem(_dtCat.Rows(I)("ktnid"), 0, I)
                _lstNode.Add(myChildNode)
            End If

            ' Top-level categories (mncatParentid 0) hang directly under the current kitchen node.
            ' That node always exists here, because the first row creates one.
            If _dtCat.Rows(I)("mncatParentid") = 0 Then
                myParentNode = myChildNode.Nodes.Add(_dtCat.Rows(I)("mncatName"))
                myParentNode.Tag = New clsCatItem(0, _dtCat.Rows(I)("mncatid"), I)

                '//Add new node to the node-list:
                _lstNode.Add(myParentNode)
            End If
        Next

        ' Eight passes over all rows. A child is attached only once its parent is already in
        ' _lstNode. For example, a grandchild whose row comes before its parent's row is skipped
        ' on pass 0 and attached on pass 1.
        For K = 0 To 7
            For I = 0 To _dtCat.Rows.Count - 1
                Dim bExist As Boolean = False

                ' Kitchen nodes carry _mncatid 0, so they can never match a positive category id
                ' in the searches below.
                If _dtCat.Rows(I)("mncatParentid") > 0 Then

                    '//check if this node is already in the node list:
                    For J = 0 To _lstNode.Count - 1
                        myParentNode = _lstNode.Item(J)
                        If CType(myParentNode.Tag, clsCatItem)._mncatid = _dtCat.Rows(I)("mncatid") Then
                            bExist = True
                            Exit For
                        End If
                    Next

                    ' The end of a VB For loop is fixed when the loop starts, so nodes added
                    ' during this search are not scanned again within the same search.
                    If Not bExist Then
                        '//Not Exist: find the parent: which is already added before Coz of Parent>>>Child order by:

                        For J = 0 To _lstNode.Count - 1

                            myParentNode = _lstNode.Item(J)
                            If CType(myParentNode.Tag, clsCatItem)._mncatid = _dtCat.Rows(I)("mncatParentid") Then
                                myParentNode = myParentNode.Nodes.Add(_dtCat.Rows(I)("mncatName"))
                                myParentNode.Tag = New clsCatItem(0, _dtCat.Rows(I)("mncatid"), I)

                                '//Add new node to the node-list:
                                _lstNode.Add(myParentNode)

                            End If
                        Next
                    End If
                End If
            Next

        Next


    End Sub

    Private Class clsCatItem

        Public _mncatid As Integer
        Public _ktnid As Integer
        Public _nRowIndex As Integer


        Public Sub New(ByVal ktnid As Integer, ByVal mncatid As Integer, ByVal nRowIndex As Integer)
            _mncatid = mncatid
            _ktnid = ktnid
            _nRowIndex = nRowIndex
        End Sub
    End Class

    ''' <summary>
    ''' Loads the grid with the items for the selected node. For a kitchen node it loads the items
    ''' that have no category in that kitchen; for a category node it loads that category's items.
    ''' Either way, only active items of the current branch are included.
    ''' </summary>
    Private Sub DispDetail(ByVal sender As TreeNode)
        Dim szCond As String = ""
        Dim szStat As String
        Dim oCatItm As clsCatItem

        oCatItm = sender.Tag
        ' Category nodes are tagged with ktnid 0 and kitchen nodes with mncatid 0, so the sign of
        ' _ktnid tells the two kinds apart.
        If oCatItm._ktnid > 0 Then
            szCond = " mncatid is null and ktnid=" & oCatItm._ktnid & " "
        Else
            szCond = " mncatid =" & oCatItm._mncatid & " "
        End If
        szCond += " and mnitmActive=1 and bchid=" & _nRefBachid


        szStat = "select * from VMnItemList where " & szCond & " Order by mnitmSortOrder "

        ' The table is cleared first, so the rows from the previously selected node are replaced
        ' rather than added to.
        _dtMnItm.Clear()
        mdSqlComm.mdSQLFillData(szStat, _dtMnItm, Nothing)

        LVRefreshHeader()
        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Fills the display-only Active column from mnitmActive: "P" when it is True, and empty when
    ''' it is False or DBNull. It then resizes all columns to their contents.
    ''' </summary>
    Private Sub LVRefreshHeader()

        For I = 0 To _dtMnItm.Rows.Count - 1

            If Not IsDBNull(_dtMnItm.Rows(I)("mnitmActive")) AndAlso _dtMnItm.Rows(I)("mnitmActive") = True Then
                _dtMnItm.Rows(I)("Active") = "P"
            Else
                _dtMnItm.Rows(I)("Active") = ""
            End If

        Next

        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub tvCat_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvCat.AfterSelect
        DispDetail(e.Node)
    End Sub

    Private Sub dgLV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        If _FormType = enumFormType.TypeSel Then
            AddItem()
        End If
    End Sub

    ''' <summary>
    ''' Hands the current row's mnitmid and mnitmName to the parent form's CallBack_Select. _fParent
    ''' must be a dlgMnCmbInfo, or the cast fails. Nothing happens when no row is current.
    ''' </summary>
    Public Sub AddItem()
        If dgLV.CurrentRow IsNot Nothing Then
            Dim callback As New CallBack_Select(AddressOf CType(_fParent, dlgMnCmbInfo).CallBack_Select)
            callback.Invoke(dgLV.CurrentRow.Cells("mnitmid").Value, dgLV.CurrentRow.Cells("mnitmName").Value)
        End If
    End Sub
    ''' <summary>
    ''' Signature that the parent form's CallBack_Select method must match.
    ''' </summary>
    Private Delegate Sub CallBack_Select(ByVal mnitmid As Integer, ByVal mnitmName As String)

End Class
