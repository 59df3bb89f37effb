' Dialog that assigns menu items to department categories in an editable grid, then rewrites the
' whole item-to-category mapping table in one transaction. On load, the category list is read
' first into _dtCat, which feeds the grid's combo column. The grid columns are then built and the
' current item mappings are loaded into lcdtList. Typing a category name that isn't in _dtCat
' cancels validation and uses tmAddCat to open a separate dialog afterwards. Save turns each row's
' category name into an id before it builds the SQL batch.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class dlgMnKtnDtlCat

    ''' <summary>
    ''' Grid rows: one per item, holding the item id, its category id and name, and, after
    ''' DispDetail's merge, the mncatid column that the hierarchy filter uses.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Department categories in index order; this one instance backs the combo column, the
    ''' name-to-id lookup in Save and the add dialog.
    ''' </summary>
    Public _dtCat As New DataTable
    ''' <summary>
    ''' Cell whose edit was cancelled for an unknown name, kept so the timer tick can select it
    ''' again.
    ''' </summary>
    Public _datagridviewcell As DataGridViewCell

    ''' <summary>
    ''' Text typed into the combo that matched no category name, passed to the add dialog.
    ''' </summary>
    Public _szAdd As String

    Private Sub dlgMnKtnDtlCatInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgMnKtnDtlCatInfo))
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnKtnDtlCat_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgMnKtnDtlCat))

        ' LoadCat has to run before InitListItem, because the combo column binds to _dtCat when it
        ' is created.
        Call LoadCat()
        Call InitListStyle()
        Call InitListItem()
        Call DispDetail()
    End Sub

    Private Sub InitListStyle()

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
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
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False

    End Sub

    ''' <summary>
    ''' Defines the list schema, binds it through a DataView and adds a category combo column bound
    ''' to _dtCat.
    ''' </summary>
    Private Sub InitListItem()
        Dim col2 As DataGridViewComboBoxColumn

        Dim dv As New DataView(lcdtList)

        lcdtList.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mnktndtlcatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmName", Type.GetType("System.String"))

        lcdtList.Columns.Add("mnktndtlcatName", Type.GetType("System.String"))

        dv.AllowNew = True
        ' Columns are generated from the view here, before AutoGenerateColumns is turned off, so
        ' the by-name lookups below find the generated columns.
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        col2 = New DataGridViewComboBoxColumn()

        col2.HeaderText = "Dept. Category"
        col2.Name = "mnktndtlcatName"
        col2.DataPropertyName = "mnktndtlcatName"
        col2.Width = 150
        col2.FlatStyle = FlatStyle.Flat
        col2.DataSource = _dtCat

        col2.ValueMember = "mnktndtlcatName"
        col2.DisplayMember = "mnktndtlcatName"
        col2.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns.Add(col2)


        dgLV.Columns("mnitmid").Visible = False
        dgLV.Columns("mnktndtlcatName").Visible = False
        dgLV.Columns("mnktndtlcatid").Visible = False

        dgLV.Columns("mncatHierachyName").ReadOnly = True
        dgLV.Columns("mnitmName").ReadOnly = True

        dgLV.Columns("mnitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "mnitmName", "Name")
        dgLV.Columns("mncatHierachyName").HeaderText = mdTools.mdGetLangString(Me.Name, "mncatHierachyName", "Category")

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Runs one batch with two SELECTs, so ds holds the category list in Tables(0) and the category
    ''' hierarchy in Tables(1).
    ''' </summary>
    Private Sub LoadCat()
        Dim ds As New DataSet
        Dim sSQL As String
        Dim dr As DataRow

        sSQL = " Select mnktndtlcatid,mnktndtlcatName,mnktndtlcatIndex from TMnKtnDtlCat  order by mnktndtlcatIndex; "
        sSQL = sSQL & " Select  mncatid ,ktnName + '> ' + mncatHierachyName as mncatHierachyName from VCatHierachy order by mncatHierachyName;"

        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)

        ' An "(All)" row with mncatid 0 is put at index 0, and cbCat_SelectedIndexChanged treats
        ' index 0 as "no filter".
        dr = ds.Tables(1).NewRow
        dr("mncatid") = 0

        dr("mncatHierachyName") = "(All)"
        ds.Tables(1).Rows.InsertAt(dr, 0)

        _dtCat.Merge(ds.Tables(0))

        cbCat.DisplayMember = "mncatHierachyName"
        cbCat.ValueMember = "mncatid"
        cbCat.DataSource = ds.Tables(1)

    End Sub

    ''' <summary>
    ''' Reloads every mapped item together with its hierarchy name and mncatid.
    ''' </summary>
    Private Sub DispDetail()
        Dim ds As New DataSet
        Dim sSQL As String

        sSQL = " SELECT     VMapItmCatHierachy.mnitmid as mnitmid, VMapItmCatHierachy.mnitmName as mnitmName, VMapItmCatHierachy.mncatHierachyName as mncatHierachyName " _
        & " , VMapMnItmKtnDtlCat.mnktndtlcatName as mnktndtlcatName, VMapMnItmKtnDtlCat.mnktndtlcatid as mnktndtlcatid,mncatid " _
        & " FROM VMapMnItmKtnDtlCat INNER JOIN VMapItmCatHierachy ON VMapMnItmKtnDtlCat.mnitmid = VMapItmCatHierachy.mnitmid "


        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
        lcdtList.Clear()

        ' Merge adds columns missing from lcdtList, such as mncatid, by default, and that column
        ' is what the row filter tests.
        lcdtList.Merge(ds.Tables(0))
        ' Marks the loaded rows as unchanged.
        lcdtList.AcceptChanges()
    End Sub


    Private Sub dgLV_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgLV.EditingControlShowing
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then

            Dim cb As DataGridViewComboBoxEditingControl = CType(e.Control, DataGridViewComboBoxEditingControl)
            ' DropDown style lets the user type names that aren't in the list.
            cb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown

            ' The editing control is reused between edits, so the handler is removed before it is
            ' added to keep it attached only once.
            RemoveHandler cb.Validating, AddressOf Combo_Validating
            AddHandler cb.Validating, AddressOf Combo_Validating

        End If
    End Sub

    Private Sub Combo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)

        Dim cb As DataGridViewComboBoxEditingControl = CType(sender, DataGridViewComboBoxEditingControl)
        Dim dgv As DataGridView = cb.EditingControlDataGridView
        Dim newValue As String = cb.Text
        Dim Found As Boolean
        Dim cbcol As DataGridViewComboBoxColumn

        ' An empty entry clears the cell to DBNull, and Save then gives that row id 0 and writes
        ' no mapping for it.
        If newValue = "" Then
            cb.Text = Nothing
            dgv.CurrentCell.Value = DBNull.Value
            Exit Sub
        End If

        Found = False
        For i As Integer = 0 To _dtCat.Rows.Count - 1
            If _dtCat.Rows(i)("mnktndtlcatName") = newValue Then
                Found = True
                Exit For
            End If
        Next

        ' An unknown name keeps the editor open by cancelling validation, and the add dialog is
        ' opened later from the timer tick rather than inside this event.
        If Found = False Then

            _szAdd = newValue
            tmAddCat.Start()
            _datagridviewcell = dgv.CurrentCell
            e.Cancel = True

            Exit Sub
        End If


        ' ***************************************************
        '   add if not exist in the list
        ' ***************************************************


        If Not cb.FindStringExact(newValue) = -1 Then
            Exit Sub
        End If

        cbcol = CType(dgv.Columns(dgv.CurrentCell.ColumnIndex), DataGridViewComboBoxColumn)

        '' Add the value to the items collection of both the editing 
        '' control and the combo box column.
        cb.Items.Add(newValue)
        cbcol.Items.Add(newValue)
        dgv.CurrentCell.Value = newValue

    End Sub

    ''' <summary>
    ''' The timer is stopped first so the dialog opens once per unknown name. If the user confirms,
    ''' the name from the dialog's text box is written into the saved cell.
    ''' </summary>
    Private Sub tmAddCat_Tick(sender As System.Object, e As System.EventArgs) Handles tmAddCat.Tick
        tmAddCat.Stop()
        dgLV.CurrentCell = _datagridviewcell

        Dim MyDlg As dlgMnKtnDtlCatInfo
        MyDlg = New dlgMnKtnDtlCatInfo()

        MyDlg.txtName.Text = _szAdd
        ' Hands over the same DataTable instance, not a copy.
        MyDlg._dtCat = _dtCat

        If MyDlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            dgLV.CurrentCell.Value = MyDlg.txtName.Text
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the batch result is an Integer. Any other result is shown to the user
    ''' and the dialog stays open.
    ''' </summary>
    Private Function Save() As Boolean

        Dim bRet As Boolean = False
        Dim sSQL, sql0, sField, sValue As String
        Dim j, i As Integer

        dgLV.EndEdit()

        ' Turns each row's category name into its id. A null name gives id 0. The inner loop
        ' doesn't stop at the first match, so when two categories share a name, the later row's id
        ' is kept. Example: name "Grill" on the _dtCat row with id 3 sets mnktndtlcatid to 3.
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i)("mnktndtlcatName") Is DBNull.Value Then
                lcdtList.Rows(i)("mnktndtlcatid") = 0
            Else
                For j = 0 To _dtCat.Rows.Count - 1
                    If _dtCat.Rows(j)("mnktndtlcatName") = lcdtList.Rows(i)("mnktndtlcatName") Then
                        lcdtList.Rows(i)("mnktndtlcatid") = _dtCat.Rows(j)("mnktndtlcatid")
                    End If

                Next


            End If
        Next

        sSQL = ""
        sField = ""
        sValue = ""

        sql0 = ""
        sql0 = sql0 & " declare @Count int " & vbCrLf
        sql0 = sql0 & " declare @id int " & vbCrLf
        sql0 = sql0 & " begin transaction " & vbCrLf '-------------------------------- BEGIN

        ' A delete on TMapMnKtnDtlCat with an empty condition is put at the start of the
        ' transaction, so the inserts below replace the table's contents.
        mdSqlTSql.mdSQLTransDelete(sql0, "TMapMnKtnDtlCat", "")

        ' Rows whose name is null, Nothing or empty are skipped, so those items end up with no
        ' mapping row.
        For i = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i)("mnktndtlcatName") IsNot DBNull.Value Then

                If (lcdtList.Rows(i)("mnktndtlcatName") Is Nothing) Then
                    Continue For
                End If

                If lcdtList.Rows(i)("mnktndtlcatName") = "" Then
                    Continue For
                End If

                sSQL = ""
                sField = ""
                sValue = ""

                ' Builds the column list and the value list for one insert of (mnktndtlcatid,
                ' mnitmid).
                mdDBUtil.mdDBInstString(sSQL, sField, "mnktndtlcatid", CInt(lcdtList.Rows(i)("mnktndtlcatid")), sValue, False)
                mdDBUtil.mdDBInstString(sSQL, sField, "mnitmid", CInt(lcdtList.Rows(i)("mnitmid")), sValue, False)
                mdSqlTSql.mdSQLTransInsert(sql0, "TMapMnKtnDtlCat", sSQL, sField)

            End If
        Next


        sql0 = sql0 & " COMMIT TRANSACTION " & vbCrLf
        ' The trailing "select 0" gives a result that is checked as an Integer below.
        sql0 = sql0 & " select 0 " & vbCrLf
        mdUtil.mdWait(True)
        Dim ret As Object
        ret = mdSqlComm.mdSQLTransEndRet(sql0)
        mdUtil.mdWait(False)

        If (TypeOf ret Is Integer) Then

        Else
            MsgBox(ret, MsgBoxStyle.Exclamation)
            Save = False
            Exit Function
        End If

        bRet = True
        Save = bRet

    End Function

    Private Sub cbCat_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCat.SelectedIndexChanged

        ' SelectedIndexChanged can fire while cbCat is bound in LoadCat, which runs before the
        ' grid has a data source.
        If dgLV.DataSource Is Nothing Then
            Return
        End If

        Dim dv As DataView = dgLV.DataSource

        If cbCat.SelectedIndex = 0 Then
            dv.RowFilter = ""
            Return
        End If
        ' Filters the view on the merged mncatid column. For example, selecting the hierarchy with
        ' mncatid 5 gives "mncatid=5".
        dv.RowFilter = "mncatid=" & cbCat.SelectedValue & ""

    End Sub
End Class
