' Loads stock items into _dtList by filter and then adjusts their prices, commission and point
' price in bulk, in memory. DispDetail builds a WHERE clause from the filter controls, queries
' VStoItmAcc, replaces the rows of _dtList and calls LVRefresh. LVRefresh fills the %/RM text
' columns from their numeric flags and accepts changes, so freshly loaded rows count as unchanged.
' CalPriceAdjust then walks the same rows. For each visible field with a non-blank value, it
' applies a set, an add/subtract or a percent change, chosen by that field's sign and type combo
' boxes. _dtList is the shared state and becomes the grid's data source on the first load.
Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits every row of _dtList in place, field by field. The edits mark the rows as modified
    ''' after LVRefresh accepted them. A field is skipped when its text box is hidden or blank, so
    ''' only the fields the user filled in change. Nothing is written to the database here.
    ''' </summary>
    Private Sub CalPriceAdjust()
        If _dtList.Rows.Count = 0 Then Return

        Dim dr As DataRow
        Dim nVal As Decimal

        ' The wait indicator is switched back off only after the loop finishes.
        mdUtil.mdWait(True)

        For i As Integer = 0 To (_dtList.Rows.Count - 1)
            dr = _dtList.Rows(i)
            'tambah ditolak
            nVal = 0
            'Harga "A"
            If txtValPrice.Visible AndAlso txtValPrice.Text.Trim <> "" Then
                ' "+" or "-" turns the typed amount into a signed delta in nVal. nVal starts each
                ' row at zero and is only used by the percent and fixed branches, not by "=".
                If cbSignPrice.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPrice.Text.Trim)
                ElseIf cbSignPrice.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPrice.Text.Trim)
                End If
                ' "=" stores the typed amount as is, without GetRoundAmt. Otherwise cbTypePrice
                ' picks a percent or a fixed change of the current value.
                If cbSignPrice.SelectedItem = "=" Then
                    dr("stoitmPrice") = mdUtil.mdVal(txtValPrice.Text.Trim)
                ElseIf cbTypePrice.SelectedItem = "%" Then
                    ' Percent change: for example, a price of 10.00 with "+" and 5 gives 10 * (100
                    ' + 5) / 100 = 10.5, then GetRoundAmt rounds it.
                    dr("stoitmPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice")) * (100 + nVal) / 100)
                Else
                    ' Fixed change: for example, a price of 10.00 with "-" and 2 gives nVal = -2,
                    ' so 10 - 2 = 8, rounded by GetRoundAmt.
                    dr("stoitmPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice")) + nVal)
                End If
            End If

            'Harga Minimum
            If txtValMinPrice.Visible AndAlso txtValMinPrice.Text.Trim <> "" Then
                ' The minimum price follows the same sign and type rules as the first price, using
                ' its own controls.
                If cbSignMinPrice.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValMinPrice.Text.Trim)
                ElseIf cbSignMinPrice.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValMinPrice.Text.Trim)
                End If
                If cbSignMinPrice.SelectedItem = "=" Then
                    dr("stoitmMinPrice") = mdUtil.mdVal(txtValMinPrice.Text.Trim)
                ElseIf cbTypeMinPrice.SelectedItem = "%" Then
                    dr("stoitmMinPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmMinPrice")) * (100 + nVal) / 100)
                Else
                    dr("stoitmMinPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmMinPrice")) + nVal)
                End If
            End If

            'Commission
            If txtValNorCom.Visible AndAlso txtValNorCom.Text.Trim <> "" Then
                ' The commission amount follows the same sign and type rules.
                If cbSignNorCom.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValNorCom.Text.Trim)
                ElseIf cbSignNorCom.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValNorCom.Text.Trim)
                End If
                If cbSignNorCom.SelectedItem = "=" Then
                    dr("stoitmCommission") = mdUtil.mdVal(txtValNorCom.Text.Trim)
                ElseIf cbTypeNorCom.SelectedItem = "%" Then
                    dr("stoitmCommission") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmCommission")) * (100 + nVal) / 100)
                Else
                    dr("stoitmCommission") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmCommission")) + nVal)
                End If
            End If

            'Commission %
            If cbNorComPercent.Visible Then
                ' "%" stores flag 1 and "RM" stores flag 0, each with its display text. Any other
                ' selection keeps the row's flag and only resyncs the text to it, the same mapping
                ' LVRefresh uses.
                If cbNorComPercent.SelectedItem = "%" Then
                    dr("stoitmTypeCommissionPercent") = 1
                    dr("stoitmTypeCommissionPercentStr") = "%"
                ElseIf cbNorComPercent.SelectedItem = "RM" Then
                    dr("stoitmTypeCommissionPercent") = 0
                    dr("stoitmTypeCommissionPercentStr") = "RM"
                Else
                    If mdUtil.mdVal(dr("stoitmTypeCommissionPercent")) = 1 Then
                        dr("stoitmTypeCommissionPercentStr") = "%"
                    Else
                        dr("stoitmTypeCommissionPercentStr") = "RM"
                    End If
                End If
            End If

            'Point Price
            If txtValPointPrice.Visible AndAlso txtValPointPrice.Text.Trim <> "" Then
                ' The point price follows the same sign and type rules as the prices above.
                If cbSignPointPrice.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPointPrice.Text.Trim)
                ElseIf cbSignPointPrice.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPointPrice.Text.Trim)
                End If
                If cbSignPointPrice.SelectedItem = "=" Then
                    dr("stoitmPointPrice") = mdUtil.mdVal(txtValPointPrice.Text.Trim)
                ElseIf cbTypePointPrice.SelectedItem = "%" Then
                    dr("stoitmPointPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPointPrice")) * (100 + nVal) / 100)
                Else
                    dr("stoitmPointPrice") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPointPrice")) + nVal)
                End If
            End If

            'Point Price %
            If cbPointPricePercent.Visible Then
                ' The point price unit uses the same flag and text mapping as the commission unit.
                If cbPointPricePercent.SelectedItem = "%" Then
                    dr("stoitmTypePointPricePercent") = 1
                    dr("stoitmTypePointPricePercentStr") = "%"
                ElseIf cbPointPricePercent.SelectedItem = "RM" Then
                    dr("stoitmTypePointPricePercent") = 0
                    dr("stoitmTypePointPricePercentStr") = "RM"
                Else
                    If mdUtil.mdVal(dr("stoitmTypePointPricePercent")) = 1 Then
                        dr("stoitmTypePointPricePercentStr") = "%"
                    Else
                        dr("stoitmTypePointPricePercentStr") = "RM"
                    End If
                End If
            End If


            'Harga "B"
            If txtValPrice1.Visible AndAlso txtValPrice1.Text.Trim <> "" Then
                ' Prices 1 to 4 each repeat the same sign and type rules with their own text box
                ' and combo boxes.
                If cbSignPrice1.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPrice1.Text.Trim)
                ElseIf cbSignPrice1.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPrice1.Text.Trim)
                End If
                If cbSignPrice1.SelectedItem = "=" Then
                    dr("stoitmPrice1") = mdUtil.mdVal(txtValPrice1.Text.Trim)
                ElseIf cbTypePrice1.SelectedItem = "%" Then
                    dr("stoitmPrice1") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice1")) * (100 + nVal) / 100)
                Else
                    dr("stoitmPrice1") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice1")) + nVal)
                End If
            End If
            'Harga "C"
            If txtValPrice2.Visible AndAlso txtValPrice2.Text.Trim <> "" Then
                If cbSignPrice2.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPrice2.Text.Trim)
                ElseIf cbSignPrice2.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPrice2.Text.Trim)
                End If
                If cbSignPrice2.SelectedItem = "=" Then
                    dr("stoitmPrice2") = mdUtil.mdVal(txtValPrice2.Text.Trim)
                ElseIf cbTypePrice2.SelectedItem = "%" Then
                    dr("stoitmPrice2") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice2")) * (100 + nVal) / 100)
                Else
                    dr("stoitmPrice2") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice2")) + nVal)
                End If
            End If
            'Harga "D"
            If txtValPrice3.Visible AndAlso txtValPrice3.Text.Trim <> "" Then
                If cbSignPrice3.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPrice3.Text.Trim)
                ElseIf cbSignPrice3.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPrice3.Text.Trim)
                End If
                If cbSignPrice3.SelectedItem = "=" Then
                    dr("stoitmPrice3") = mdUtil.mdVal(txtValPrice3.Text.Trim)
                ElseIf cbTypePrice3.SelectedItem = "%" Then
                    dr("stoitmPrice3") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice3")) * (100 + nVal) / 100)
                Else
                    dr("stoitmPrice3") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice3")) + nVal)
                End If
            End If

            'Harga "E"
            If txtValPrice4.Visible AndAlso txtValPrice4.Text.Trim <> "" Then
                If cbSignPrice4.SelectedItem = "+" Then
                    nVal = mdUtil.mdVal(txtValPrice4.Text.Trim)
                ElseIf cbSignPrice4.SelectedItem = "-" Then
                    nVal = (-1) * mdUtil.mdVal(txtValPrice4.Text.Trim)
                End If
                If cbSignPrice4.SelectedItem = "=" Then
                    dr("stoitmPrice4") = mdUtil.mdVal(txtValPrice4.Text.Trim)
                ElseIf cbTypePrice4.SelectedItem = "%" Then
                    dr("stoitmPrice4") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice4")) * (100 + nVal) / 100)
                Else
                    dr("stoitmPrice4") = clsCommon.GetRoundAmt(mdUtil.mdVal(dr("stoitmPrice4")) + nVal)
                End If
            End If

        Next i

        mdUtil.mdWait(False)

    End Sub

    ''' <summary>
    ''' Rebuilds _dtList from VStoItmAcc using the filter controls. Each filter appends a condition
    ''' joined by AND, and a validation failure shows a message and returns before any query runs.
    ''' Errors are logged rather than shown, and the Finally block turns the wait indicator off on
    ''' every exit path.
    ''' </summary>
    Private Sub DispDetail()
        Dim dtTmp As New DataTable
        Dim szSQL As String
        Dim szOth As String = ""

        Dim objVal As List(Of Object)
        Dim szSch As String
        Dim i As Integer

        Try

            ' When gnBchid is 9999, the branch filter comes from the group chosen in cbGrpEdit
            ' instead of gnBchid itself. A group must be selected.
            If gnBchid = 9999 Then
                If cbGrpEdit.SelectedIndex = -1 Then
                    MsgBox(mdTools.mdGetLangString("Global", "GroupEditCannotEmpty", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                _szGrpEdit = cbGrpEdit.SelectedItem

                Dim drTmp() As DataRow
                ' The group name is passed through mdSQLMkStr before it goes inside the quoted
                ' Select filter.
                drTmp = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEdit) & "'")

                If drTmp.Length = 0 Then
                    MsgBox(mdTools.mdGetLangString("Global", "CannotFindGroupEditID", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                If szOth <> "" Then
                    szOth &= " AND "
                End If
                ' Only the first matching row's bchid is used.
                szOth &= " bchid=" & drTmp(0).Item("bchid")
            Else
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                szOth &= " bchid=" & gnBchid
            End If

            ' The combo's selected position is itself used as the stoitmType value.
            If Not (cbStockType.EditValue Is Nothing) AndAlso cbStockType.SelectedIndex >= 0 Then
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                szOth &= " stoitmType=" & cbStockType.SelectedIndex
            End If

            ' A department adds a ktnid filter only when _htDept maps the typed text to a non-zero
            ' id.
            If _htDept(cbKtn.Text.Trim) <> 0 Then
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                szOth &= " ktnid=" & _htDept(cbKtn.Text.Trim)
            End If
            If Not (sluCat.EditValue Is Nothing) Then
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                szOth &= " stoitmCatid=" & sluCat.EditValue
            End If
            'Box(2)------------------------------------------------------------------------------------------------------------------
            objVal = cbGrp.Properties.GetItems.GetCheckedValues()
            ' The checked groups become one OR block inside brackets. For example, checked ids 3
            ' and 7 add " AND (  itmgrpid=3 OR  itmgrpid=7) ". When nothing is checked, no
            ' condition is added.
            If objVal.Count > 0 Then
                For i = 0 To objVal.Count - 1
                    If i = 0 Then
                        If szOth <> "" Then
                            szOth &= " AND "
                        End If
                        szOth &= " ("
                    Else
                        If szOth <> "" Then
                            szOth &= " OR "
                        End If
                    End If
                    szOth &= "  itmgrpid=" & objVal(i)
                Next i
                szOth &= ") "
            End If
            'Box(3)------------------------------------------------------------------------------------------------------------------
            objVal = cbType.Properties.GetItems.GetCheckedValues()
            ' Item types use the same bracketed OR block on itmtypeid.
            If objVal.Count > 0 Then
                For i = 0 To objVal.Count - 1
                    If i = 0 Then
                        If szOth <> "" Then
                            szOth &= " AND "
                        End If
                        szOth &= " ("
                    Else
                        If szOth <> "" Then
                            szOth &= " OR "
                        End If
                    End If
                    szOth &= "  itmtypeid=" & objVal(i)
                Next i
                szOth &= ") "
            End If
            'Box(4)------------------------------------------------------------------------------------------------------------------

            If Not (txtFromPrice.EditValue Is Nothing) AndAlso Not (txtToPrice.EditValue Is Nothing) Then
                ' Both bounds are needed for the price range. A lower bound above the upper bound
                ' stops the search.
                If mdUtil.mdVal(txtFromPrice.EditValue) > mdUtil.mdVal(txtToPrice.EditValue) Then
                    MsgBox(mdTools.mdGetLangString("Global", "SellingPriceValueFromCannotLessThanValueTo", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                If szOth <> "" Then szOth &= " AND "
                szOth &= " stoitmPrice BETWEEN " & mdUtil.mdVal(txtFromPrice.EditValue) & " AND " & mdUtil.mdVal(txtToPrice.EditValue)

            End If

            'Date
            If ckDate.Checked Then
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                ' One day is added to the end date so that items created at any time on the "to"
                ' day fall inside the range.
                szOth &= " stoitmCreateDate BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.DateTime, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.DateTime.AddDays(1), False)
            End If

            If txtSch.Text <> "" Then
                If szOth <> "" Then
                    szOth &= " AND "
                End If
                ' The search text matches either the code or the name as a Unicode LIKE pattern.
                szSch = mdSqlTSql.mdSQLMakeSearchString(txtSch.Text)
                szOth &= " (stoitmCode like N'" & szSch & "' OR stoitmName like N'" & szSch & "') "
            End If

            ' WHERE is prefixed only when at least one condition exists. Because the branch
            ' condition is always added, the query is always filtered by bchid.
            If szOth <> "" Then
                szOth = " WHERE " & szOth
            End If

            mdUtil.mdWait(True)
            ' Each loaded row starts with IsUpdate = 1.
            szSQL = "SELECT CAST(1 as bit) as IsUpdate, * FROM VStoItmAcc " & szOth
            mdSqlComm.mdSQLFillData(szSQL, dtTmp, Nothing)

            ' Clear then Merge keeps the existing schema of _dtList, including its display-text
            ' columns. MissingSchemaAction.Ignore drops query columns that _dtList does not
            ' define.
            _dtList.Clear()
            _dtList.Merge(dtTmp, False, MissingSchemaAction.Ignore)

            ' LVRefresh fills the %/RM columns and accepts changes before the grid shows the rows.
            Call LVRefresh()

            ' Binding happens only once. Later loads refill the same table the grid is already
            ' bound to.
            If gcList.DataSource Is Nothing Then
                gcList.DataSource = _dtList
            End If

            Exit Sub
        Catch ex As Exception
            clsCommon.LogException("DispDetail - StockPriceAdj ", ex)
        Finally
            mdUtil.mdWait(False)
        End Try
    End Sub

    ''' <summary>
    ''' Derives the four %/RM text columns from their numeric flags, where 1 means "%" and any other
    ''' value means "RM". It then accepts all changes so the text fills do not count as edits.
    ''' </summary>
    Private Sub LVRefresh()
        Dim dr As DataRow

        If _dtList.Rows.Count = 0 Then Return

        For i As Integer = 0 To (_dtList.Rows.Count - 1)
            dr = _dtList.Rows(i)

            If mdUtil.mdVal(dr("stoitmTypeCommissionPercent")) = 1 Then
                dr("stoitmTypeCommissionPercentStr") = "%"
            Else
                dr("stoitmTypeCommissionPercentStr") = "RM"
            End If

            If mdUtil.mdVal(dr("stoitmTypePointPricePercent")) = 1 Then
                dr("stoitmTypePointPricePercentStr") = "%"
            Else
                dr("stoitmTypePointPricePercentStr") = "RM"
            End If

            If mdUtil.mdVal(dr("stoitmTypeCommissionPercent2")) = 1 Then
                dr("stoitmTypeCommissionPercent2Str") = "%"
            Else
                dr("stoitmTypeCommissionPercent2Str") = "RM"
            End If
            If mdUtil.mdVal(dr("stoitmTypeCommissionPercent3")) = 1 Then
                dr("stoitmTypeCommissionPercent3Str") = "%"
            Else
                dr("stoitmTypeCommissionPercent3Str") = "RM"
            End If
        Next

        ' After this, the row states are clean, and only later edits such as CalPriceAdjust show
        ' as modified.
        _dtList.AcceptChanges()
    End Sub

End Class
