' Fills a goods-receive dialog's header fields and its line table lcdtList, and keeps the totals
' current. DispDetail picks the source. A new document (_gdRcvHdrid = 0) loads from a
' delivery-order transfer or an XML template file, and a saved one is read from either the buffer
' tables or the full receive view. Lines picked in dlgItmListSel, and cells edited in dgLV, pass
' through DoRowCal. CalTotal then sums the non-deleted rows into the GST, total and quantity
' boxes. Each load or add ends with CalTotal and then clsLV.LVAutoColumn, so the totals and column
' widths match the rows.
Imports System.Xml
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True on every path it completes, so callers cannot tell which source was used. Both
    ''' saved-document branches read Rows(0) and so expect the header query to return at least one
    ''' row.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim dr As DataRow
        Dim ds As New DataSet
        ' Zero id means a new document: a transfer reference number takes priority over the XML
        ' template, and with neither the grid keeps whatever rows it already has and only the
        ' totals are recalculated.
        If _gdRcvHdrid = 0 Then
            If _RefDocNo <> "" Then
                LoadDoTransfer()
            ElseIf _bLoadXml Then
                LoadXmlTemplete()
            End If
            CalTotal()

            clsLV.LVAutoColumn(dgLV)
            Return True
        End If
        Dim szSQL As String
        ' Branch purchases come back as two result sets, header in table 0 and details in table 1
        ' handed to DoBuffDtl. The other branch reads one view where each row carries header and
        ' line fields together.
        If _bIsBchPur Then
            szSQL = " Select * FROM TGRBuffHdr where grbuffhdrid=" & _gdRcvHdrid & "; " & vbCrLf
            szSQL = szSQL & " Select * FROM TGRBuffDtl where grbuffhdrid=" & _gdRcvHdrid & "; " & vbCrLf
            Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            dr = ds.Tables(0).Rows(0)

            sluBch.EditValue = dr.Item("bchid")
            txtMemo.Text = dr.Item("grbuffhdrMemo")
            txtInvNo.Text = If(IsDBNull(dr.Item("grbuffhdrInvNo")), "", dr.Item("grbuffhdrInvNo"))
            sluSpr.EditValue = dr.Item("Sprid")
            dpInvDate.Value = dr.Item("grbuffhdrDocDate")
            cbReturnType.SelectedIndex = dr.Item("grbuffhdrRetunType")
            txtRefid.Text = dr.Item("grbuffhdrRcpStr")
            ' Two-section format puts thousands separators and two decimals on both signs, e.g.
            ' 1234.5 shows as "1,234.50" and -12 as "-12.00".
            txtTotalAmt.Text = CDec(dr.Item("grbuffhdrAmt")).ToString("#,##0.00;-#,##0.00")
            txtRefNo.Text = dr.Item("grbuffhdrRefNo")
            txtRounding.Text = CDec(mdUtil.mdVal(dr.Item("grbuffhdrRounding"))).ToString("#,##0.00;-#,##0.00")
            ckLineAmtInclusive.Checked = dr.Item("grbuffhdrGSTInclusive")
            ckCostInclusive.Checked = dr.Item("grbuffhdrGSTCostInclusive")

            ' The void and lock flags are 1 when their date column holds a value and 0 when it is
            ' DBNull; the void reference and lock text are only filled when the flag is set.
            _bVoid = If(IsDBNull(dr.Item("grbuffhdrVoidDate")), 0, 1)
            If _bVoid Then
                txtVoidRef.Text = dr.Item("grbuffhdrVoidRefNo")
            End If

            _bIsLock = If(IsDBNull(dr.Item("grbuffhdrLockDate")), 0, 1)
            If _bIsLock Then
                ' Lock text reads as the user name, " @ ", then the lock date laid out by the
                ' global gszDateTimeShortFormat pattern.
                txtLockUser.Text = dr.Item("grbuffhdrLockUser") & " @ " & String.Format("{0:" & gszDateTimeShortFormat & "}", dr.Item("grbuffhdrLockDate"))
            Else
                txtLockUser.Text = ""
            End If

            Call DoBuffDtl(ds.Tables(1))
        Else
            ' The computed gdRcvdtlUnitInclu adds GST to the unit price, e.g. unit 10.00 at 6%
            ' gives 10*(106)/100 = 10.60. Ordering by gdRcvdtlIndex keeps the lines in their saved
            ' sequence.
            szSQL = " Select *,gdRcvdtlUnitAmt*(100+gdRcvdtlGSTPercent)/100 as gdRcvdtlUnitInclu from VGdRcvFull where bchid=" & _bchid & " and  gdRcvhdrid=" & _gdRcvHdrid & " order by gdRcvdtlIndex; " & vbCrLf

            Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ' Clear then merge with MissingSchemaAction.Ignore copies only the columns lcdtList
            ' already defines, dropping the header-only view columns from the grid table.
            lcdtList.Clear()
            lcdtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)

            dr = ds.Tables(0).Rows(0)
            txtMemo.Text = dr.Item("gdRcvhdrMemo")
            txtInvNo.Text = If(IsDBNull(dr.Item("gdRcvhdrInvNo")), "", dr.Item("gdRcvhdrInvNo"))
            ' A failed supplier assignment is swallowed, leaving the lookup on its previous value
            ' while the rest of the header still loads.
            Try
                sluSpr.EditValue = dr.Item("Sprid")
            Catch ex As Exception
            End Try
            dpInvDate.Value = dr.Item("gdRcvhdrDocDate")
            cbReturnType.SelectedIndex = dr.Item("gdRcvhdrRetunType")
            txtRefid.Text = dr.Item("gdRcvhdrRcpStr")
            txtTotalAmt.Text = CDec(dr.Item("gdRcvhdrAmt")).ToString("#,##0.00;-#,##0.00")
            txtRefNo.Text = dr.Item("gdRcvhdrRefNo")
            txtRounding.Text = CDec(mdUtil.mdVal(dr.Item("gdRcvhdrRounding"))).ToString("#,##0.00;-#,##0.00")
            ckLineAmtInclusive.Checked = dr.Item("gdRcvhdrGSTInclusive")
            ckCostInclusive.Checked = dr.Item("gdRcvhdrGSTCostInclusive")

            _bVoid = If(IsDBNull(dr.Item("gdRcvhdrVoidDate")), 0, 1)
            If _bVoid Then
                txtVoidRef.Text = dr.Item("gdRcvhdrVoidRefNo")
            End If

            _bIsLock = If(IsDBNull(dr.Item("gdRcvhdrLockDate")), 0, 1)
            If _bIsLock Then
                txtLockUser.Text = dr.Item("gdRcvhdrLockUser") & " @ " & String.Format("{0:" & gszDateTimeShortFormat & "}", dr.Item("gdRcvhdrLockDate"))
            Else
                txtLockUser.Text = ""
            End If
        End If
        ' With a non-zero id, CalTotal sums the stored line amounts instead of recomputing them.
        CalTotal()

        clsLV.LVAutoColumn(dgLV)
        Return True
    End Function

    ''' <summary>
    ''' Loads a delivery-order transfer matched by _RefDocNo as the starting content of a new
    ''' receive. The query returns three result sets: transfer header, transfer lines in index
    ''' order, and the current branch's info.
    ''' </summary>
    Private Function LoadDoTransfer() As Boolean
        Dim szSQL As String
        Dim dr As DataRow, ds As New DataSet
        If _RefDocNo = "" Then Return False
        ' Doubling single quotes lets the reference number sit inside the quoted SQL string
        ' literal.
        Dim szRefDocNo As String = _RefDocNo.Replace("'", "''")
        szSQL = " Select * from TDOTrnHdr where dotrnhdrRefDocNo='" & szRefDocNo & "'; " & vbCrLf
        szSQL = szSQL & " Select * from TDOTrnDtl where dotrnhdrRefDocNo='" & szRefDocNo & "' order by dotrndtlIndex; " & vbCrLf
        szSQL = szSQL & " Select * from TBchInfo where bchid=" & gnBchid & "; " & vbCrLf

        Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' Lines are converted by DoTransferDtl before the header is read; Rows(0) below requires
        ' the header query to have matched.
        Call DoTransferDtl(ds.Tables(1))

        dr = ds.Tables(0).Rows(0)

        Try
            ' The supplier lookup is set to the transfer's branch id; if that value cannot be
            ' assigned, the error is ignored.
            sluSpr.EditValue = dr.Item("dotrnhdrBchid")
        Catch ex As Exception
        End Try

        ' One Try covers the whole header block, so an exception on any field skips the fields
        ' after it and is only logged, and the function still returns True.
        Try
            txtRefid.Text = ""
            txtInvNo.Text = dr.Item("dotrnhdrRefDocNo")
            txtMemo.Text = dr.Item("dotrnhdrMemo")
            dpInvDate.Value = dr.Item("dotrnhdrDocDate")
            txtRefNo.Text = dr.Item("dotrnhdrRefNo")
            txtRounding.Text = CDec(mdUtil.mdVal(dr.Item("dotrnhdrRounding"))).ToString("#,##0.00;-#,##0.00")
            ' With GST on, GST-inclusive transfers show the inclusive unit column and lock the
            ' inclusive checkbox on, while exclusive ones show the plain unit column and leave it
            ' editable. With GST off both checkboxes are cleared.
            If gbUseGST Then
                ckLineAmtInclusive.Checked = dr.Item("dotrnhdrGSTInclusive")
                ckCostInclusive.Checked = dr.Item("dotrnhdrGSTCostInclusive")
                If dr.Item("dotrnhdrGSTInclusive") Then
                    dgLV.Columns("gdRcvdtlUnitAmt").Visible = False
                    dgLV.Columns("gdRcvdtlUnitInclu").Visible = True

                    ckLineAmtInclusive.Checked = True
                    ckLineAmtInclusive.Enabled = False
                Else
                    dgLV.Columns("gdRcvdtlUnitAmt").Visible = True
                    dgLV.Columns("gdRcvdtlUnitInclu").Visible = False
                    ckLineAmtInclusive.Enabled = True
                End If
            Else
                ckLineAmtInclusive.Checked = False
                ckCostInclusive.Checked = False
            End If

            ' Here the void flag comes from the void reference number being present, not from a
            ' void date as in DispDetail.
            _bVoid = If(IsDBNull(dr.Item("dotrnhdrVoidRefNo")), 0, 1)
            If _bVoid Then
                txtVoidRef.Text = dr.Item("dotrnhdrVoidRefNo")
            End If
        Catch ex As Exception
            clsCommon.LogException("dlgGdRcvInfo LoadDoTransfer ", ex)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Reads the file at _szTempFolder as XML with DTD processing prohibited and no resolver, so no
    ''' external entity or DTD is fetched. Either table may be absent and is then skipped.
    ''' </summary>
    Private Function LoadXmlTemplete() As Boolean
        Dim ds As New DataSet

        Dim settings As New XmlReaderSettings
        settings.DtdProcessing = DtdProcessing.Prohibit
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(_szTempFolder, settings)
            ds.ReadXml(reader)
        End Using
        If ds.Tables("gvRcvDtl") IsNot Nothing Then
            ' Merged without clearing first, so template lines are appended to any rows already in
            ' lcdtList.
            lcdtList.Merge(ds.Tables("gvRcvDtl"), False, MissingSchemaAction.Ignore)
        End If
        If ds.Tables("gvRcvHdr") IsNot Nothing Then
            Dim dr As DataRow
            dr = ds.Tables("gvRcvHdr").Rows(0)

            dpInvDate.Value = dr.Item("gdRcvhdrDocDate")
            txtMemo.Text = dr.Item("gdRcvhdrMemo")
            txtInvNo.Text = If(IsDBNull(dr.Item("gdRcvhdrInvNo")), "", dr.Item("gdRcvhdrInvNo"))
            Try
                ' Supplier is only set when the template carries a non-null id; any assignment
                ' error is ignored.
                If (Not dr.Item("Sprid") Is DBNull.Value) Then
                    sluSpr.EditValue = dr.Item("Sprid")
                End If
            Catch ex As Exception
            End Try
            cbReturnType.SelectedIndex = dr.Item("gdRcvhdrRetunType")
            txtRefNo.Text = dr.Item("gdRcvhdrRefNo")
            txtRounding.Text = CDec(mdUtil.mdVal(dr.Item("gdRcvhdrRounding"))).ToString("#,##0.00;-#,##0.00")

            ' Each GST flag falls back to unchecked when the column is missing or its value will
            ' not convert to Boolean.
            Try
                ckLineAmtInclusive.Checked = dr.Item("gdRcvhdrGSTInclusive")
            Catch ex As Exception
                ckLineAmtInclusive.Checked = False
            End Try

            Try
                ckCostInclusive.Checked = dr.Item("gdRcvhdrGSTCostInclusive")
            Catch ex As Exception
                ckCostInclusive.Checked = False
            End Try

            If _bIsBchPur Then
                sluBch.EditValue = dr.Item("bchid")
            End If

            txtRefid.Text = ""
        End If
        Return True
    End Function

    ''' <summary>
    ''' Needs a supplier before opening the item picker. Adding new items is offered only for branch
    ''' id 9999 or 0 on a receive-type document, and expense items only on an expenses-type
    ''' document.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click
        If sluSpr.EditValue Is Nothing Then
            MsgBox(mdGetLangString("Global", "PleaseSelectSupplier", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim dlg As New dlgItmListSel
        ' Bitwise And against the user level; any non-zero result becomes True, letting the picker
        ' show cost prices.
        dlg._bUseCost = (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost)
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            If _Type = enumRcvhdrLineType.RcvhdrLineRecv Then
                dlg._bShowAddNewItem = True
            Else
                dlg._bShowAddNewItem = False
            End If
        Else
            dlg._bShowAddNewItem = False
        End If
        If _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
            dlg._bShowExpensesItem = True
        Else
            dlg._bShowExpensesItem = False
        End If

        If sluSpr.EditValue IsNot Nothing Then
            dlg._nSprId = CInt(sluSpr.EditValue)
        End If
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim lrSvrRow As DataRow
            Dim lrSvrRows As DataRow()
            ' The picker returns choices in two ways. In multi-id mode, a list carries quantities
            ' and each item is looked up in the picker's own table, using the first match.
            ' Otherwise, its selected grid rows are taken one each at quantity 1.
            If dlg._bIsMultiId Then
                Dim nCnt As Integer
                For nCnt = 0 To dlg._lstItmInfo.Count - 1
                    lrSvrRows = dlg.lcdtList.Select("stoitmid=" & dlg._lstItmInfo(nCnt).nStoItmId)

                    lrSvrRow = lcdtList.NewRow
                    lrSvrRow.Item("stoitmid") = lrSvrRows(0).Item("stoitmid")
                    lrSvrRow.Item("stoitmCode") = lrSvrRows(0).Item("stoitmCode")
                    lrSvrRow.Item("gdRcvdtlItemName") = lrSvrRows(0).Item("stoitmName")
                    If lrSvrRows(0).Item("UnitName") Is DBNull.Value Then
                        lrSvrRow.Item("UnitName") = ""
                    Else
                        lrSvrRow.Item("UnitName") = lrSvrRows(0).Item("UnitName")
                    End If
                    lrSvrRow.Item("ktnid") = lrSvrRows(0).Item("ktnid")
                    lrSvrRow.Item("gdRcvdtlQty") = dlg._lstItmInfo(nCnt).nStockQty
                    lrSvrRow.Item("gdRcvdtlUnitAmt") = lrSvrRows(0).Item("stoitmCostPrice")
                    ' Line amount starts as quantity times cost, e.g. 3 at 2.50 gives 7.50, with a
                    ' unit-of-measure rate of 1.
                    lrSvrRow.Item("gdRcvdtlLineAmt") = dlg._lstItmInfo(nCnt).nStockQty * lrSvrRows(0).Item("stoitmCostPrice")
                    lrSvrRow.Item("gdRcvdtlUomRate") = 1
                    ' A preset _drGST overrides each item's own purchase GST code and percent.
                    ' With GST off every line gets code "NR" at 0%.
                    If gbUseGST Then
                        If _drGST Is Nothing Then
                            lrSvrRow.Item("gdRcvdtlGSTCode") = lrSvrRows(0).Item("stoitmGSTPchCode")
                            lrSvrRow.Item("gdRcvdtlGSTPercent") = lrSvrRows(0).Item("stoitmGSTPchPercent")
                        Else
                            lrSvrRow.Item("gdRcvdtlGSTCode") = _drGST.Item("gstaccCode")
                            lrSvrRow.Item("gdRcvdtlGSTPercent") = _drGST.Item("gstaccPercent")
                        End If
                    Else
                        lrSvrRow.Item("gdRcvdtlGSTCode") = "NR"
                        lrSvrRow.Item("gdRcvdtlGSTPercent") = 0
                    End If

                    lcdtList.Rows.Add(lrSvrRow)
                    ' Each new row goes through DoRowCal as soon as it is added, before the single
                    ' CalTotal after the loop.
                    Call DoRowCal(1, -1)
                Next
            Else
                Dim nCnt As Integer
                For nCnt = 0 To dlg.dgLV.SelectedRows.Count - 1
                    lrSvrRow = lcdtList.NewRow
                    lrSvrRow.Item("stoitmid") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmid").Value
                    lrSvrRow.Item("stoitmCode") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmCode").Value
                    lrSvrRow.Item("gdRcvdtlItemName") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmName").Value
                    If dlg.dgLV.SelectedRows(nCnt).Cells("UnitName").Value Is DBNull.Value Then
                        lrSvrRow.Item("UnitName") = ""
                    Else
                        lrSvrRow.Item("UnitName") = dlg.dgLV.SelectedRows(nCnt).Cells("UnitName").Value
                    End If
                    lrSvrRow.Item("ktnid") = dlg.dgLV.SelectedRows(nCnt).Cells("ktnid").Value
                    lrSvrRow.Item("gdRcvdtlQty") = 1
                    lrSvrRow.Item("gdRcvdtlUnitAmt") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmCostPrice").Value
                    lrSvrRow.Item("gdRcvdtlLineAmt") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmCostPrice").Value
                    lrSvrRow.Item("gdRcvdtlUomRate") = 1
                    If gbUseGST Then
                        If _drGST Is Nothing Then
                            lrSvrRow.Item("gdRcvdtlGSTCode") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmGSTPchCode").Value
                            lrSvrRow.Item("gdRcvdtlGSTPercent") = dlg.dgLV.SelectedRows(nCnt).Cells("stoitmGSTPchPercent").Value
                        Else
                            lrSvrRow.Item("gdRcvdtlGSTCode") = _drGST.Item("gstaccCode")
                            lrSvrRow.Item("gdRcvdtlGSTPercent") = _drGST.Item("gstaccPercent")
                        End If
                    Else
                        lrSvrRow.Item("gdRcvdtlGSTCode") = "NR"
                        lrSvrRow.Item("gdRcvdtlGSTPercent") = 0
                    End If
                    lcdtList.Rows.Add(lrSvrRow)
                    Call DoRowCal(1, -1)
                Next
            End If
            CalTotal()

            clsLV.LVAutoColumn(dgLV)
        End If
    End Sub
    ''' <summary>
    ''' Sums the non-deleted lines into GST, total and quantity. Only for a new document (id 0) is
    ''' each line amount first rebuilt from quantity and unit price. Note unitamt holds the quantity
    ''' and curtotalamt the unit price.
    ''' </summary>
    Private Sub CalTotal()
        Dim cGSTAmt As Decimal
        Dim cIncamt As Decimal

        Dim cRounding As Decimal
        Dim cItmTtl As Decimal
        Dim cQty As Decimal
        Dim curtotalamt, unitamt, lineamt As Decimal
        cItmTtl = 0
        cQty = 0
        cGSTAmt = 0
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            ' Deleted rows are skipped because reading their current values throws.
            If lcdtList.Rows(i).RowState = DataRowState.Deleted Then Continue For
            If _gdRcvHdrid = 0 Then
                ''only for new transaction do recalculation
                unitamt = lcdtList.Rows(i)!gdRcvdtlQty
                curtotalamt = lcdtList.Rows(i)!gdRcvdtlUnitAmt
                lineamt = unitamt * curtotalamt
                ' Example: qty 2, unit 10.00, GST 6% gives 20.00 exclusive and 21.20 inclusive;
                ' which one is stored depends on the inclusive checkbox.
                cIncamt = lineamt + (lineamt * (lcdtList.Rows(i)!gdRcvdtlGSTPercent / 100))
                If ckLineAmtInclusive.Checked Then
                    lcdtList.Rows(i)!gdRcvdtlLineAmt = cIncamt 'modify to show gst inclusive (the info will stored gst exclusive)
                Else
                    lcdtList.Rows(i)!gdRcvdtlLineAmt = lineamt
                End If
            End If
            cItmTtl = cItmTtl + lcdtList.Rows(i)!gdRcvdtlLineAmt
            cQty = cQty + lcdtList.Rows(i)!gdRcvdtlQty
            cGSTAmt = cGSTAmt + lcdtList.Rows(i)!gdRcvdtlGSTAmt
        Next
        ' With GST off the summed GST is discarded, so stray line GST amounts never reach the
        ' total.
        If gbUseGST = False Then cGSTAmt = 0
        txtGSTAmt.Text = cGSTAmt.ToString("#,##0.00;-#,##0.00")
        ' Inclusive line amounts already contain GST, so GST is only added for exclusive lines,
        ' e.g. 20.00 + 1.20 GST + rounding -0.20 = 21.00.
        If ckLineAmtInclusive.Checked Then
        Else
            cItmTtl = cItmTtl + cGSTAmt
        End If
        ' Rounding is re-read from the text box each time, so an edited rounding value is picked
        ' up on the next recalculation.
        cRounding = mdVal(txtRounding.Text)
        txtTotalAmt.Text = (cItmTtl + cRounding).ToString("#,##0.00;-#,##0.00")

        ''get total Qty
        txtTtlQty.Text = cQty
    End Sub

    ''' <summary>
    ''' Edits to the GST amount column skip DoRowCal, keeping the typed GST, while edits to any
    ''' other column rebuild the row; totals are refreshed either way.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "gdRcvdtlGSTAmt" Then
        Else
            Call DoRowCal(e.ColumnIndex, e.RowIndex)
        End If
        CalTotal()
    End Sub

End Class
