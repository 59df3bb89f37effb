' Sets up and runs the sales invoice form: it loads tax codes and the customer or franchise-branch
' lookup, fills the detail list from a saved transaction or an XML draft, and lets the user add
' items and edit quantity, price, UOM and tax code. Each edit runs DoRowCal on one grid row and
' then CalTotal over lcdtList, so the per-row GST amounts must be written before totals are
' summed. DoRowCal addresses dgLV rows by index while callers count rows in lcdtList, so the two
' are expected to line up. CashRecv relies on the totals that CalTotal leaves in the _dec fields.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Columns

Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the tax-code combo column and _dtGST from either the SST table (active codes, ordered
    ''' by percent) or the GST table (non-purchase codes, ordered by code), depending on gbUseSST.
    ''' _dtGST keeps each code's percent, which DoRowCal looks up when the combo value changes.
    ''' </summary>
    Private Sub InitGSTRef(ByVal ColType As DataGridViewComboBoxColumn)
        Dim ds As New DataSet
        Dim lcdt As DataTable
        Dim szSql As String

        If gbUseSST Then
            szSql = " select sstaccid,sstaccCode,sstaccPercent from TSSTAcc" + _
                    " where sstaccActive=1 and bchid=" & gnBchid & _
                    " order by sstaccPercent; "
        Else
            szSql = " select gstaccid,gstaccCode,gstaccPercent from TGSTAcc" + _
                    " where gstaccIsPurchaseCode=0" + _
                    " and bchid=" & gnBchid & _
                    " order by gstaccCode; "
        End If

        ' The query is a single select, so the result is read from Tables(0).
        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
        lcdt = ds.Tables(0)

        For i As Integer = 0 To lcdt.Rows.Count - 1
            If gbUseSST Then
                ColType.Items.Add(lcdt(i)("sstaccCode"))
            Else
                ColType.Items.Add(lcdt(i)("gstaccCode"))
            End If
        Next

        ' The combo holds only codes; the merged rows keep code and percent together for later
        ' lookup.
        _dtGST.Merge(lcdt)
    End Sub

    ''' <summary>
    ''' Returns False only in Franchise mode when no other active non-branch record exists for this
    ''' branch. In Customer mode an empty list still returns True, and any other view type sets no
    ''' lookup at all.
    ''' </summary>
    Private Function InitVal() As Boolean
        Dim ds As New DataSet
        Dim szSql As String

        If _nViewType = ViewType.Franchise Then
            szSql = " SELECT * FROM  TBchInfo " + _
                    " where  bchinfoIsBranch=0 and bchinfoid<>" & gnBchid & " and bchid=" & gnBchid & " and bchinfoActive=1" + _
                    " order by bchinfoName"

            mdSqlComm.mdSQLFillData(szSql, ds, Nothing)

            'Validate 
            If ds.Tables(0).Rows.Count = 0 Then
                MsgBox("Customer is empty. Cannot use.", vbInformation)
                Return False
            End If

            ' A copy goes into _dtCst, so the table bound to sluCst and the one kept in _dtCst are
            ' separate objects.
            _dtCst.Merge(ds.Tables(0).Copy())

            '----- setup normal searchlookup to pickup control
            sluCst.Properties.DataSource = ds.Tables(0)
            sluCst.Properties.ValueMember = "bchinfoid"
            sluCst.Properties.DisplayMember = "bchinfoName"
            sluCst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

            ' Franchise mode excludes the current branch itself (bchinfoid<>gnBchid), so a branch
            ' cannot invoice itself.
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoPriceGroup", mdTools.mdGetLangString("Global", "PriceGroup", ""), False, False)

        ElseIf _nViewType = ViewType.Customer Then
            szSql = " SELECT cstid,cstDispName,cstIC,cstTel,cstPriceGroup FROM TCst" + _
                " where cstActive=1 and bchid=" & gnBchid & " order by cstid"

            mdSqlComm.mdSQLFillData(szSql, ds, Nothing)

            _dtCst.Merge(ds.Tables(0).Copy())

            '------------ use with dropdown list
            sluCst.Properties.DataSource = ds.Tables(0)
            sluCst.Properties.ValueMember = "cstid"
            sluCst.Properties.DisplayMember = "cstDispName"
            sluCst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstDispName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstIC", mdTools.mdGetLangString("Global", "ICTxt", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstTel", mdTools.mdGetLangString("Global", "Tel", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstPriceGroup", mdTools.mdGetLangString("Global", "PriceGroup", ""), False, False)

        End If

        dpInvDate.Format = DateTimePickerFormat.Custom
        dpInvDate.CustomFormat = "dd/MM/yyyy"

        ' The tax amount fields show only when GST or SST is enabled; CalTotal still fills
        ' txtGSTAmt either way.
        If gbUseGST OrElse gbUseSST Then
            lbGSTAmt.Visible = True
            txtGSTAmt.Visible = True
        Else
            lbGSTAmt.Visible = False
            txtGSTAmt.Visible = False
        End If

        Return True
    End Function

    ''' <summary>
    ''' With _trnhdrid = 0 this is a new invoice: it either restores a draft from the XML file at
    ''' _szTempFolder or starts blank with today's date. Otherwise it loads the saved transaction's
    ''' detail rows in trndtlIndex order. It returns True on every path.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim lcdt As New DataTable
        Dim ds As DataSet
        Dim lcdr As DataRow
        Dim szSql As String

        If _trnhdrid = 0 Then
            If _bLoadXml Then
                ds = New DataSet
                ds.ReadXml(_szTempFolder)

                ' Missing TrnDtl or TrnHdr tables are skipped; when TrnHdr is present, its first
                ' row is taken as the header.
                If Not ds.Tables("TrnDtl") Is Nothing Then
                    lcdtList.Merge(ds.Tables("TrnDtl"), False, MissingSchemaAction.Ignore)
                End If

                If Not ds.Tables("TrnHdr") Is Nothing Then
                    lcdr = ds.Tables("TrnHdr").Rows(0)

                    dpInvDate.Value = lcdr("trnhdrCreateDate")
                    txtMemo.Text = lcdr("trnhdrRemarks")
                    Try
                        ' A DBNull franchise id leaves the lookup unchanged, and any error raised
                        ' while setting it is ignored.
                        If lcdr("trnhdrFranchiseId") IsNot DBNull.Value Then
                            sluCst.EditValue = lcdr("trnhdrFranchiseId")
                        End If
                    Catch ex As Exception
                    End Try

                    txtRefNo.Text = lcdr("trnhdrRefNo")

                    ' A restored draft has not been saved yet, so the receipt reference is
                    ' cleared.
                    txtRefid.Text = ""
                End If

                ' Draft rows get no DoRowCal pass, so their stored trndtlGSTAmt values are summed
                ' as they are, while CalTotal recomputes each line amount from qty times price.
                CalTotal()
                clsLV.LVAutoColumn(dgLV)
            Else
                txtRefid.Text = ""
                dpInvDate.Value = Today

            End If

            Return True
        End If

        ' VTrnFull rows carry header columns on every detail row, so row 0 also supplies the
        ' header fields below.
        szSql = " Select * from VTrnFull" + _
                " where bchid=" & gnBchid & " and  trnhdrid=" & _trnhdrid & _
                " order by trndtlIndex; "

        mdSqlComm.mdSQLFillData(szSql, lcdt, Nothing)
        ' MissingSchemaAction.Ignore copies only the columns lcdtList already has and drops the
        ' rest.
        lcdtList.Merge(lcdt, False, MissingSchemaAction.Ignore)

        '----- Update header info
        lcdr = lcdt.Rows(0)
        txtMemo.Text = lcdr("trnhdrRemarks")

        Try
            sluCst.EditValue = lcdr("trnhdrFranchiseId")
        Catch ex As Exception
        End Try

        dpInvDate.Value = lcdr("trnhdrCreateDate")
        txtRefid.Text = lcdr("trnhdrRcpStr")
        ' This stored rounded amount is shown only briefly; CalTotal below overwrites txtTotalAmt
        ' with the recomputed total.
        txtTotalAmt.Text = CDec(lcdr("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
        txtRefNo.Text = lcdr("trnhdrRefNo")
        ' Any non-null void date marks the invoice as voided (1); only then is the void receipt
        ' string shown.
        _bVoid = If(IsDBNull(lcdr("trnhdrVoidDate")), 0, 1)

        If _bVoid Then
            txtVoidRef.Text = lcdr("trnhdrVoidRcpStr")
        End If

        ' Column index 1 recalculates GST from the stored percent; the code-to-percent lookup runs
        ' only if column 1 is the tax-code combo column.
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            DoRowCal(1, i)
        Next

        CalTotal()
        clsLV.LVAutoColumn(dgLV)

        Return True
    End Function

    ''' <summary>
    ''' Franchise mode requires a customer to be selected first. Each row chosen in the item picker
    ''' becomes a new line with quantity 1, UOM rate 1 and the price taken from the _szPriceCol
    ''' column. Tax code and percent come from the SST columns, the GST columns, or "RS" at 0% when
    ''' neither tax is enabled.
    ''' </summary>
    Private Sub btItmAdd_Click(sender As System.Object, e As System.EventArgs) Handles btItmAdd.Click
        Dim lcRow As DataRow

        If _nViewType = ViewType.Franchise Then
            If sluCst.EditValue Is Nothing Then
                MsgBox("Please Select Customer", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        Dim dlg As New dlgItmListSel

        dlg._bShowAddNewItem = False
        dlg._bShowExpensesItem = False

        If _nViewType = ViewType.Customer Then
            dlg._nViewType = dlgItmListSel.enumViewType.Sales
        Else
            dlg._nViewType = dlgItmListSel.enumViewType.Franchise
        End If

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            For i As Integer = 0 To dlg.dgLV.SelectedRows.Count - 1
                lcRow = lcdtList.NewRow

                With lcRow
                    .Item("stoitmid") = dlg.dgLV.SelectedRows(i).Cells("stoitmid").Value
                    .Item("trndtlDesp2") = dlg.dgLV.SelectedRows(i).Cells("stoitmCode").Value
                    .Item("trndtlDesp1") = dlg.dgLV.SelectedRows(i).Cells("stoitmName").Value
                    .Item("trndtlUOM") = dlg.dgLV.SelectedRows(i).Cells("UnitName").Value
                    .Item("ktnid") = dlg.dgLV.SelectedRows(i).Cells("ktnid").Value
                    .Item("trndtlUOMRate") = 1
                    .Item("trndtlQty") = 1
                    ' The line amount starts equal to the price because the quantity is 1.
                    .Item("trndtlPrice") = mdUtil.mdVal(dlg.dgLV.SelectedRows(i).Cells(_szPriceCol).Value)
                    .Item("trndtlLineAmt") = mdUtil.mdVal(dlg.dgLV.SelectedRows(i).Cells(_szPriceCol).Value)

                    If gbUseSST Then
                        .Item("trndtlGSTCode") = dlg.dgLV.SelectedRows(i).Cells("sstaccCode").Value
                        .Item("trndtlGSTPercent") = dlg.dgLV.SelectedRows(i).Cells("sstaccPercent").Value
                    ElseIf gbUseGST Then
                        .Item("trndtlGSTCode") = dlg.dgLV.SelectedRows(i).Cells("stoitmGSTSpyCode").Value
                        .Item("trndtlGSTPercent") = dlg.dgLV.SelectedRows(i).Cells("stoitmGSTSpyPercent").Value
                    Else
                        .Item("trndtlGSTCode") = "RS"
                        .Item("trndtlGSTPercent") = 0
                    End If
                End With

                lcdtList.Rows.Add(lcRow)
                ' -1 makes DoRowCal target the last grid row, which is expected to be the row just
                ' added, so its GST amount is filled before totals run.
                DoRowCal(1, -1)
            Next

            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        End If
    End Sub

    '-------- Onyl calculate for view
    Private Sub CalTotal()
        ' Sums lines that are not deleted, rewriting each trndtlLineAmt as qty times price while
        ' taking GST from the stored trndtlGSTAmt. Example: 2 x 10.00 with GST 0.60, plus 1 x 5.00
        ' with GST 0.30, gives gross 25.00 and GST 0.90; the total is 25.90 tax-exclusive or 25.00
        ' tax-inclusive.
        Dim decLineTotal As Decimal
        Dim decTtlPcs As Decimal
        Dim decQty As Decimal
        Dim decUnitPrice As Decimal
        Dim decTxRound As Decimal

        decTtlPcs = 0
        decLineTotal = 0
        _decGrossAmount = 0
        _decTotalAmt = 0
        _decGSTAmt = 0
        _decRoundAmt = 0

        For i As Integer = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(i).RowState <> DataRowState.Deleted Then
                decQty = lcdtList.Rows(i)("trndtlQty")
                decUnitPrice = lcdtList.Rows(i)("trndtlPrice")
                decLineTotal = decQty * decUnitPrice

                lcdtList.Rows(i)("trndtlLineAmt") = decLineTotal

                _decGrossAmount = _decGrossAmount + decLineTotal
                ' GST is not recomputed here; it depends on DoRowCal having already run for the
                ' row.
                _decGSTAmt = _decGSTAmt + lcdtList.Rows(i)("trndtlGSTAmt")

                'gross is without gst tax 
                'for tax inclusive tax will not add in gross 
                'total included gst value by adding decgstamt
                decTtlPcs += lcdtList.Rows(i)("trndtlQty")
            End If
        Next

        ' With tax-inclusive prices the GST is already inside the gross, so adding it again would
        ' count it twice.
        If gbTaxInclusive Then
            _decTotalAmt = _decGrossAmount
        Else
            _decTotalAmt = _decGrossAmount + _decGSTAmt
        End If

        _decRoundAmt = clsCommon.GetRoundAmt(_decTotalAmt)
        ' The rounding shown is the rounded total minus the raw total, so the displayed total
        ' always equals total plus rounding.
        decTxRound = _decRoundAmt - _decTotalAmt

        txtTtlQty.Text = decTtlPcs
        txtGSTAmt.Text = _decGSTAmt.ToString("#,##0.00;-#,##0.00")
        Me.txtRounding.Text = decTxRound.ToString("#,##0.00;-#,##0.00")
        txtTotalAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub dgLV_CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        If _bUseUOM Then
            ' Only double-clicks on a data row (index 0 or more) in the UOM column open the UOM
            ' picker, and only when UOM use is on.
            If e.RowIndex >= 0 AndAlso dgLV.Columns(e.ColumnIndex).Name = "trndtlUOM" Then
                DoUomEdit(dgLV.Rows(e.RowIndex).Cells("stoitmid").Value, e.RowIndex)
            End If
        End If
    End Sub

    Private Sub dgLV_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        ' The row goes first because CalTotal reads the trndtlGSTAmt that DoRowCal writes.
        DoRowCal(e.ColumnIndex, e.RowIndex)
        CalTotal()
    End Sub

    ''' <summary>
    ''' Recomputes one grid row. A row index of -1 means the last row. When the edited column is the
    ''' tax-code combo, the percent is first copied from the first matching _dtGST row, so the code
    ''' must exist there. The line amount is qty times price, e.g. 3 x 4.50 = 13.50, and
    ''' clsCommon.CalGSTAmt turns that amount, the percent and the inclusive flag into the row's
    ''' GST.
    ''' </summary>
    Private Sub DoRowCal(ByVal nCol As Integer, ByVal nRow As Integer)
        Dim decAmt As Decimal
        Dim decQty As Decimal
        Dim decPrice As Decimal
        Dim decGstAmt As Decimal

        If nRow = -1 Then
            nRow = dgLV.RowCount - 1
        End If

        If dgLV.Columns(nCol).Name = "trndtlGSTCodeCmb" Then
            '----- GST / SST 
            If gbUseSST Then
                dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value = _dtGST.Select("sstaccCode='" & dgLV.Rows(nRow).Cells("trndtlGSTCodeCmb").Value & "'")(0)("sstaccPercent")
            Else
                dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value = _dtGST.Select("gstaccCode='" & dgLV.Rows(nRow).Cells("trndtlGSTCodeCmb").Value & "'")(0)("gstaccPercent")
            End If
        End If

        decQty = dgLV.Rows(nRow).Cells("trndtlQty").Value
        decPrice = dgLV.Rows(nRow).Cells("trndtlPrice").Value

        '------ apply all to 
        decGstAmt = clsCommon.CalGSTAmt(decQty * decPrice, dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value, gbTaxInclusive)
        decAmt = decQty * decPrice

        '-------- Update in grid
        dgLV.Rows(nRow).Cells("trndtlLineAmt").Value = decAmt
        dgLV.Rows(nRow).Cells("trndtlGSTAmt").Value = decGstAmt
    End Sub

    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Runs only while a cell editor is open, rewriting its text before the value is committed.
        If dgLV.EditingControl Is Nothing Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlQty" Then
            Dim decQty As Decimal
            decQty = mdUtil.mdVal(dgLV.EditingControl.Text)
            ' A quantity that evaluates to 0 becomes 1, so a line cannot be committed with zero
            ' quantity.
            If decQty = 0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlPrice" Then
            Dim decPrice As Decimal
            decPrice = mdUtil.mdVal(dgLV.EditingControl.Text)
            ' A price that evaluates to 0 is normalized to the text "0" so the cell still holds a
            ' numeric value.
            If decPrice = 0 Then
                dgLV.EditingControl.Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' On OK the row takes the chosen unit name, rate and price from the _szPriceCol column, then
    ''' the row and totals are recalculated. The dialog is disposed whether or not it was confirmed.
    ''' </summary>
    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)
        Dim lcdlg As dlgUomSelect

        lcdlg = New dlgUomSelect

        lcdlg._stoitmid = stoitmid

        If lcdlg.ShowDialog(Me) = DialogResult.OK Then
            dgLV.Rows(rowIndex).Cells("trndtlUOM").Value = lcdlg._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("trndtlUomRate").Value = lcdlg._drRet("stoitmuomRate")
            dgLV.Rows(rowIndex).Cells("trndtlPrice").Value = lcdlg._drRet(_szPriceCol)
            '----- calculate
            DoRowCal(0, rowIndex)
            CalTotal()
        End If
        lcdlg.Dispose()
    End Sub

    ''' <summary>
    ''' Passes the invoice totals to the payment dialog with service fees, discounts and customer
    ''' set to zero and payment type 1. It returns False on cancel and leaves the payment fields
    ''' unchanged.
    ''' </summary>
    Private Function CashRecv() As Boolean
        Dim lcdlg As dlgOrder_CashRecv
        Dim bOK As Boolean
        bOK = False

        lcdlg = New dlgOrder_CashRecv
        lcdlg._bAllowUseRevPay = False

        lcdlg._decTotalAmt = _decTotalAmt
        lcdlg._decRoundAmt = _decRoundAmt
        lcdlg._decGrossAmt = _decGrossAmount
        lcdlg._decSvcFee = 0
        lcdlg._decSvcChgAmt = 0
        lcdlg._decGovTaxAmt = _decGSTAmt
        lcdlg._PymTypeid = 1
        lcdlg._nCstid = 0
        lcdlg._odrhdrMinusAmtBeforeTax = 0
        lcdlg._odrhdrMinusAmtAfterTax = 0
        lcdlg._odrhdrDiscountAmtBeforeTax = 0
        lcdlg._odrhdrDiscountAmtAfterTax = 0

        lcdlg.StartPosition = FormStartPosition.CenterParent

        If lcdlg.ShowDialog(Me) = DialogResult.OK Then
            Refresh()
            _decPymRecvAmt = lcdlg._decPaymentAmt
            ' Change is the paid amount minus the rounded total; e.g. paying 30.00 against 25.90
            ' gives 4.10 when GetRoundAmt leaves 25.90 unchanged.
            _decPymChgAmt = lcdlg._decPaymentAmt - clsCommon.GetRoundAmt(_decRoundAmt)
            _szCardNum = lcdlg._szCardNum
            _PymTypeid = lcdlg._PymTypeid

            If Not IsNothing(lcdlg._dtPym) Then
                If lcdlg._dtPym.Rows.Count <> 0 Then
                    ' Payment rows from the dialog are appended, and _dtPym is created on first
                    ' use, so repeated receipts accumulate in it.
                    If _dtPym Is Nothing Then
                        _dtPym = New DataTable
                    End If
                    _dtPym.Merge(lcdlg._dtPym)
                End If
            End If

            Return True
        Else
            Return False
        End If
    End Function

End Class
