' Shows a checkbox grid where the user picks which kitchens, menu categories, price categories or
' item properties are mapped, and returns the picked ids in _lstMapID. The caller sets
' _DialogType, _lstMapID and _nRefBchid before showing the form, and also _nKtnId or _nMnItmId
' when the type needs them. Load adds the columns to lcdtList, binds the table to the grid, fills
' it from the database, then ticks Active on each row whose id is already in _lstMapID. OK
' rebuilds _lstMapID from the ticked rows before closing, while Cancel leaves it as passed in.
' Every step branches on _DialogType, so each type has its own column set, query, id column and
' save routine.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Color

Public Class dlgMapList
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the rows shown in the grid. Its columns are added per type in InitListItem, and its
    ''' Active column is what DispDetail ticks and what Save reads.
    ''' </summary>
    Public lcdtList As New System.Data.DataTable
    ''' <summary>
    ''' Holds the mapped ids on entry and the ticked ids after OK. It is not created here, so the
    ''' caller must assign a list before showing the form with any type other than TypeNon, or
    ''' DispDetail and Save hit Nothing.
    ''' </summary>
    Public _lstMapID As List(Of Integer)
    ''' <summary>
    ''' Selects the branch taken by InitForm, InitListItem, LoadDetail, DispDetail, Save and
    ''' btAdd_Click. With TypeNon, all of them do nothing.
    ''' </summary>
    Public _DialogType As enumDialogType
    ''' <summary>
    ''' Filters the category and price queries. For properties with no menu item, it only decides
    ''' whether the branch-wide list loads at all. It is also passed to the new-price dialog.
    ''' </summary>
    Public _nKtnId As Integer = 0       'kitchen id
    ''' <summary>
    ''' When this is nonzero, the property list comes from the item's mapping view instead of the
    ''' whole property table.
    ''' </summary>
    Public _nMnItmId As Integer = 0     'Menu item id
    ''' <summary>
    ''' Filled in Load only when _szGrpEditName is not empty, and stays Nothing otherwise.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    Public _szGrpEditName As String = ""
    ''' <summary>
    ''' The branch filter used in every load query of this form.
    ''' </summary>
    Public _nRefBchid As Integer = 0

    Public Enum enumDialogType
        TypeNon = 0
        TypeUsrKitchen = 1      'mapped user to kitchen
        TypeItmCat = 2          'mapped item to catagory
        TypeItmPrice = 3        'mapped Item to price category
        TypeItmProp = 4         'mapped Item to properties
    End Enum
    ''' <summary>
    ''' Save runs before DialogResult is set, so once ShowDialog returns OK the caller can read the
    ''' rebuilt _lstMapID.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Call Save()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKitchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgMapList))
        '2.1.2
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then     'when not admin mode branch
            btAdd.Visible = False
        End If
        '2.2.5
        '//// for group edits
        If _szGrpEditName = "" Then
        Else
            Dim szSQL As String
            ' Single quotes in the group name are doubled so the name stays one N'' string
            ' literal. The numeric branch id is joined in without quotes.
            szSQL = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & _
            " and bchinfoActive=1 and bchinfoGroupEditName=N'" & _szGrpEditName.Replace("'", "''") & "' ; "
            _dtGrpEdit = New DataTable
            Call mdSqlComm.mdSQLFillData(szSQL, _dtGrpEdit, Nothing)
        End If

        ' The order matters: InitListItem must add the columns to lcdtList before LoadDetail fills
        ' it, and DispDetail can only tick rows once they are loaded.
        Call InitForm()
        Call InitListStyle()
        Call InitListItem()
        Call LoadDetail()
        Call DispDetail()
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        '2.1.1
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        '2.1.4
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
        ' Each name column is made read-only on its own in the InitListItem_ routines, which
        ' leaves Active as the only editable visible column.
        dgLV.ReadOnly = False       'for checkbox to allow edit
    End Sub

    Private Sub InitListItem()
        If _DialogType = enumDialogType.TypeUsrKitchen Then
            Call InitListItem_UsrKitchen()
        ElseIf _DialogType = enumDialogType.TypeItmCat Then
            Call InitListItem_ItmCat()
        ElseIf _DialogType = enumDialogType.TypeItmPrice Then
            Call InitListItem_ItmPrice()
        ElseIf _DialogType = enumDialogType.TypeItmProp Then
            Call InitListItem_ItmProp()
        End If

    End Sub

    ''' <summary>
    ''' This runs after the branch check in Load, so the dialog type and the branch together decide
    ''' the final visibility of the New button.
    ''' </summary>
    Private Sub InitForm()
        If _DialogType = enumDialogType.TypeUsrKitchen Then
            btAdd.Visible = False
        ElseIf _DialogType = enumDialogType.TypeItmCat Then
            btAdd.Visible = False
        ElseIf _DialogType = enumDialogType.TypeItmPrice Then
            btAdd.Visible = (gnBchid = 9999 OrElse gnBchid = 0)
        ElseIf _DialogType = enumDialogType.TypeItmProp Then
            btAdd.Visible = (gnBchid = 9999 OrElse gnBchid = 0)
        End If

    End Sub

    Private Sub InitListItem_ItmCat()     'mncat
        Dim dvKit As New DataView(Me.lcdtList)

        Me.lcdtList.Columns.Add("mncatid", Type.GetType("System.Int32"))
        Me.lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        Me.lcdtList.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
        Me.lcdtList.Columns.Add("Active", Type.GetType("System.Boolean"))

        dvKit.AllowNew = True   'show virtual add row ( * )
        ' Binding happens after the columns exist and while AutoGenerateColumns still has its
        ' default of True, so the grid makes one column per table column. The header code below
        ' can then find them by name. The other InitListItem_ routines follow the same pattern.
        dgLV.DataSource = dvKit

        ' set header
        dgLV.AutoGenerateColumns = False
        ' The id columns are hidden but kept in the table, because DispDetail_ItmCat and
        ' Save_ItmCat read mncatid.
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mncatid").Visible = False
        dgLV.Columns("mncatHierachyName").ReadOnly = True
        dgLV.Columns("mncatHierachyName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = FromArgb(249, 244, 232)
    End Sub

    Private Sub InitListItem_UsrKitchen()    'main-kitchen
        Dim dvKit As New DataView(Me.lcdtList)

        Me.lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        Me.lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        Me.lcdtList.Columns.Add("Active", Type.GetType("System.Boolean"))
        dvKit.AllowNew = True   'show virtual add row ( * )
        dgLV.DataSource = dvKit

        ' set header
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("ktnName").ReadOnly = True
        dgLV.Columns("ktnName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = FromArgb(249, 244, 232)

    End Sub

    Private Sub InitListItem_ItmPrice()    'main-price
        Dim dvKit As New DataView(Me.lcdtList)

        Me.lcdtList.Columns.Add("mnPriceid", Type.GetType("System.Int32"))
        Me.lcdtList.Columns.Add("mnPriceName", Type.GetType("System.String"))
        Me.lcdtList.Columns.Add("Active", Type.GetType("System.Boolean"))
        dvKit.AllowNew = True   'show virtual add row ( * )
        dgLV.DataSource = dvKit

        ' set header
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("mnPriceid").Visible = False
        dgLV.Columns("mnPriceName").ReadOnly = True
        dgLV.Columns("mnPriceName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = FromArgb(249, 244, 232)

    End Sub

    Private Sub InitListItem_ItmProp()
        Dim dvKit As New DataView(Me.lcdtList)

        Me.lcdtList.Columns.Add("mnpropid", Type.GetType("System.Int32"))
        Me.lcdtList.Columns.Add("mnpropName", Type.GetType("System.String"))
        Me.lcdtList.Columns.Add("Active", Type.GetType("System.Boolean"))
        dvKit.AllowNew = True   'show virtual add row ( * )
        dgLV.DataSource = dvKit

        ' set header
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("mnpropid").Visible = False
        dgLV.Columns("mnpropName").ReadOnly = True
        dgLV.Columns("mnpropName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = FromArgb(249, 244, 232)

    End Sub

    Private Sub DispDetail()
        If _DialogType = enumDialogType.TypeUsrKitchen Then
            Call DispDetail_UsrKitchen()
        ElseIf _DialogType = enumDialogType.TypeItmCat Then
            Call DispDetail_ItmCat()
        ElseIf _DialogType = enumDialogType.TypeItmPrice Then
            Call DispDetail_ItmPrice()
        ElseIf _DialogType = enumDialogType.TypeItmProp Then
            Call DispDetail_ItmProp()
        End If
    End Sub

    Private Sub DispDetail_UsrKitchen()    'main-kitchen
        Dim nR As Integer
        Dim nM As Integer
        ' The nested scan compares every loaded row with every mapped id. For example, with
        ' _lstMapID {3, 7} and loaded ktnid values 1, 3 and 5, only the row with 3 is ticked. Id 7
        ' has no row, so it is not shown and will be missing from _lstMapID after OK.
        For nR = 0 To lcdtList.Rows.Count - 1
            For nM = 0 To _lstMapID.Count - 1
                If lcdtList.Rows(nR).Item("ktnid") = _lstMapID.Item(nM) Then
                    lcdtList.Rows(nR).Item("Active") = True
                End If
            Next
        Next

    End Sub

    Private Sub DispDetail_ItmCat()    'mncat
        Dim nR As Integer
        Dim nM As Integer
        ' Uses the same matching as the kitchen case but on mncatid. Rows that match no id keep
        ' the Active value they were loaded with.
        For nR = 0 To lcdtList.Rows.Count - 1
            For nM = 0 To _lstMapID.Count - 1
                If lcdtList.Rows(nR).Item("mncatid") = _lstMapID.Item(nM) Then
                    lcdtList.Rows(nR).Item("Active") = True
                End If
            Next
        Next

    End Sub

    '2.3.0
    Private Sub DispDetail_ItmPrice()    'main-prices
        Dim nR As Integer
        Dim nM As Integer
        ' Matches on mnPriceid, so only price categories loaded for _nKtnId can appear ticked.
        For nR = 0 To lcdtList.Rows.Count - 1
            For nM = 0 To _lstMapID.Count - 1
                If lcdtList.Rows(nR).Item("mnPriceid") = _lstMapID.Item(nM) Then
                    lcdtList.Rows(nR).Item("Active") = True
                End If
            Next
        Next
    End Sub

    Private Sub DispDetail_ItmProp()
        Dim nR As Integer
        Dim nM As Integer
        For nR = 0 To lcdtList.Rows.Count - 1
            For nM = 0 To _lstMapID.Count - 1
                ' Matches on mnpropid, whichever of the two property queries filled the table.
                If lcdtList.Rows(nR).Item("mnpropid") = _lstMapID.Item(nM) Then
                    lcdtList.Rows(nR).Item("Active") = True
                End If
            Next
        Next
    End Sub

    'load all kitchen
    Private Sub LoadKitchen()
        Dim szSQL As String
        ' Loads every kitchen of the reference branch, ordered by ktnid, not just the mapped ones,
        ' so the user can tick any of them.
        szSQL = " Select * from TKitchen where bchid=" & _nRefBchid & " Order by ktnid"
        Call mdSqlComm.mdSQLFillData(szSQL, Me.lcdtList, Nothing)
    End Sub

    Private Sub LoadMnCat()
        Dim szSQL As String
        ' Categories are limited to _nKtnId within the reference branch.
        szSQL = " Select * from VCatHierachy where ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & " Order by mncatid"
        Call mdSqlComm.mdSQLFillData(szSQL, Me.lcdtList, Nothing)
    End Sub

    Private Sub LoadItmPrice()
        Dim szSQL As String
        ' Price categories are limited to one kitchen of the reference branch.
        szSQL = " Select * from TMnPrice  where ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & " Order by mnPriceid"
        Call mdSqlComm.mdSQLFillData(szSQL, Me.lcdtList, Nothing)
    End Sub

    Private Sub LoadItmProp()
        Dim szSQL As String
        ' With a menu item given, only the properties tied to that item through the mapping view
        ' load. Without one, nothing loads when _nKtnId is 0; otherwise all properties of the
        ' branch load, and the kitchen id plays no part in that filter.
        If Not (_nMnItmId = 0) Then
            szSQL = " Select * from VMapItmProp  where mnitmid=" & _nMnItmId & " and bchid=" & _nRefBchid & " Order by mnitmid"
            Call mdSqlComm.mdSQLFillData(szSQL, Me.lcdtList, Nothing)
        Else
            If _nKtnId = 0 Then
            Else
                szSQL = " Select * from TMnProp where bchid=" & _nRefBchid & "  " & " Order by mnPropid"
                Call mdSqlComm.mdSQLFillData(szSQL, Me.lcdtList, Nothing)
            End If

        End If
    End Sub

    Private Sub LoadDetail()
        If _DialogType = enumDialogType.TypeUsrKitchen Then
            Call LoadKitchen()
        ElseIf _DialogType = enumDialogType.TypeItmCat Then
            Call LoadMnCat()
        ElseIf _DialogType = enumDialogType.TypeItmPrice Then
            Call LoadItmPrice()
        ElseIf _DialogType = enumDialogType.TypeItmProp Then
            Call LoadItmProp()
        End If

        ' Runs after whichever load branch ran, so it works on the filled grid.
        Call clsLV.LVAutoColumn(Me.dgLV)
    End Sub

    Private Sub Save()
        If _DialogType = enumDialogType.TypeUsrKitchen Then
            Call Save_UsrKitchen()
        ElseIf _DialogType = enumDialogType.TypeItmCat Then
            Call Save_ItmCat()
        ElseIf _DialogType = enumDialogType.TypeItmPrice Then
            Call Save_ItmPrice()
        ElseIf _DialogType = enumDialogType.TypeItmProp Then
            Call Save_ItmProp()
        End If
    End Sub

    Private Sub Save_UsrKitchen()    'main-kitchen
        Dim nR As Integer
        ' The list is cleared and rebuilt only from rows present in lcdtList, so ids that had no
        ' loaded row are dropped. A DBNull Active is skipped rather than compared with True.
        _lstMapID.Clear()
        For nR = 0 To Me.lcdtList.Rows.Count - 1
            If IsDBNull(Me.lcdtList.Rows(nR).Item("Active")) = False Then
                If Me.lcdtList.Rows(nR).Item("Active") = True Then
                    _lstMapID.Add(Me.lcdtList.Rows(nR).Item("ktnid"))
                End If
            End If
        Next
    End Sub

    Private Sub Save_ItmCat()    'mncat
        Dim nR As Integer
        ' Rebuilds the list the same way as Save_UsrKitchen, but keyed on mncatid.
        _lstMapID.Clear()
        For nR = 0 To Me.lcdtList.Rows.Count - 1
            If IsDBNull(Me.lcdtList.Rows(nR).Item("Active")) = False Then
                If Me.lcdtList.Rows(nR).Item("Active") = True Then
                    _lstMapID.Add(Me.lcdtList.Rows(nR).Item("mncatid"))
                End If
            End If
        Next

    End Sub

    Private Sub Save_ItmPrice()
        Dim nR As Integer
        ' Collects mnPriceid values, including any rows btAdd_Click added this session, since
        ' those are created with Active set.
        _lstMapID.Clear()
        For nR = 0 To Me.lcdtList.Rows.Count - 1
            If IsDBNull(Me.lcdtList.Rows(nR).Item("Active")) = False Then
                If Me.lcdtList.Rows(nR).Item("Active") = True Then
                    _lstMapID.Add(Me.lcdtList.Rows(nR).Item("mnPriceid"))
                End If
            End If
        Next
    End Sub

    Private Sub Save_ItmProp()
        Dim nR As Integer
        _lstMapID.Clear()
        For nR = 0 To Me.lcdtList.Rows.Count - 1
            If IsDBNull(Me.lcdtList.Rows(nR).Item("Active")) = False Then
                If Me.lcdtList.Rows(nR).Item("Active") = True Then
                    _lstMapID.Add(Me.lcdtList.Rows(nR).Item("mnPropid"))
                End If
            End If
        Next
    End Sub

    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAdd.Click
        ' Only the price and property types add anything. For the kitchen and category types,
        ' whose button InitForm hides, the click does nothing.
        If Not (_DialogType = enumDialogType.TypeUsrKitchen) Then
            If Not (_DialogType = enumDialogType.TypeItmCat) Then
                If _DialogType = enumDialogType.TypeItmPrice Then
                    Dim dlg As New dlgMnPriceEdit
                    dlg._bSave = True
                    dlg.Text = "New Item Price Property"
                    dlg._nKtnid = Me._nKtnId
                    ' The new row is added only on OK, using the id the edit dialog reports in
                    ' _id. It is created with Active True so the next Save puts it into _lstMapID.
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dR As DataRow
                        dR = lcdtList.NewRow
                        dR.Item("mnPriceid") = dlg._id
                        dR.Item("mnPriceName") = dlg.txtName.Text.Trim
                        dR.Item("Active") = True
                        lcdtList.Rows.Add(dR)
                    End If
                ElseIf _DialogType = enumDialogType.TypeItmProp Then

                    Dim dlg As New dlgMnPropAddNew
                    dlg.Text = "New Item Property"
                    dlg._bSave = True
                    ' Caps the new property name at 40 characters and starts the price at 0.00.
                    dlg.txtName.MaxLength = 40
                    dlg.txtPrice.Text = "0.00"
                    ' As with prices, the row appears only on OK and is already ticked, so OK on
                    ' this form maps it.
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dR As DataRow
                        dR = lcdtList.NewRow
                        dR.Item("mnpropid") = dlg._id
                        dR.Item("mnpropName") = dlg.txtName.Text.Trim
                        dR.Item("Active") = True
                        lcdtList.Rows.Add(dR)
                    End If
                End If
            End If
        End If
    End Sub

End Class
