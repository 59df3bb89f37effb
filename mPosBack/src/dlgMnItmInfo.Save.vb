' Saves the menu-item dialog by checking the form, working out which of the item row and its
' category, price, property and store-item mappings must be written, and sending all of it to SQL
' Server as one T-SQL batch. Save compares the loaded row in _dtMnItem with the controls, and
' combines that with the dialog's _Dirty flags, which are set outside this file. When nothing
' differs on an existing item, it returns True without touching the database. The batch first
' checks that every loaded row version still exists and that the PLU is free, and returns a
' message string instead of writing if either check fails. Otherwise it writes each changed table
' inside one transaction and keeps the id it selects at the end in _nId.
Imports mPosBack.mdSqlComm
Imports DevExpress.XtraEditors

Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports Newtonsoft.Json

Partial Public Class dlgMnItmInfo
    Inherits Form

    ''' <summary>
    ''' Returns False when a check fails or the user cancels a prompt, because Exit Function leaves
    ''' the default. Returns True when an existing item has no changes. Otherwise it returns whether
    ''' the batch handed back an integer id. For an existing item, _dtMnItem must already hold the
    ''' loaded row, and every row-version table and mapping table read below must already be filled.
    ''' </summary>
    Private Function Save() As Boolean
        Dim sCol As String, sVal As String, sSQL As String, sTSQL As String
        Dim sMapCol As String, sMapVal As String
        Dim bUpdateItem As Boolean, nCnt As Integer, bOK As Boolean, nRecAdd As Integer
        Dim sErrMsg As String, objRetVal As Object, nPLUAcc As Integer

        ' bOK stays False until the batch returns an integer id, so any path that reaches the end
        ' without one reports failure.
        nRecAdd = 0
        bUpdateItem = False
        bOK = False

        'Check validation.
        'Check Item Name.
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("resLang", "ItemNameCannotEmpty", ""), vbExclamation)
            Exit Function
        End If

        'Check SST Code
        If cbSSTCode.Visible Then
            ' EditValue is compared as a number, and Nothing or 0 means no SST code was picked.
            ' The check runs only while the combo is visible, so with the combo hidden the save
            ' goes on without a code.
            If cbSSTCode.EditValue Is Nothing OrElse cbSSTCode.EditValue = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "SSTCodeCannotEmpty", "SST Code Cannot Empty"), vbExclamation)
                Exit Function
            End If
        End If

        'Check price.
        If cbPriceType.SelectedIndex = 1 Then
            ' Index 1 is rate pricing, and a rate of 0 or below is refused. Index 2 has no check
            ' in this block.
            If mdUtil.mdVal(txtPriceUseRate.Text) <= 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "PriceRateCannotEmpty", "Price Rate Cannot Empty"), vbExclamation)
                Exit Function
            End If
        ElseIf cbPriceType.SelectedIndex = 0 Then
            ' Index 0 is the list of fixed prices in _dtItmPrice, which must hold at least one
            ' row.
            If _dtItmPrice.Rows.Count = 0 Then
                MsgBox(mdTools.mdGetLangString("resLang", "PriceCannotEmpty", ""), vbExclamation)
                Exit Function
            End If

            ' Each zero-priced row prompts on its own. With two zero rows the user sees the prompt
            ' twice, and Cancel on either one stops the save. OK on every prompt keeps the zero
            ' prices.
            For nCnt = 0 To _dtItmPrice.Rows.Count - 1
                If _dtItmPrice.Rows(nCnt)("mapItmPricePrice") = 0 Then
                    If MsgBox(mdTools.mdGetLangString("Global", "PriceIsEmptyDoYouWantToSave", ""), vbOKCancel + vbExclamation) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                End If
            Next
        End If

        ' A blank receipt name falls back to the trimmed item name, so the change comparison and
        ' the writes below both see the filled-in value.
        If txtRcpName.Text.Trim = "" Then txtRcpName.Text = txtName.Text.Trim

        '===>
        'Save Item.
        'Save all above checked value into table.
        'Messy.

        'We have 5 tables.
        '1. TMnItem
        '2. TMapItmCat
        '3. TMapItmPrice
        '4. TMapItmProp
        '5. TMapStoItm
        '
        'First check whether need update item or not.
        'After all update / insert finish, insert into TChgTbl & update change indicator
        If _nId <> 0 Then 'Might be update.
            'Check any changes in item.
            If _dtMnItem.Rows(0)("mnitmName") <> txtName.Text.Trim Then
                ' Any single difference between the loaded row and the controls marks TMnItem for
                ' a full write. The checks never stop early; each one can only set the flag.
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmRcpName") <> txtRcpName.Text.Trim Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmKtnName") <> txtKtnName.Text.Trim Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmPLU") <> txtPLU.Text.Trim Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmActive") <> ckActive.Checked Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmKtnRcpSplit") <> ckSplitKtnPnt.Checked Then
                bUpdateItem = True
            End If

            ' Only the back colour is compared here, although both colours are written whenever
            ' the item row is written.
            If _dtMnItem.Rows(0)("mnitmBackColor") <> btColor.BackColor.ToArgb Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmStyle") <> txtStyle.Text.Trim Then
                bUpdateItem = True
            End If

            ' Commission and point price are compared as the numbers mdVal gives, not as the typed
            ' text.
            If _dtMnItem.Rows(0)("mnitmCommission") <> mdUtil.mdVal(txtCommission.Text) Then
                bUpdateItem = True
            End If

            ' The stored flag is the inverse of the combo index: index 0 is saved as 1, and any
            ' other index as 0. So with index 1 selected, the row must hold 0 to count as
            ' unchanged. The write further down uses the same mapping.
            If _dtMnItem.Rows(0)("mnitmTypeCommissionPercent") <> If(cbTypeCommissionPercent.SelectedIndex <> 0, 0, 1) Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmPointPrice") <> mdUtil.mdVal(txtPointPrice.Text) Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmTypePointPricePercent") <> If(cbTypePointPricePercent.SelectedIndex <> 0, 0, 1) Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmSvcChg") <> ckSvcChg.Checked Then
                bUpdateItem = True
            End If

            If _dtMnItem.Rows(0)("mnitmHide") <> ckHide.Checked Then
                bUpdateItem = True
            End If

            ' A different price type counts as a price change even if no price row was edited,
            ' because the price mappings are rebuilt from the chosen type.
            If _nPriceType <> cbPriceType.SelectedIndex Then
                _DirtyPrice = True
            End If

            ' Save returns True early only when all five flags are False. That happens before any
            ' query runs and before the wait indicator is shown.
            If _DirtyProp = False Then
                If _DirtyCat = False Then
                    If _DirtyPrice = False Then
                        If bUpdateItem = False Then
                            If _DirtyStore = False Then
                                'Nothing change, so we do not need update anything.
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        Else 'Add new item.
            ' A new item always writes its TMnItem row and its price rows. Category, property and
            ' store mappings are written only if their own flags were set.
            bUpdateItem = True
            _DirtyPrice = True 'Force enable price.
        End If

        'Check whether the TMnItem already exist.
        If _nId = 0 Then
            ' Only a new item is checked for a duplicate name in the same branch. The count is
            ' read in a separate query before the batch. An existing name only warns, so OK still
            ' saves a second item with that name.
            Dim dt As DataTable = New DataTable
            Dim sSQL2 As String = "select Count(*)  from TMnItem where bchid=" & _nRefBchid & " and mnitmName='" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & "'"
            mdSqlComm.mdSQLFillData(sSQL2, dt)

            If dt(0)(0) > 0 Then
                If MsgBox(mdTools.mdGetLangString("Global", "ItemAlreadyExistDoYouCanToContinueSave", ""), vbOKCancel + vbExclamation) = MsgBoxResult.Cancel Then
                    Exit Function
                End If
            End If
        End If

        ' When the dialog does not allow line breaks in names, each CR-LF pair in the name becomes
        ' a space before the name is written.
        If _bCanUseNewLineInItemName = False Then
            txtName.Text = txtName.Text.Replace(vbNewLine, " ")
            txtName.Text = txtName.Text.Replace(vbCrLf, " ")
        End If

        ' sCol and sVal gather the column and value lists for inserts, sSQL gathers the
        ' assignments for an update, and sTSQL accumulates the whole batch sent at the end.
        sCol = ""
        sVal = ""
        sSQL = ""
        sTSQL = ""

        ' The wait indicator turns on here and turns off only after the batch returns. Every
        ' earlier exit happens before this point, so none leaves it on.
        mdUtil.mdWait(True)

        ' These variables exist for the whole batch. Later statements refer to @mnitmid,
        ' @mapItmPriceIndex, the sort variables and the loop counters by name, so the declarations
        ' must come first.
        sTSQL += " declare @mnitmid int " & vbNewLine
        sTSQL += " declare @Count int " & vbNewLine
        sTSQL += " declare @subid int " & vbNewLine
        sTSQL += " declare @maxidOrder int " & vbNewLine
        sTSQL += " declare @maxidKtn int " & vbNewLine
        sTSQL += " declare @maxidRcp int " & vbNewLine
        sTSQL += " declare @mapItmPriceIndex int " & vbNewLine
        sTSQL += " DECLARE @NumberRecords int " & vbNewLine
        sTSQL += " DECLARE @RowCount int " & vbNewLine
        sTSQL += " DECLARE @mappriceid int " & vbNewLine

        ' Each row version captured with the loaded data is checked to still exist. If another
        ' user changed or removed one of those rows, its version no longer matches and the count
        ' is 0. The batch then selects the localized refresh message and stops before any write,
        ' and that text becomes the batch result.
        For nCnt = 0 To _dtMnCatRowVer.Rows.Count - 1
            sTSQL += " select @Count=(Select count(*) From TMnCat Where mnCatRowVer=" & _dtMnCatRowVer.Rows(nCnt)("mnCatRowVer64") & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        Next

        For nCnt = 0 To _dtMnPriceRowVer.Rows.Count - 1
            sTSQL += " select @Count=(Select count(*) From TMnPrice Where mnPriceRowVer=" & _dtMnPriceRowVer.Rows(nCnt)("mnPriceRowVer64") & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        Next

        ' Property versions are checked only when fewer than 100 were loaded. With 100 or more,
        ' the property rows are saved without this check.
        If _dtMnPropRowVer.Rows.Count < 100 Then
            For nCnt = 0 To _dtMnPropRowVer.Rows.Count - 1
                sTSQL += " select @Count=(Select count(*) From TMnProp Where mnpropRowVer=" & _dtMnPropRowVer.Rows(nCnt)("mnpropRowVer64") & ") " & vbNewLine
                sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
            Next
        End If

        For nCnt = 0 To _dtMapItmCatRowVer.Rows.Count - 1
            ' Rows whose version is null are skipped, since a null would leave the comparison with
            ' no value after the equals sign.
            If _dtMapItmCatRowVer.Rows(nCnt)("mapItmCatRowVer64") Is DBNull.Value Then Continue For
            sTSQL += " select @Count=(Select count(*) From TMapItmCat Where mapItmCatRowVer=" & _dtMapItmCatRowVer.Rows(nCnt)("mapItmCatRowVer64") & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        Next

        For nCnt = 0 To _dtMapItmPriceRowVer.Rows.Count - 1
            sTSQL += " select @Count=(Select count(*) From TMapItmPrice Where mapItmPriceRowVer=" & _dtMapItmPriceRowVer.Rows(nCnt)("mapItmPriceRowVer64") & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        Next

        ' Property mappings use the same 100-row limit as the property versions above.
        If _dtMapItmPropRowVer.Rows.Count < 100 Then
            For nCnt = 0 To _dtMapItmPropRowVer.Rows.Count - 1
                sTSQL += " select @Count=(Select count(*) From TMapItmProp Where mapitmpropRowVer=" & _dtMapItmPropRowVer.Rows(nCnt)("mapitmpropRowVer64") & ") " & vbNewLine
                sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
            Next
        End If

        For nCnt = 0 To _dtMapMnItmStoItmRowVer.Rows.Count - 1
            sTSQL += " select @Count=(Select count(*) From TMapMnItmStoItm Where mapMnItmStoItmRowVer=" & _dtMapMnItmStoItmRowVer.Rows(nCnt)("mapMnItmStoItmRowVer64") & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        Next

        ' A zero _nRowVer skips the check on the item's own TMnItem version.
        If _nRowVer <> 0 Then
            sTSQL += " select @Count=(Select count(*) From TMnItem Where mnitmRowVer=" & _nRowVer & ") " & vbNewLine
            sTSQL += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        End If

        ' A new item takes the highest mnitmid in the whole table plus one, across every branch.
        ' With a maximum of 120 the new id is 121, and an empty table gives 1 through ISNULL. An
        ' existing item keeps _nId.
        If _nId = 0 Then
            sTSQL += " select @mnitmid=(ISNULL((Select max(mnitmid) From TMnItem),0)); " & vbNewLine
            sTSQL += " select @mnitmid=@mnitmid + 1; " & vbNewLine
        Else
            sTSQL += " select @mnitmid=" & _nId & vbNewLine
        End If

        ' Unless the local-machine setting AllowDuplicatePLU reads something other than "0", which
        ' is passed as its fallback, a non-blank PLU must not be used by any store item or by
        ' another menu item in the same branch. This check comes after @mnitmid is set because the
        ' second query excludes the item's own id, so re-saving an item with its unchanged PLU
        ' passes.
        If mdRegistry.mdRegGetLocalMachineString("AllowDuplicatePLU", "0") = "0" _
        AndAlso txtPLU.Text.Trim <> "" Then
            sTSQL += " select @Count=(Select count(*) From TStoItmAcc Where stoitmPLU=N'" & mdDBUtil.mdSQLMkStr(txtPLU.Text.Trim) & "' and bchid=" & _nRefBchid & "); " & vbNewLine
            sTSQL += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLPLUAlreadyInUseSto", "")) & "' RETURN END; " & vbNewLine

            sTSQL += " select @Count=(Select count(*) From TMnItem Where mnitmPLU=N'" & mdDBUtil.mdSQLMkStr(txtPLU.Text.Trim) & "' and mnitmid<>@mnitmid and bchid=" & _nRefBchid & "); " & vbNewLine
            sTSQL += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLPLUAlreadyInUse", "")) & "' RETURN END; " & vbNewLine
        End If

        ' One index is computed per save and shared by every price row inserted below, including
        ' the copies for other branches. If the largest index in TMapItmPrice is 41, every row
        ' from this save gets 42.
        sTSQL += " select @mapItmPriceIndex=(ISNULL((Select max(mapItmPriceIndex) From TMapItmPrice),0)) " & vbNewLine
        sTSQL += " select @mapItmPriceIndex=@mapItmPriceIndex + 1; " & vbNewLine

        If _nId = 0 Then
            ' New items go to the end of each of the three sort orders: each is the table-wide
            ' maximum plus one, computed separately. Existing items keep their positions.
            sTSQL += " select @maxidOrder=(ISNULL((Select max(mnitmSortOrder) From TMnItem),0)) " & vbNewLine
            sTSQL += " select @maxidOrder=@maxidOrder + 1; " & vbNewLine

            sTSQL += " select @maxidKtn=(ISNULL((Select max(mnitmSortKtn) From TMnItem),0)) " & vbNewLine
            sTSQL += " select @maxidKtn=@maxidKtn + 1; " & vbNewLine

            sTSQL += " select @maxidRcp=(ISNULL((Select max(mnitmSortRcp) From TMnItem),0)) " & vbNewLine
            sTSQL += " select @maxidRcp=@maxidRcp + 1; " & vbNewLine
        End If

        ' Everything before this point only reads, so an early RETURN from the checks leaves no
        ' transaction open. Every write from here on belongs to one transaction, committed at the
        ' end.
        sTSQL += " begin transaction " & vbNewLine

        If bUpdateItem Then
            ' For a new item these calls build the insert lists; for an existing item the same
            ' calls build the update assignments in sSQL.
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmName", txtName.Text.Trim, sSQL)

            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmRcpName", txtRcpName.Text.Trim, sSQL)

            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmKtnName", txtKtnName.Text.Trim, sSQL)

            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmPLU", txtPLU.Text.Trim, sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmActive", ckActive.Checked, sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmKtnRcpSplit", ckSplitKtnPnt.Checked, sSQL)
            ' gstaccid follows the government tax checkbox: checked stores 1 and unchecked stores
            ' 2, next to the mnitmGovTax flag itself.
            mdDBUtil.mdDBInstString(sCol, sVal, "gstaccid", If(ckGovTax.Checked = True, 1, 2), sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmSvcChg", ckSvcChg.Checked, sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmGovTax", ckGovTax.Checked, sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmHide", ckHide.Checked, sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmCommission", mdUtil.mdVal(txtCommission.Text), sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmTypeCommissionPercent", If(cbTypeCommissionPercent.SelectedIndex <> 0, 0, 1), sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmPointPrice", mdUtil.mdVal(txtPointPrice.Text), sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmTypePointPricePercent", If(cbTypePointPricePercent.SelectedIndex <> 0, 0, 1), sSQL)
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmDuration", mdUtil.mdVal(txtDuration.Text), sSQL)
            ' sstaccid is written only when a code is selected, so an update with no selection
            ' leaves the stored value as it was.
            If cbSSTCode.EditValue IsNot Nothing Then
                mdDBUtil.mdDBInstString(sCol, sVal, "sstaccid", cbSSTCode.EditValue, sSQL)
            End If
            ' When the colour button still shows the form's own colours, both colours are stored
            ' as 0. Otherwise each is stored as its ARGB integer; opaque red, for example, is
            ' stored as -65536.
            If btColor.ForeColor = Me.ForeColor AndAlso btColor.BackColor = Me.BackColor Then
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmBackColor", 0, sSQL)
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmForeColor", 0, sSQL)
            Else
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmBackColor", btColor.BackColor.ToArgb, sSQL)
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmForeColor", btColor.ForeColor.ToArgb, sSQL)
            End If

            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmStyle", mdUtil.mdVal(txtStyle.Text), sSQL)
            ' The sync flag is reset to 0 every time the item row is written.
            mdDBUtil.mdDBInstString(sCol, sVal, "mnitmSyncFlag", 0, sSQL)

            ' The price group column is written only when clsKeyCode.GetKeyCode returns the code
            ' compared here. No selection, or 0, stores NULL, which is passed with the True flag
            ' in the same way as the batch variables below.
            If clsKeyCode.GetKeyCode = "K3yHt6" Then
                If cbPriceGrp.EditValue Is Nothing OrElse cbPriceGrp.EditValue = 0 Then
                    mdDBUtil.mdDBInstString(sCol, sVal, "mnpricegrpid", "NULL", sSQL, True)
                Else
                    mdDBUtil.mdDBInstString(sCol, sVal, "mnpricegrpid", cbPriceGrp.EditValue, sSQL)
                End If

            End If

            ' Only a new item sets its id and sort positions. These are passed as the batch
            ' variables with the True flag, and ktnid comes from _nKtnId.
            If _nId = 0 Then 'Add.
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmid", "@mnitmid", sSQL, True)
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmSortOrder", "@maxidOrder", sSQL, True)
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmSortKtn", "@maxidKtn", sSQL, True)
                mdDBUtil.mdDBInstString(sCol, sVal, "mnitmSortRcp", "@maxidRcp", sSQL, True)
                mdDBUtil.mdDBInstString(sCol, sVal, "ktnid", _nKtnId, sSQL)

                'If current screen is super mode.
                'So we have to update all the group.
                If _szGrpEditName = "" Then
                    ' With no group name, a single row is inserted for the reference branch
                    ' _nRefBchid.
                    mdDBUtil.mdDBInstString(sCol, sVal, "bchid", _nRefBchid, sSQL)
                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMnItem", sCol, sVal)
                Else
                    ' With a group name, a row with bchid 9999 is inserted first, then one copy
                    ' for each branch of every checked group in lstGrpEdit. sCol and sVal are
                    ' never changed here, so each copy starts from them and adds only its own
                    ' bchid.
                    Dim sColBch As String = sCol, sValBch As String = sVal

                    'Update to super mode.
                    mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMnItem", sColBch, sValBch)

                    'Get update to which branch id.
                    For nCnt = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(nCnt) = False Then Continue For

                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt)) & "'")

                        For i As Integer = 0 To grow.Length - 1
                            ' Branches listed as 9999 are skipped because that row was already
                            ' inserted above.
                            If grow(i).Item("bchid") = 9999 Then Continue For

                            sColBch = sCol
                            sValBch = sVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(i).Item("bchid"), "|")
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMnItem", sColBch, sValBch)
                        Next
                    Next
                End If

            Else
                ' The update matches every TMnItem row that carries this mnitmid, whichever branch
                ' it belongs to.
                mdSqlTSql.mdSQLTransSet(sTSQL, "TMnItem", sSQL, "mnitmid=@mnitmid")
            End If
        End If  'If bUpdateItem Then

        ' Category mappings are replaced, not merged: the old rows are deleted and every row of
        ' _dtItmCat is inserted again. With no group name, or for a new item, all of the item's
        ' mappings are deleted. When an existing item is edited under a group, only the rows of
        ' that group's branches are deleted, and other branches keep theirs.
        If _DirtyCat Then
            'First delete all mapping.
            If _szGrpEditName = "" Then 'Super mode.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmCat", "mnitmid=@mnitmid")
            ElseIf _nId = 0 Then 'Add new.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmCat", "mnitmid=@mnitmid")
            Else 'If is editing then we have to delete item category mapping under this current branch group.
                Dim grow() As DataRow
                grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                For nCnt = 0 To grow.Length - 1
                    mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmCat", "mnitmid=@mnitmid and bchid=" & grow(nCnt).Item("bchid"))
                Next
            End If

            'Insert into TMapItmCat.
            For nCnt = 0 To _dtItmCat.Rows.Count - 1
                sMapCol = ""
                sMapVal = ""

                ' Each mapping row starts with the item id and its category and kitchen, and then
                ' gets a bchid for each destination, by the same branch rules as the TMnItem row.
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)

                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mncatid", _dtItmCat.Rows(nCnt)("mncatid"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "ktnid", _dtItmCat.Rows(nCnt)("ktnid"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmCatSyncFlag", 0, "|")

                If _szGrpEditName = "" Then
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)
                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmCat", sMapCol, sMapVal)
                Else
                    Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                    'Update to super mode.
                    If _nId = 0 Then
                        mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmCat", sColBch, sValBch)
                        ' Here each mapping insert is followed by mdDBUpdateChangeTable for its
                        ' own bchid, 9999 included.
                        mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmCat", "9999")

                        'Get update to which branch id.
                        For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                            For nCntGrpid As Integer = 0 To grow.Length - 1
                                If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")
                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmCat", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmCat", grow(nCntGrpid).Item("bchid"))
                            Next
                        Next

                    Else
                        ' Editing an existing item under a group inserts one row for every branch
                        ' of _szGrpEditName, matching the rows deleted above. Branch 9999 is not
                        ' skipped in this loop.
                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                        For N As Integer = 0 To grow.Length - 1
                            sColBch = sMapCol
                            sValBch = sMapVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N).Item("bchid"), sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmCat", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmCat", grow(N).Item("bchid"))
                        Next
                    End If
                End If
            Next
        End If  'If _DirtyCat Then

        ' Price mappings follow the same delete-then-insert pattern. For a new item this always
        ' runs, because the flag was forced on.
        If _DirtyPrice Then
            'Delete all Item price.
            If _szGrpEditName = "" Then 'Super mode.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmPrice", "mnitmid=@mnitmid")
            ElseIf _nId = 0 Then  'Add new.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmPrice", "mnitmid=@mnitmid")
            Else
                Dim grow() As DataRow
                grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                For nCnt = 0 To grow.Length - 1
                    mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmPrice", "mnitmid=@mnitmid and bchid=" & grow(nCnt).Item("bchid"))
                Next
            End If

            ' Rate pricing stores one default row with price 0, mnPriceid 0 and category name "-",
            ' together with the rate, base and unit taken from the form.
            If cbPriceType.SelectedIndex = 1 Then 'User rate.
                sMapCol = ""
                sMapVal = ""
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnPriceid", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPricePrice", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceDefault", 1, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCatName", "-", "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "ktnid", _nKtnId, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceIndex", "@mapItmPriceIndex", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceType", mdConst.enumMnItmPriceType.UseRate, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceRate", mdUtil.mdVal(txtPriceUseRate.Text), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceBase", mdUtil.mdVal(txtPriceUseBase.Text), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceUnit", txtPriceUseUnit.Text, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceSyncFlag", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCommission", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceTypeCommissionPercent", 0, "|")

                If _szGrpEditName = "" Then
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)

                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sMapCol, sMapVal)
                Else
                    Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                    If _nId = 0 Then
                        mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                        mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", "9999")

                        'Get update to which branch id.
                        For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                            For nCntGrpid As Integer = 0 To grow.Length - 1
                                If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")

                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(nCntGrpid).Item("bchid"))
                            Next
                        Next
                    Else
                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                        For N As Integer = 0 To grow.Length - 1
                            sColBch = sMapCol
                            sValBch = sMapVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N).Item("bchid"), sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(N).Item("bchid"))
                        Next
                    End If
                End If
            ElseIf cbPriceType.SelectedIndex = 0 Then
                ' Multiple pricing writes one row for each row of _dtItmPrice, copying its price
                ' id, price, default flag, category name and commission; the rate is fixed at 1,
                ' and base and unit are blank. For example, three price rows edited under a group
                ' of two branches give six inserts.
                For N As Integer = 0 To _dtItmPrice.Rows.Count - 1
                    sMapCol = ""
                    sMapVal = ""
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnPriceid", _dtItmPrice.Rows(N)("mnPriceid"), "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPricePrice", _dtItmPrice.Rows(N)("mapItmPricePrice"), "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceDefault", _dtItmPrice.Rows(N)("mapItmPriceDefault"), "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCatName", _dtItmPrice.Rows(N)("mapItmPriceCatName"), "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "ktnid", _nKtnId, "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceIndex", "@mapItmPriceIndex", "|", True)
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceType", mdConst.enumMnItmPriceType.MultiplePrice, "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceRate", 1, "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceBase", "", "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceUnit", "", "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceSyncFlag", 0, "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCommission", _dtItmPrice.Rows(N)("mapItmPriceCommission"), "|")
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceTypeCommissionPercent", 0, "|")

                    If _szGrpEditName = "" Then
                        mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)

                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sMapCol, sMapVal)
                    Else
                        Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                        If _nId = 0 Then
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", "9999")

                            'Get update to which branch id.
                            For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                                If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                                Dim grow() As DataRow
                                grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                                For nCntGrpid As Integer = 0 To grow.Length - 1
                                    If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                    sColBch = sMapCol
                                    sValBch = sMapVal
                                    mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")
                                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                                    mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(nCntGrpid).Item("bchid"))
                                Next
                            Next
                        Else
                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                            For N2 As Integer = 0 To grow.Length - 1
                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N2).Item("bchid"), sSQL)
                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(N2).Item("bchid"))
                            Next
                        End If
                    End If
                Next
            ElseIf cbPriceType.SelectedIndex = 2 Then
                ' Custom pricing, index 2, stores one default row of type CustomPrice with zero
                ' price, rate and base; no price values come from the form.
                sMapCol = ""
                sMapVal = ""
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnPriceid", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPricePrice", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceDefault", 1, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCatName", "-", "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "ktnid", _nKtnId, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceIndex", "@mapItmPriceIndex", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceType", mdConst.enumMnItmPriceType.CustomPrice, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceRate", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceBase", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceUnit", "", "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceSyncFlag", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceCommission", 0, "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapItmPriceTypeCommissionPercent", 0, "|")

                If _szGrpEditName = "" Then
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)

                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sMapCol, sMapVal)
                Else
                    Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                    If _nId = 0 Then
                        mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                        mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", "9999")

                        'Get update to which branch id.
                        For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                            For nCntGrpid As Integer = 0 To grow.Length - 1
                                If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")
                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(nCntGrpid).Item("bchid"))
                            Next
                        Next
                    Else
                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                        For N As Integer = 0 To grow.Length - 1
                            sColBch = sMapCol
                            sValBch = sMapVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N).Item("bchid"), sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmPrice", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmPrice", grow(N).Item("bchid"))
                        Next
                    End If
                End If
            End If
        End If

        ' Property mappings are rebuilt from _dtItmProp. Each row holds only the item id, the
        ' property id, a cleared sync flag and its bchid.
        If _DirtyProp Then
            'Delete all item property mapping.
            If _szGrpEditName = "" Then 'Super mode.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmProp", "mnitmid=@mnitmid")
            ElseIf _nId = 0 Then 'Add new.
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmProp", "mnitmid=@mnitmid")
            Else
                Dim grow() As DataRow
                grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                For N As Integer = 0 To grow.Length - 1
                    mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapItmProp", "mnitmid=@mnitmid and bchid=" & grow(N).Item("bchid"))
                Next
            End If

            For nCnt = 0 To _dtItmProp.Rows.Count - 1
                sMapCol = ""
                sMapVal = ""
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnpropid", _dtItmProp.Rows(nCnt)("mnpropid"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapitmpropSyncFlag", 0, "|")

                If _szGrpEditName = "" Then
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)

                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmProp", sMapCol, sMapVal)
                Else
                    Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                    If _nId = 0 Then
                        mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmProp", sColBch, sValBch)
                        mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmProp", "9999")

                        'Get update to which branch id.
                        For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                            For nCntGrpid As Integer = 0 To grow.Length - 1
                                If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")

                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmProp", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmProp", grow(nCntGrpid).Item("bchid"))
                            Next

                        Next
                    Else
                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                        For N As Integer = 0 To grow.Length - 1
                            sColBch = sMapCol
                            sValBch = sMapVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N).Item("bchid"), sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapItmProp", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapItmProp", grow(N).Item("bchid"))
                        Next
                    End If
                End If
            Next
        End If

        ' Store-item mappings are rebuilt from _dtMapMnItmStoItm, using each row's store item id,
        ' quantity and memo.
        If _DirtyStore Then
            'Delete all store item accessory.
            If _szGrpEditName = "" Then
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapMnItmStoItm", "mnitmid=@mnitmid")
            ElseIf _nId = 0 Then
                mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapMnItmStoItm", "mnitmid=@mnitmid")
            Else
                Dim grow() As DataRow
                grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                For N As Integer = 0 To grow.Length - 1
                    mdSqlTSql.mdSQLTransDelete(sTSQL, "TMapMnItmStoItm", "mnitmid=@mnitmid and bchid=" & grow(N).Item("bchid"))
                Next
            End If

            For nCnt = 0 To _dtMapMnItmStoItm.Rows.Count - 1
                sMapCol = ""
                sMapVal = ""
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mnitmid", "@mnitmid", "|", True)
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "stoitmid", _dtMapMnItmStoItm.Rows(nCnt)("stoitmid"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapMnItmStoItmQty", _dtMapMnItmStoItm.Rows(nCnt)("mapMnItmStoItmQty"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapMnItmStoItmMemo", _dtMapMnItmStoItm.Rows(nCnt)("mapMnItmStoItmMemo"), "|")
                mdDBUtil.mdDBInstString(sMapCol, sMapVal, "mapMnItmStoItmSyncFlag", 0, "|")

                If _szGrpEditName = "" Then
                    mdDBUtil.mdDBInstString(sMapCol, sMapVal, "bchid", _nRefBchid, sSQL)

                    mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapMnItmStoItm", sMapCol, sMapVal)
                Else
                    Dim sColBch As String = sMapCol, sValBch As String = sMapVal

                    If _nId = 0 Then
                        mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", 9999, sSQL)
                        mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapMnItmStoItm", sColBch, sValBch)
                        mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapMnItmStoItm", "9999")

                        'Get update to which branch id.
                        For nCnt2 As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(nCnt2) = False Then Continue For

                            Dim grow() As DataRow
                            grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(lstGrpEdit.GetItemText(nCnt2)) & "'")

                            For nCntGrpid As Integer = 0 To grow.Length - 1
                                If grow(nCntGrpid).Item("bchid") = 9999 Then Continue For

                                sColBch = sMapCol
                                sValBch = sMapVal
                                mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(nCntGrpid).Item("bchid"), "|")

                                mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapMnItmStoItm", sColBch, sValBch)
                                mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapMnItmStoItm", grow(nCntGrpid).Item("bchid"))
                            Next

                        Next
                    Else
                        Dim grow() As DataRow
                        grow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                        For N As Integer = 0 To grow.Length - 1
                            sColBch = sMapCol
                            sValBch = sMapVal
                            mdDBUtil.mdDBInstString(sColBch, sValBch, "bchid", grow(N).Item("bchid"), sSQL)
                            mdSqlTSql.mdSQLTransInsert(sTSQL, "TMapMnItmStoItm", sColBch, sValBch)
                            mdDBUtil.mdDBUpdateChangeTable(sTSQL, "TMapMnItmStoItm", grow(N).Item("bchid"))
                        Next
                    End If
                End If
            Next


        End If

        ' When the key code matches and a price group above 0 is chosen, this item's price rows,
        ' as written earlier in this same transaction, are copied to every other item in that
        ' group. GetTableColumn lists the columns of TMapItmPrice except the two ids named here,
        ' so the insert supplies mnitmid itself and never copies mapItmPriceid.
        If clsKeyCode.GetKeyCode = "K3yHt6" AndAlso cbPriceGrp.EditValue IsNot Nothing Then
            If cbPriceGrp.EditValue > 0 Then

                Dim tblcolumn As New List(Of String)
                tblcolumn.Add("mapItmPriceid") 'Not to included ID in the insert columns
                tblcolumn.Add("mnitmid") 'Not to included ID in the insert columns
                Dim strcolumn As String = clsDBExec.GetTableColumn("TMapItmPrice", tblcolumn)

                'Insert the same item price
                sTSQL += " SELECT ROW_NUMBER() OVER(ORDER BY mnitmid) as rowno, mnitmid INTO #tmpItem FROM TMnItem WHERE mnitmid<>@mnitmid AND mnpricegrpid=" & cbPriceGrp.EditValue & vbNewLine
                ' @@ROWCOUNT right after SELECT INTO gives the number of other items found. Their
                ' existing price rows are all deleted before the loop, which then walks row
                ' numbers 1 to N. With items 5 and 8 in the group, row 1 maps to 5 and row 2 to 8,
                ' and each of them receives a copy of every price row of @mnitmid.
                sTSQL += " SET @NumberRecords=@@ROWCOUNT " & vbNewLine
                sTSQL += " SET @RowCount=1 " & vbNewLine
                sTSQL += " DELETE FROM TMapItmPrice WHERE mnitmid IN (SELECT mnitmid FROM #tmpItem) " & vbNewLine
                sTSQL += " WHILE @RowCount <= @NumberRecords " & vbNewLine
                sTSQL += " BEGIN " & vbNewLine
                sTSQL += "  SET @mappriceid=(SELECT mnitmid FROM #tmpItem WHERE rowno=@RowCount) " & vbNewLine
                sTSQL += "  INSERT INTO TMapItmPrice(mnitmid," & strcolumn & ") " & vbNewLine
                sTSQL += "  SELECT @mappriceid," & strcolumn & " FROM TMapItmPrice WHERE mnitmid=@mnitmid " & vbNewLine
                sTSQL += "  SET @RowCount = @RowCount + 1 " & vbNewLine
                sTSQL += " END " & vbNewLine
            End If
        End If

        ' Both TCommon rows are touched on every save that reaches this point: the DBLastUpdate
        ' row gets the server time, and the counter of the RefreshCnt row rises by one.
        sTSQL += " Update TCommon set comDateTime=GetDate() where comid=" & mdConst.enumComId.DBLastUpdate & vbNewLine
        sTSQL += " Update TCommon set comInt32=comInt32+1 where comid=" & mdConst.enumComId.RefreshCnt & vbNewLine

        sTSQL += " COMMIT TRANSACTION " & vbNewLine
        ' The final select returns the item id, new or existing, after the commit. Any earlier
        ' RETURN leaves the message text as the batch result instead.
        sTSQL += " Select @mnitmid " & vbNewLine

        objRetVal = mdSqlComm.mdSQLTransEndRet(sTSQL)
        ' An Integer result means the batch ran to the end. The id is kept in _nId, so a later
        ' Save on this dialog treats the item as existing. Any other result, such as the refresh
        ' or PLU message, is shown to the user, and Save returns False.
        If TypeOf objRetVal Is Integer Then
            _nId = objRetVal
            bOK = True
        Else
            MsgBox(objRetVal, vbExclamation)
        End If

        ' The wait indicator is cleared on both outcomes before the result is returned.
        mdUtil.mdWait(False)

        Return bOK

    End Function

End Class
