' Loads one menu item, with its category, price and property mappings, from the database into the
' form's DataTables and controls, and lets the user change which prices, categories and properties
' are mapped to it. DispDetail sends a single batch of nine queries and merges each result set by
' position into an editable table and, for most, a matching row-version table. For an existing
' item it then fills the controls and picks the price mode. The three button handlers share one
' pattern: pass the current IDs to dlgMapList, then on OK add rows for newly chosen IDs, remove
' rows no longer chosen and set the matching dirty flag.
Partial Public Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True on every path. For a new item (_nId = 0) it stops once the tables and default
    ''' point settings are loaded, so the controls keep their current values.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim drow As DataRow, dset As DataSet = New DataSet, sSQL As String
        Dim sSQLPara As String = ""
        ' With a group edit name set, every query is limited to branch _nRefBchid. The fragment
        ' starts with " AND" so it can be appended after an existing WHERE clause.
        If _szGrpEditName <> "" Then
            sSQLPara = " AND bchid=" & _nRefBchid
        End If
        ' For a new item with a preset category, the category row comes straight from the
        ' hierarchy view. _DirtyCat is set so that mapping counts as a change even though the user
        ' made none.
        If _nId = 0 And _nCatId > 0 Then
            _DirtyCat = True
            sSQL = "select * from VCatHierachy  where ktnid=" & _nKtnId & " and mncatid=" & _nCatId & sSQLPara
        Else
            ' For an existing item, categories come through the mapping view joined on both
            ' mncatid and bchid. The branch filter becomes mc.bchid because both joined sides have
            ' that column.
            sSQL = "select * from VCatHierachy ct inner join VMapItmCat mc on ct.mncatid=mc.mncatid and ct.bchid=mc.bchid " &
            "where mc.ktnid=" & _nKtnId & " and mc.mnitmid=" & _nId & sSQLPara.Replace("bchid", "mc.bchid")
        End If
        ' Nine SELECTs go in one command, so result tables arrive in this order: 0 categories, 1
        ' prices, 2 properties, 3 to 5 category, price and property row versions, 6 the item, 7
        ' stock-item mappings, 8 the common row. Row versions are cast to bigint so they come back
        ' as 64-bit integers. TMnProp has no WHERE of its own, so the branch fragment's AND is
        ' turned into WHERE; without a branch all its rows are read.
        sSQL = sSQL & " Select *, CAST(mapItmPriceRowVer AS bigint) as mapItmPriceRowVer64 from VMapItmPrice where ktnid=" & _nKtnId & " and mnitmid=" & _nId & sSQLPara &
            " Select *, CAST(mapitmpropRowVer AS bigint) as mapitmpropRowVer64  from VMapItmProp where  mnitmid=" & _nId & sSQLPara &
            " Select CAST(mnCatRowVer AS bigint) as mnCatRowVer64  from TMnCat where (ktnid=" & _nKtnId & " or ktnid=0) " & sSQLPara &
            " Select CAST(mnPriceRowVer AS bigint) as mnPriceRowVer64  from TMnPrice where ktnid=" & _nKtnId & sSQLPara &
            " Select CAST(mnpropRowVer AS bigint) as mnpropRowVer64  from TMnProp " & sSQLPara.Replace("AND", "WHERE") &
            " Select *,CAST(mnitmRowVer AS bigint) as mnitmRowVer64 from TMnItem where mnitmid=" & _nId & sSQLPara &
            " Select *,CAST(mapMnItmStoItmRowVer AS bigint) as mapMnItmStoItmRowVer64,CAST(stoitmRowVer AS bigint) as stoitmRowVer64 from VMapMnItmStoItm where mnitmid=" & _nId & sSQLPara &
            " Select * from TCommon where comid=" & 171 & " ; "
        mdSqlComm.mdSQLFillData(sSQL, dset, Nothing)

        ' MissingSchemaAction.Ignore keeps only the columns the target table already defines, so
        ' the same result set can fill both an editable table and its row-version table.
        _dtItmCat.Merge(dset.Tables(0), False, MissingSchemaAction.Ignore)
        _dtItmPrice.Merge(dset.Tables(1), False, MissingSchemaAction.Ignore)
        _dtItmProp.Merge(dset.Tables(2), False, MissingSchemaAction.Ignore)

        _dtMapItmCatRowVer.Merge(dset.Tables(0), False, MissingSchemaAction.Ignore)
        _dtMapItmPriceRowVer.Merge(dset.Tables(1), False, MissingSchemaAction.Ignore)
        _dtMapItmPropRowVer.Merge(dset.Tables(2), False, MissingSchemaAction.Ignore)
        _dtMnCatRowVer.Merge(dset.Tables(3), False, MissingSchemaAction.Ignore)
        _dtMnPriceRowVer.Merge(dset.Tables(4), False, MissingSchemaAction.Ignore)
        _dtMnPropRowVer.Merge(dset.Tables(5), False, MissingSchemaAction.Ignore)
        ' This merge uses the default schema action, so _dtMnItem takes on every column the item
        ' query returns. The column reads further down depend on that.
        _dtMnItem.Merge(dset.Tables(6))
        _dtMapMnItmStoItm.Merge(dset.Tables(7), False, MissingSchemaAction.Ignore)
        _dtMapMnItmStoItmRowVer.Merge(dset.Tables(7), False, MissingSchemaAction.Ignore)

        ' When the common row exists, it supplies the default point amount. It supplies the
        ' default point type only when that value is non-null and non-empty; otherwise the earlier
        ' type is kept.
        If dset.Tables(8).Rows.Count > 0 Then
            _decDefaultPointAmt = mdUtil.mdVal(dset.Tables(8).Rows(0).Item("comMoney"))
            If dset.Tables(8).Rows(0).Item("comString") IsNot DBNull.Value AndAlso dset.Tables(8).Rows(0).Item("comString") <> "" Then
                _szDefaultPointType = dset.Tables(8).Rows(0).Item("comString")
            End If
        End If

        If _nId = 0 Then Return True

        sSQL = " Select * from TMnItem where mnitmid=" & _nId & sSQLPara
        mdSqlComm.mdSQLFillData(sSQL, dset, Nothing)

        ' Row 0 of _dtMnItem is taken to be this item. _nRowVer keeps its 64-bit row version from
        ' the cast column.
        drow = _dtMnItem.Rows(0)
        _nRowVer = drow("mnitmRowVer64")
        txtName.Text = drow.Item("mnitmName")
        txtRcpName.Text = drow.Item("mnitmRcpName")
        txtPLU.Text = drow.Item("mnitmPLU")
        ' Two decimals with thousands separators and a leading minus for negatives, e.g. 1234.5
        ' shows as "1,234.50" and -3 as "-3.00".
        txtCommission.Text = CDec(drow.Item("mnitmCommission")).ToString("#,##0.00;-#,##0.00")
        ' A true flag selects index 0 and a false one selects index 1. The point-price combo below
        ' follows the same mapping.
        cbTypeCommissionPercent.SelectedIndex = If(drow.Item("mnitmTypeCommissionPercent"), 0, 1)
        txtPointPrice.Text = CDec(drow.Item("mnitmPointPrice")).ToString("#,##0.00;-#,##0.00")
        cbTypePointPricePercent.SelectedIndex = If(drow.Item("mnitmTypePointPricePercent"), 0, 1)
        ckActive.Checked = drow.Item("mnitmActive")
        ckHide.Checked = drow.Item("mnitmHide")
        txtKtnName.Text = drow.Item("mnitmKtnName")
        ckSplitKtnPnt.Checked = drow.Item("mnitmKtnRcpSplit")
        txtStyle.Text = drow.Item("mnitmStyle")

        ckSvcChg.Checked = drow.Item("mnitmSvcChg")
        ckGovTax.Checked = drow.Item("mnitmGovTax")

        cbSSTCode.EditValue = drow.Item("sstaccid")
        ' A stored back colour of 0 leaves the button colours as they are. Any other value
        ' rebuilds both colours from the stored ARGB integers.
        If drow.Item("mnitmBackColor") = 0 Then

        Else
            btColor.BackColor = Color.FromArgb(drow.Item("mnitmBackColor"))
            btColor.ForeColor = Color.FromArgb(drow.Item("mnitmForeColor"))
        End If
        ' The price group is applied only when the key code equals this fixed value and the column
        ' is not null.
        If clsKeyCode.GetKeyCode() = "K3yHt6" AndAlso drow.Item("mnpricegrpid") IsNot DBNull.Value Then
            cbPriceGrp.EditValue = drow.Item("mnpricegrpid")
        End If
        txtDuration.Text = CInt(drow.Item("mnitmDuration"))

        ' Exactly one price row of type UseRate or CustomPrice means the item is priced by that
        ' mode instead of a list. Its values move into the text boxes, the grid is disabled and
        ' the table is cleared. Zero rows, several rows or any other type falls through to
        ' MultiplePrice.
        If _dtItmPrice.Rows.Count = 1 AndAlso _dtItmPrice.Rows(0)("mapItmPriceType") = mdConst.enumMnItmPriceType.UseRate Then
            _nPriceType = mdConst.enumMnItmPriceType.UseRate
            cbPriceType.SelectedIndex = _dtItmPrice.Rows(0)("mapItmPriceType")
            dgLVItmPrice.Enabled = False
            ' "##0.####" shows up to four decimals without trailing zeros, e.g. 1.5 shows as "1.5"
            ' and 2 as "2".
            txtPriceUseRate.Text = CDec(_dtItmPrice.Rows(0)("mapItmPriceRate")).ToString("##0.####")
            txtPriceUseBase.Text = CDec(_dtItmPrice.Rows(0)("mapItmPriceBase")).ToString("##0.####")
            txtPriceUseUnit.Text = _dtItmPrice.Rows(0)("mapItmPriceUnit")
            _dtItmPrice.Clear()
        ElseIf _dtItmPrice.Rows.Count = 1 AndAlso _dtItmPrice.Rows(0)("mapItmPriceType") = mdConst.enumMnItmPriceType.CustomPrice Then
            _nPriceType = mdConst.enumMnItmPriceType.CustomPrice
            cbPriceType.SelectedIndex = _dtItmPrice.Rows(0)("mapItmPriceType")
            dgLVItmPrice.Enabled = False
            txtPriceUseRate.Text = ""
            txtPriceUseBase.Text = ""
            txtPriceUseUnit.Text = ""
            _dtItmPrice.Clear()
        Else
            _nPriceType = mdConst.enumMnItmPriceType.MultiplePrice
            cbPriceType.SelectedIndex = 0
        End If
        ' Calling the handler directly applies the chosen mode to the UI even when setting
        ' SelectedIndex did not change the value, since the event would not fire then.
        cbPriceType_SelectedIndexChanged(Nothing, Nothing)

        clsLV.LVAutoColumn(dgLVMnCat)
        clsLV.LVAutoColumn(dgLVItmProp)
        clsLV.LVAutoColumn(dgLVItmPrice)
        Return True
    End Function

    ''' <summary>
    ''' The current price IDs are handed to the dialog as its starting selection. On OK, the
    ''' dialog's _lstMapID is treated as the complete new selection, and the price table is
    ''' reconciled against it.
    ''' </summary>
    Private Sub btAddItmPrice_Click(sender As System.Object, e As System.EventArgs) Handles btAddItmPrice.Click
        Dim arrExisting As New List(Of Integer), j As Integer

        For j = 0 To _dtItmPrice.Rows.Count - 1
            arrExisting.Add(_dtItmPrice.Rows(j)("mnPriceid"))
        Next


        Dim drow As DataRow
        Dim dlg As New dlgMapList()
        dlg._nRefBchid = _nRefBchid
        dlg._DialogType = dlgMapList.enumDialogType.TypeItmPrice
        dlg.Text = "Price"
        dlg._nKtnId = _nKtnId
        dlg._lstMapID = arrExisting
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Dim i1, j1, k As Integer
            Dim ckExist As Boolean
            Dim szNewName As String = ""
            ' Adds a row for each returned ID not yet in the table. The name comes from an active
            ' dialog row with the same ID; with no Exit For, the last match wins, and the name
            ' stays empty if none matches. New rows start at price 0 and are not the default.
            For j1 = 0 To dlg._lstMapID.Count - 1
                ckExist = False
                For i1 = _dtItmPrice.Rows.Count - 1 To 0 Step -1
                    If dlg._lstMapID(j1) = _dtItmPrice.Rows(i1).Item("mnPriceid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then
                    _DirtyPrice = True
                    drow = _dtItmPrice.NewRow
                    drow("mnPriceid") = dlg._lstMapID(j1)
                    szNewName = ""
                    For k = 0 To dlg.lcdtList.Rows.Count - 1
                        If Not IsDBNull(dlg.lcdtList.Rows(k).Item("Active")) AndAlso dlg.lcdtList.Rows(k).Item("Active") = True AndAlso dlg.lcdtList.Rows(k).Item("mnPriceid") = dlg._lstMapID(j1) Then
                            szNewName = dlg.lcdtList.Rows(k).Item("mnPriceName")
                        End If
                    Next

                    drow("mnPriceName") = szNewName
                    drow("mapItmPriceCatName") = szNewName
                    drow("mapItmPricePrice") = 0
                    drow("mapItmPriceDefault") = False
                    _dtItmPrice.Rows.Add(drow)
                End If
            Next
            ' Rows whose ID is no longer selected are removed. The loop runs backwards so RemoveAt
            ' does not shift rows still to be visited. Example: table {1,2,3}, dialog returns
            ' {2,4}; 4 is added, then 3 and 1 are removed, leaving {2,4}.
            For i1 = _dtItmPrice.Rows.Count - 1 To 0 Step -1
                ckExist = False
                For k = 0 To dlg._lstMapID.Count - 1
                    If dlg._lstMapID(k) = _dtItmPrice.Rows(i1).Item("mnPriceid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then
                    _DirtyPrice = True
                    _dtItmPrice.Rows.RemoveAt(i1)
                End If
            Next
            ' Ensures a non-empty list has at least one default. If no row is flagged, the first
            ' row becomes the default; rows already flagged stay flagged.
            If _dtItmPrice.Rows.Count > 0 Then
                ckExist = False
                For j1 = _dtItmPrice.Rows.Count - 1 To 0 Step -1
                    If _dtItmPrice.Rows(j1).Item("mapItmPriceDefault") = True Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If Not ckExist Then
                    _dtItmPrice.Rows(0).Item("mapItmPriceDefault") = True
                End If
            End If
            clsLV.LVAutoColumn(dgLVItmPrice)
        End If
        ' Runs whether the dialog returned OK or not.
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Same reconciliation as the price handler, applied to categories. New rows also copy the
    ''' kitchen id from the dialog row.
    ''' </summary>
    Private Sub btAddMnCat_Click(sender As System.Object, e As System.EventArgs) Handles btAddMnCat.Click
        Dim arrExisting As New List(Of Integer), j As Integer

        For j = 0 To _dtItmCat.Rows.Count - 1
            arrExisting.Add(_dtItmCat.Rows(j)("mncatid"))
        Next
        Dim drow As DataRow
        Dim dlg As New dlgMapList()
        dlg._nRefBchid = _nRefBchid
        dlg._DialogType = dlgMapList.enumDialogType.TypeItmCat
        dlg.Text = "Category"
        dlg._nKtnId = _nKtnId
        dlg._lstMapID = arrExisting
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Dim i1, j1, k As Integer
            Dim ckExist As Boolean
            Dim szNewName As String = "", nKtnId As Integer = 0
            For j1 = 0 To dlg._lstMapID.Count - 1
                ckExist = False
                For i1 = _dtItmCat.Rows.Count - 1 To 0 Step -1
                    If dlg._lstMapID(j1) = _dtItmCat.Rows(i1).Item("mncatid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then
                    _DirtyCat = True
                    drow = _dtItmCat.NewRow
                    drow("mncatid") = dlg._lstMapID(j1)
                    szNewName = ""
                    nKtnId = 0
                    For k = 0 To dlg.lcdtList.Rows.Count - 1
                        ' Exit For means the first active matching row supplies both the name and
                        ' ktnid. With no match, the name is empty and ktnid is 0.
                        If Not IsDBNull(dlg.lcdtList.Rows(k).Item("Active")) AndAlso dlg.lcdtList.Rows(k).Item("Active") = True AndAlso dlg.lcdtList.Rows(k).Item("mncatid") = dlg._lstMapID(j1) Then
                            szNewName = dlg.lcdtList.Rows(k).Item("mncatHierachyName")
                            nKtnId = dlg.lcdtList.Rows(k).Item("ktnid")
                            Exit For
                        End If
                    Next
                    drow("mncatHierachyName") = szNewName
                    drow("ktnid") = nKtnId
                    _dtItmCat.Rows.Add(drow)
                End If
            Next
            For i1 = _dtItmCat.Rows.Count - 1 To 0 Step -1
                ckExist = False
                For k = 0 To dlg._lstMapID.Count - 1
                    If dlg._lstMapID(k) = _dtItmCat.Rows(i1).Item("mncatid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then
                    _DirtyCat = True
                    _dtItmCat.Rows.RemoveAt(i1)
                End If
            Next
            clsLV.LVAutoColumn(dgLVMnCat)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Same reconciliation, applied to properties. Only the name is copied, and the last active
    ''' matching dialog row wins.
    ''' </summary>
    Private Sub btAddItmProp_Click(sender As System.Object, e As System.EventArgs) Handles btAddItmProp.Click
        Dim arrExisting As New List(Of Integer), j As Integer

        For j = 0 To _dtItmProp.Rows.Count - 1
            arrExisting.Add(_dtItmProp.Rows(j)("mnpropid"))
        Next

        Dim drow As DataRow
        Dim dlg As New dlgMapList()
        dlg._nRefBchid = _nRefBchid
        dlg._DialogType = dlgMapList.enumDialogType.TypeItmProp
        dlg.Text = "Item Property"
        dlg._nKtnId = _nKtnId
        dlg._lstMapID = arrExisting
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Dim i1, j1, k As Integer
            Dim ckExist As Boolean
            Dim szNewName As String = ""
            For j1 = 0 To dlg._lstMapID.Count - 1
                ckExist = False
                For i1 = _dtItmProp.Rows.Count - 1 To 0 Step -1
                    If dlg._lstMapID(j1) = _dtItmProp.Rows(i1).Item("mnpropid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then

                    _DirtyProp = True
                    drow = _dtItmProp.NewRow
                    drow("mnpropid") = dlg._lstMapID(j1)
                    szNewName = ""
                    For k = 0 To dlg.lcdtList.Rows.Count - 1
                        If Not IsDBNull(dlg.lcdtList.Rows(k).Item("Active")) AndAlso dlg.lcdtList.Rows(k).Item("Active") = True AndAlso dlg.lcdtList.Rows(k).Item("mnpropid") = dlg._lstMapID(j1) Then
                            szNewName = dlg.lcdtList.Rows(k).Item("mnpropName")
                        End If
                    Next

                    drow("mnpropName") = szNewName
                    _dtItmProp.Rows.Add(drow)
                End If
            Next
            ' Backward loop, so removing a row does not skip the row that slides into its place.
            For i1 = _dtItmProp.Rows.Count - 1 To 0 Step -1
                ckExist = False
                For k = 0 To dlg._lstMapID.Count - 1
                    If dlg._lstMapID(k) = _dtItmProp.Rows(i1).Item("mnpropid") Then
                        ckExist = True
                        Exit For
                    End If
                Next
                If ckExist = False Then
                    _DirtyProp = True
                    _dtItmProp.Rows.RemoveAt(i1)
                End If
            Next
            clsLV.LVAutoColumn(dgLVItmProp)
        End If
        dlg.Dispose()
    End Sub

End Class
