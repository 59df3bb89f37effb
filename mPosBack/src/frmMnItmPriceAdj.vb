' Shows either menu items or item prices in one editable grid, filtered by kitchen and, for branch
' 9999 in the price view, by a group-edit name, and writes edited rows back in a single SQL
' transaction. _nViewType must be set before the form loads, because InitList builds the table and
' grid columns from it and DoSch and Save each branch on it. Load runs InitList, InitVal and the
' group picker setup, then sets _bInit and calls DoSch. Until _bInit is set, the lookup and grid
' events neither query nor mark the form dirty. Grid edits set _bDirty, which closing the form or
' changing a filter checks before offering a save.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Public Class frmMnItmPriceAdj

    ''' <summary>
    ''' Chooses which columns, query and update InitList, DoSch and Save use.
    ''' </summary>
    Public Enum enumViewType
        MenuItem = 0
        ItemPrice = 1
    End Enum
    ''' <summary>
    ''' Public so the caller can pick the view before showing the form; Load reads it.
    ''' </summary>
    Public _nViewType As enumViewType = enumViewType.MenuItem
    ''' <summary>
    ''' The only table bound to the grid. DoSch clears and refills it rather than replacing it, so
    ''' the grid binding made on the first search stays valid.
    ''' </summary>
    Dim _dtList As DataTable

    ''' <summary>
    ''' False during Load so that assigning the lookups' EditValue there does not trigger the save
    ''' prompt, a search or the dirty flag.
    ''' </summary>
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Set by any cell edit and reset at the start of every DoSch, since a reload discards unsaved
    ''' rows.
    ''' </summary>
    Dim _bDirty As Boolean = False
    ''' <summary>
    ''' Maps each group-edit name to its bchinfoid rows, aliased as bchid. It is filled only in the
    ''' price view at branch 9999, the same case in which DoSch and Save read it.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    Dim _nRefBchid As Integer = gnBchid

    ''' <summary>
    ''' Yes tries to save and keeps the form open if saving fails. No closes and discards the edits.
    ''' Cancel keeps the form open.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _bDirty Then
            Select Case MsgBox("Some record has been modified, do you wish to save it?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1)
                Case MsgBoxResult.Yes
                    If Not Save() Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Order matters: the columns must exist before DoSch fills the table, and _bInit is set only
    ''' after every lookup has its starting value.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(frmMnItmPriceAdj))

        InitList()
        InitVal()


        ' The group picker only applies to the price view at branch 9999. In every other case it
        ' is hidden and never read.
        If _nViewType = enumViewType.ItemPrice AndAlso gnBchid = 9999 Then
            Dim oDs As New DataSet
            Dim sSQL As String

            ' Two result sets: distinct active group names for the picker, and every group row,
            ' active or not, with its bchinfoid renamed to bchid for the branch lookups.
            sSQL = " Select bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 " & _
                    "Group by bchinfoGroupEditName order by bchinfoGroupEditName ; "
            sSQL = sSQL & " Select bchinfoid as bchid, bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " order by bchinfoGroupEditName ; "

            mdSQLFillData(sSQL, oDs, Nothing)
            ' When several groups can be edited, the HQ group is taken out of the picker.
            ' AcceptChanges commits the deletes so those rows leave the table.
            If gbHasMultiGroupEdit Then
                For Each oRow As DataRow In oDs.Tables(0).Select("bchinfoGroupEditName='HQ'")
                    oRow.Delete()
                Next
                oDs.AcceptChanges()
            End If

            ' Merge copies the second result set into a standalone table that DoSch and Save later
            ' query with Select.
            _dtGrpEdit = New DataTable
            _dtGrpEdit.Merge(oDs.Tables(1))

            sluBch.Properties.DataSource = oDs.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoGroupEditName"
            sluBch.Properties.DisplayMember = "bchinfoGroupEditName"
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoGroupEditName", mdTools.mdGetLangString("Global", "Group", ""), True, False)
            ' Starts on the first group name. This needs at least one active group row, because
            ' indexing row 0 of an empty table throws.
            sluBch.EditValue = oDs.Tables(0)(0)("bchinfoGroupEditName")
        Else

            lblBch.Visible = False
            sluBch.Visible = False
        End If

        ' From here on, filter changes and cell edits are handled.
        _bInit = True

        DoSch()

    End Sub
    ''' <summary>
    ''' Reloads only after a successful save. The reload also resets _bDirty and returns every row
    ''' to Unchanged.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Not Save() Then Exit Sub
        DoSch()


    End Sub
    ''' <summary>
    ''' Defines matching DataTable and grid columns for the current view. The DataTable column names
    ''' must match the aliases in DoSch's query so the fill lands in them.
    ''' </summary>
    Public Sub InitList()


        _dtList = New DataTable

        ' Only name, active and hide are editable, and those are exactly the fields Save writes
        ' for a menu item.
        If _nViewType = enumViewType.MenuItem Then
            _dtList.Columns.Add("mnitmid", Type.GetType("System.Int32"))
            _dtList.Columns.Add("ktnName", Type.GetType("System.String"))
            _dtList.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
            _dtList.Columns.Add("mnitmName", Type.GetType("System.String"))
            _dtList.Columns.Add("mnitmActive", Type.GetType("System.Boolean"))
            _dtList.Columns.Add("mnitmHide", Type.GetType("System.Boolean"))
            Dim col As DevExpress.XtraGrid.Columns.GridColumn

            ' Hidden key that Save uses in each row's update condition.
            col = gvList.Columns.AddField("mnitmid")
            col.FieldName = "mnitmid"
            col.Caption = "mnitmid"
            col.Visible = False
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("ktnName")
            col.FieldName = "ktnName"
            col.Caption = "Kitchen"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mncatHierachyName")
            col.FieldName = "mncatHierachyName"
            col.Caption = "Category"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mnitmName")
            col.FieldName = "mnitmName"
            col.Caption = "Item Name"
            col.Visible = True
            col.OptionsColumn.AllowEdit = True

            col = gvList.Columns.AddField("mnitmActive")
            col.FieldName = "mnitmActive"
            col.Caption = "Active"
            col.Visible = True
            col.OptionsColumn.AllowEdit = True

            col = gvList.Columns.AddField("mnitmHide")
            col.FieldName = "mnitmHide"
            col.Caption = "Hide"
            col.Visible = True
            col.OptionsColumn.AllowEdit = True


        ElseIf _nViewType = enumViewType.ItemPrice Then
            ' The ids are hidden keys for Save. mapItmNewPrice is the only editable column, and
            ' its value is written into mapItmPricePrice.
            _dtList.Columns.Add("mnitmid", Type.GetType("System.Int32"))
            _dtList.Columns.Add("mnPriceid", Type.GetType("System.Int32"))
            _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
            _dtList.Columns.Add("ktnName", Type.GetType("System.String"))
            _dtList.Columns.Add("mncatHierachyName", Type.GetType("System.String"))
            _dtList.Columns.Add("mnitmName", Type.GetType("System.String"))
            _dtList.Columns.Add("mnPriceName", Type.GetType("System.String"))
            _dtList.Columns.Add("mapItmPricePrice", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("mapItmNewPrice", Type.GetType("System.Decimal"))

            Dim col As DevExpress.XtraGrid.Columns.GridColumn

            col = gvList.Columns.AddField("mnitmid")
            col.FieldName = "mnitmid"
            col.Caption = "mnitmid"
            col.Visible = False
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mnPriceid")
            col.FieldName = "mnPriceid"
            col.Caption = "mnPriceid"
            col.Visible = False
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("ktnid")
            col.FieldName = "ktnid"
            col.Caption = "ktnid"
            col.Visible = False
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("ktnName")
            col.FieldName = "ktnName"
            col.Caption = "Kitchen"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mncatHierachyName")
            col.FieldName = "mncatHierachyName"
            col.Caption = "Category"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mnitmName")
            col.FieldName = "mnitmName"
            col.Caption = "Item Name"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mnPriceName")
            col.FieldName = "mnPriceName"
            col.Caption = "Price Name"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mapItmPricePrice")
            col.FieldName = "mapItmPricePrice"
            col.Caption = "Item Price"
            col.DisplayFormat.FormatType = FormatType.Custom
            ' Two decimals with thousands separators, for example 1234.5 shows as 1,234.50 and -3
            ' shows as -3.00.
            col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
            col.Visible = True
            col.OptionsColumn.AllowEdit = False

            col = gvList.Columns.AddField("mapItmNewPrice")
            col.FieldName = "mapItmNewPrice"
            col.Caption = "New Price"
            col.DisplayFormat.FormatType = FormatType.Custom
            col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
            col.Visible = True
            col.OptionsColumn.AllowEdit = True

        End If

        gvList.OptionsView.ShowAutoFilterRow = True  ' OPTION TO FILTER/SORT
        gvList.OptionsView.ColumnAutoWidth = False
    End Sub
    ''' <summary>
    ''' Fills the kitchen lookup with this branch's kitchens and puts a synthetic ALL row with id -1
    ''' at the top.
    ''' </summary>
    Private Sub InitVal()
        Dim oDs As New DataSet
        Dim sSQL As String
        Dim oRow As DataRow

        sSQL = " SELECT ktnid, ktnName FROM TKitchen WHERE bchid=" & gnBchid & " ORDER BY ktnName " & vbCrLf

        mdSQLFillData(sSQL, oDs, Nothing)

        oRow = oDs.Tables(0).NewRow
        oRow("ktnid") = -1
        oRow("ktnName") = "ALL"
        oDs.Tables(0).Rows.InsertAt(oRow, 0)
        ' Commits the inserted row so the lookup's table has no pending changes.
        oDs.AcceptChanges()

        cbKitchen.Properties.DataSource = oDs.Tables(0)
        cbKitchen.Properties.ValueMember = "ktnid"
        cbKitchen.Properties.DisplayMember = "ktnName"
        cbKitchen.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        cbKitchen.Properties.ShowHeader = False
        With cbKitchen.Properties.Columns
            .Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ktnName", "Kitchen Name"))
        End With

        ' Starts on ALL. _bInit is still False here, so no search runs.
        cbKitchen.EditValue = -1

    End Sub
    ''' <summary>
    ''' Builds the query for the current view from the filters and reloads _dtList. Any unsaved
    ''' edits are lost, which is why callers prompt first.
    ''' </summary>
    Private Sub DoSch()
        Dim sSQL As String
        Dim sWhere As String
        Dim oRows() As DataRow


        Try
            _bDirty = False

            sSQL = ""
            sWhere = ""

            If _nViewType = enumViewType.MenuItem Then

                ' -1 is the ALL row, so no kitchen condition is added. Picking kitchen 3 adds
                ' "a.ktnid=3".
                If cbKitchen.EditValue = -1 Then
                Else
                    If sWhere <> "" Then sWhere = sWhere & " AND "
                    sWhere = sWhere & "a.ktnid=" & cbKitchen.EditValue
                End If

                ' At branch 9999 the menu view is limited to items of bchid 9999. Other branches
                ' get no branch condition.
                If gnBchid = 9999 Then
                    If sWhere <> "" Then sWhere = sWhere & " AND "
                    sWhere = sWhere & "a.bchid=" & gnBchid.ToString
                End If


                sSQL = ""
                sSQL = sSQL & " SELECT a.mnitmid, c.ktnName, b.mncatHierachyName, a.mnitmName, a.mnitmActive, a.mnitmHide " & vbCrLf
                sSQL = sSQL & " FROM TMnItem as a " & vbCrLf
                sSQL = sSQL & " LEFT JOIN VMapItmCatHierachy as b ON a.mnitmid=b.mnitmid AND a.bchid=b.bchid " & vbCrLf
                sSQL = sSQL & " LEFT JOIN TKitchen as c ON a.ktnid=c.ktnid AND a.bchid=c.bchid " & vbCrLf
                If sWhere <> "" Then
                    sSQL = sSQL & " WHERE " & sWhere & vbCrLf
                End If
                sSQL = sSQL & " ORDER BY c.ktnName, b.mncatHierachyName, a.mnitmName " & vbCrLf

            ElseIf _nViewType = enumViewType.ItemPrice Then
                ' Skips price rows whose item has no match and keeps only mapItmPriceType 0.
                sWhere = "b.mnitmid is not null AND a.mapItmPriceType=0"

                If cbKitchen.EditValue = -1 Then
                Else
                    If sWhere <> "" Then sWhere = sWhere & " AND "
                    sWhere = sWhere & "b.ktnid=" & cbKitchen.EditValue
                End If

                ' The selected group name is resolved to its first bchid only. For a group with
                ' rows 12 and 15, the grid shows branch 12's prices, while Save updates both. If
                ' no row matches, no branch condition is added.
                If gnBchid = 9999 Then
                    oRows = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(sluBch.EditValue) & "'")
                    If oRows.Length > 0 Then
                        If sWhere <> "" Then sWhere = sWhere & " AND "
                        sWhere = sWhere & "a.bchid=" & oRows(0).Item("bchid").ToString
                    End If
                End If

                sSQL = ""
                ' The new price comes back null, so it stays empty until the user types one.
                sSQL = sSQL & " SELECT a.mnitmid, a.mnPriceid, b.ktnid, d.ktnName, e.mncatHierachyName, b.mnitmName, c.mnPriceName, a.mapItmPricePrice, null as mapItmNewPrice " & vbCrLf
                sSQL = sSQL & " FROM TMapItmPrice as a " & vbCrLf
                sSQL = sSQL & " LEFT JOIN TMnItem as b ON a.mnitmid=b.mnitmid AND a.bchid=b.bchid " & vbCrLf
                sSQL = sSQL & " LEFT JOIN TMnPrice as c ON a.mnPriceid=c.mnPriceid AND a.bchid=c.bchid " & vbCrLf
                sSQL = sSQL & " LEFT JOIN TKitchen as d ON b.ktnid=d.ktnid AND b.bchid=d.bchid " & vbCrLf
                sSQL = sSQL & " LEFT JOIN VMapItmCatHierachy as e ON a.mnitmid=e.mnitmid AND a.bchid=e.bchid " & vbCrLf
                If sWhere <> "" Then
                    sSQL = sSQL & " WHERE " & sWhere & vbCrLf
                End If
                sSQL = sSQL & " ORDER BY d.ktnName, e.mncatHierachyName, b.mnitmName, c.mnPriceName " & vbCrLf

            End If

            mdWait(True)
            ' Clear keeps the existing DataTable instance, so the grid is bound only on the first
            ' search.
            _dtList.Clear()
            mdSQLFillData(sSQL, _dtList, Nothing)

            If gcList.DataSource Is Nothing Then
                gcList.DataSource = _dtList
            End If


            ' Resizes columns to the new data, since ColumnAutoWidth is off.
            gvList.BestFitColumns()

        Catch ex As Exception
            ' Errors are logged and shown. Finally still turns off the wait indicator.
            clsCommon.LogException("DoSch - MenuItemPriceAdj ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        Finally
            mdWait(False)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when there is nothing to save, nothing changed, or the batch succeeded. Returns
    ''' False after an exception or an error result, which lets the close and filter handlers
    ''' cancel.
    ''' </summary>
    Private Function Save() As Boolean

        Save = False
        ' An empty grid counts as saved, so closing or refiltering can go ahead.
        If _dtList.Rows.Count = 0 Then
            Save = True
            Exit Function
        End If

        Try
            Dim bAny As Boolean
            Dim oRow As DataRow
            Dim sSQLColOrVal As String
            Dim sSQLCol As String
            Dim sSQLVal As String
            Dim sSQLTSql As String
            Dim i As Integer

            bAny = False
            mdWait(True)

            sSQLTSql = ""
            ' All updates plus the revision bookkeeping are collected into one T-SQL batch inside
            ' a transaction.
            sSQLTSql = sSQLTSql & " BEGIN TRANSACTION " & vbCrLf

            If _nViewType = enumViewType.MenuItem Then
                '' MenuItem
                For i = 0 To _dtList.Rows.Count - 1


                    oRow = _dtList.Rows(i)
                    ' Only rows the user edited, which are left in Modified state, produce an
                    ' update.
                    If oRow.RowState = DataRowState.Unchanged Then Continue For
                    bAny = True

                    sSQLCol = ""
                    sSQLColOrVal = ""
                    sSQLVal = ""

                    ' Each editable field goes to mdDBInstString, and the collected sSQLVal is
                    ' added to the batch as an update of TMnItem keyed by mnitmid.
                    mdDBInstString(sSQLCol, sSQLColOrVal, "mnitmName", oRow("mnitmName"), sSQLVal, False)
                    mdDBInstString(sSQLCol, sSQLColOrVal, "mnitmActive", oRow("mnitmActive"), sSQLVal, False)
                    mdDBInstString(sSQLCol, sSQLColOrVal, "mnitmHide", oRow("mnitmHide"), sSQLVal, False)

                    mdSQLTransSet(sSQLTSql, "TMnItem", sSQLVal, "mnitmid=" & oRow("mnitmid"))

                Next i

            ElseIf _nViewType = enumViewType.ItemPrice Then
                '' ItemPrice

                Dim oRows() As DataRow
                Dim sTable As String
                sTable = ""
                ' Collects every bchid of the selected group into an IN list. Rows 12 and 15 give
                ' "12, 15", and with multi-group editing it becomes "12, 15, 9999".
                If gnBchid = 9999 Then
                    oRows = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(sluBch.EditValue) & "'")
                    For i = 0 To oRows.Length - 1
                        If sTable <> "" Then sTable = sTable & ", "
                        sTable = sTable & oRows(i)("bchid").ToString
                    Next

                    If gbHasMultiGroupEdit Then
                        If sTable <> "" Then sTable = sTable & ", "
                        sTable = sTable & "9999"
                    End If

                End If

                For i = 0 To _dtList.Rows.Count - 1

                    oRow = _dtList.Rows(i)
                    If oRow.RowState = DataRowState.Unchanged Then Continue For
                    bAny = True

                    sSQLCol = ""
                    sSQLColOrVal = ""
                    sSQLVal = ""

                    ' The typed new price is run through mdVal and stored as the item's actual
                    ' price.
                    mdDBInstString(sSQLCol, sSQLColOrVal, "mapItmPricePrice", mdVal(oRow("mapItmNewPrice")), sSQLVal, False)

                    If gnBchid = 9999 Then
                        ' Applies the same item and price-level change to every branch in the
                        ' group.
                        mdSQLTransSet(sSQLTSql, "TMapItmPrice", sSQLVal, "mnitmid=" & oRow("mnitmid") & " AND mnPriceid=" & oRow("mnPriceid") & " AND bchid IN (" & sTable & ") ")
                    Else
                        ' Outside branch 9999 the update is keyed only by item and price-level
                        ' ids.
                        mdSQLTransSet(sSQLTSql, "TMapItmPrice", sSQLVal, "mnitmid=" & oRow("mnitmid") & " AND mnPriceid=" & oRow("mnPriceid"))
                    End If



                Next i


            End If


            ' The refresh time and revision counter change in the same transaction as the edits,
            ' so they update only when the edits commit.
            sSQLTSql = sSQLTSql & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

            sSQLTSql = sSQLTSql & " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

            sSQLTSql = sSQLTSql & " COMMIT TRANSACTION " & vbCrLf
            ' The trailing Select 1 gives a successful batch an integer result, which the TypeOf
            ' test below treats as success.
            sSQLTSql = sSQLTSql & " Select 1 " & vbCrLf

            ' If no row changed, nothing is sent and Save still returns True.
            If bAny Then


                Dim oRes As Object

                oRes = mdSQLTransEndRet(sSQLTSql)

                If TypeOf (oRes) Is Integer Then
                    MsgBox(mdGetLangString("Global", "MenuItemPriceUpdateSuccessful", ""), MsgBoxStyle.Information)
                    Save = True
                    Exit Function
                Else
                    ' Any non-integer result is shown as the error text, and Save returns False.
                    MsgBox(oRes, MsgBoxStyle.Exclamation)
                    Exit Function
                End If

            End If

            Save = True
            Exit Function


        Catch ex As Exception
            clsCommon.LogException("Save - MenuItemPriceAdj ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            mdWait(False)
        End Try

    End Function

    ''' <summary>
    ''' Shared by both lookups. Cancelling, or answering Yes when Save fails, keeps the old filter
    ''' value, so the grid and its unsaved edits stay as they were.
    ''' </summary>
    Private Sub cbKitchen_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbKitchen.EditValueChanging, sluBch.EditValueChanging
        If Not _bInit Then Exit Sub

        If _bDirty Then
            Select Case MsgBox("Some record has been modified, do you wish to save it?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1)
                Case MsgBoxResult.Yes
                    If Not Save() Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs after a filter change is accepted. By then any edits were saved or deliberately
    ''' discarded.
    ''' </summary>
    Private Sub cbKitchen_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbKitchen.EditValueChanged, sluBch.EditValueChanged
        If Not _bInit Then Exit Sub

        DoSch()
    End Sub
    ''' <summary>
    ''' Any cell edit marks the form dirty, even when the value is edited back to its original.
    ''' </summary>
    Private Sub gvList_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvList.CellValueChanged
        If Not _bInit Then Exit Sub

        _bDirty = True

    End Sub

End Class
