' Holds the item list, totals and cancellation actions for a deposit dialog, with all lines kept
' in _dtList and shown in dgLV. Items enter the list either by multi-selecting in dlgItmListSel or
' in two steps: Enter in the code box looks the item up into _dtAddItem and sets bItemFound, then
' Enter in the quantity box turns that first found row into a line. Every change to the list, and
' leaving the deposit box, runs CalTotal, which rebuilds gross, tax, total and balance and writes
' them to the text boxes. Refund and convert-to-sales act only on a saved deposit (_nTrnhdrid not
' zero); each asks for cashier status, confirmation and a reason, then calls VoidDeposit, prints,
' and closes the dialog with OK.
Partial Public Class dlgAxisDeposit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reason typed in dlgVoidReasonInput by the last refund or convert action; it is passed on to
    ''' VoidDeposit.
    ''' </summary>
    Private _szVoidReason As String

    ''' <summary>
    ''' Rate given to CalGSTAmt when SST is off; it is not assigned anywhere in this file.
    ''' </summary>
    Dim _decGovTaxPercent As Decimal
    ''' <summary>
    ''' These three totals are reset to zero and rebuilt from _dtList on every CalTotal call.
    ''' </summary>
    Dim _decGrossAmt As Decimal
    Dim _decTotalAmt As Decimal
    Dim _decTaxAmt As Decimal
    ''' <summary>
    ''' True only after a code lookup found a row; the quantity box adds a line only while this is
    ''' true.
    ''' </summary>
    Private bItemFound As Boolean
    ''' <summary>
    ''' Result of the last code lookup; only its first row is ever used.
    ''' </summary>
    Private _dtAddItem As New DataTable

    ''' <summary>
    ''' Each selected row becomes a new line with quantity 1 and line amount equal to the unit
    ''' price, so picking the same item twice gives two lines.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click
        Dim frm As New dlgItmListSel
        frm._nViewType = dlgItmListSel.enumViewType.Sales
        frm._bShowBomItem = True
        If frm.ShowDialog(Me) = DialogResult.OK Then
            For i = 0 To frm.dgLV.SelectedRows.Count - 1
                Dim dr As DataRow
                dr = _dtList.NewRow
                dr.Item("CatName") = frm.dgLV.SelectedRows(i).Cells("stoitmCatName").Value
                dr.Item("stoitmid") = frm.dgLV.SelectedRows(i).Cells("stoitmid").Value
                dr.Item("stoitmCode") = frm.dgLV.SelectedRows(i).Cells("stoitmCode").Value
                dr.Item("Desp1") = frm.dgLV.SelectedRows(i).Cells("stoitmName").Value
                dr.Item("unitName") = frm.dgLV.SelectedRows(i).Cells("UnitName").Value
                dr.Item("ktnid") = frm.dgLV.SelectedRows(i).Cells("ktnid").Value
                dr.Item("trndtlQty") = 1
                dr.Item("trndtlPrice") = frm.dgLV.SelectedRows(i).Cells("stoitmPrice").Value
                dr.Item("trndtlRcpLineAmt") = frm.dgLV.SelectedRows(i).Cells("stoitmPrice").Value
                ' Tax code and percent come from the SST columns, else the GST columns, else empty
                ' and 0; the per-line tax amount stays 0 because CalTotal works out the tax.
                If gbUseSST = True Then
                    dr.Item("trndtlGSTCode") = frm.dgLV.SelectedRows(i).Cells("sstaccCode").Value
                    dr.Item("trndtlGSTPercent") = frm.dgLV.SelectedRows(i).Cells("sstaccPercent").Value
                    dr.Item("trndtlGSTAmt") = 0
                Else
                    If gbUseGST = True Then
                        dr.Item("trndtlGSTCode") = frm.dgLV.SelectedRows(i).Cells("stoitmGSTSpyCode").Value
                        dr.Item("trndtlGSTPercent") = frm.dgLV.SelectedRows(i).Cells("stoitmGSTSpyPercent").Value
                        dr.Item("trndtlGSTAmt") = 0
                    Else
                        dr.Item("trndtlGSTCode") = ""
                        dr.Item("trndtlGSTPercent") = 0
                        dr.Item("trndtlGSTAmt") = 0
                    End If
                End If
                _dtList.Rows.Add(dr)
            Next
            CalTotal()
            LVAutoColumn(dgLV)
        End If
    End Sub

    Private Sub CalTotal()
        _decTotalAmt = 0
        _decTaxAmt = 0
        _decGrossAmt = 0
        Dim decBalanceAmt As Decimal = 0
        Dim decDepositAmt As Decimal = 0
        Dim decTaxableAmt As Decimal = 0

        For i = 0 To _dtList.Rows.Count - 1
            ' Deleted rows stay in Rows until changes are accepted, and reading their fields would
            ' throw, so they are skipped.
            If _dtList.Rows(i).RowState = DataRowState.Deleted Then Continue For
            _decGrossAmt = _decGrossAmt + _dtList.Rows(i).Item("trndtlRcpLineAmt")
            ' Per-line tax is amount times percent over 100, e.g. a 100.00 line at 6 gives 6.00.
            decTaxableAmt = decTaxableAmt + ((_dtList.Rows(i).Item("trndtlRcpLineAmt") * mdVal(_dtList.Rows(i).Item("trndtlGSTPercent"))) / 100)
        Next

        If gbUseSST = True Then
            _decTaxAmt = decTaxableAmt
            _decTotalAmt = GetRoundAmt(_decGrossAmt + _decTaxAmt)
        Else
            ' Without SST, tax comes from the whole gross at _decGovTaxPercent; when tax is
            ' inclusive it is already inside the gross, so the total is the gross alone.
            _decTaxAmt = CalGSTAmt(_decGrossAmt, _decGovTaxPercent, gbTaxInclusive)
            If gbTaxInclusive = True Then
                _decTotalAmt = GetRoundAmt(_decGrossAmt)
            Else
                _decTotalAmt = GetRoundAmt(_decGrossAmt + _decTaxAmt)
            End If

        End If

        txtTaxAmt.Text = _decTaxAmt.ToString("#,##0.00;-#,##0.00")
        txtTotalAmt.Text = _decTotalAmt.ToString("#,##0.00;-#,##0.00")

        ' An empty or non-numeric deposit leaves the balance box showing its previous value.
        If txtDepositAmt.Text <> "" AndAlso IsNumeric(txtDepositAmt.Text) Then
            decDepositAmt = txtDepositAmt.Text
            decBalanceAmt = _decTotalAmt - decDepositAmt
            txtBalanceAmt.Text = decBalanceAmt.ToString("#,##0.00;-#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Once the deposit has a header id, the customer popup is cancelled so the customer cannot be
    ''' changed.
    ''' </summary>
    Private Sub sluCst_QueryPopUp(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles sluCst.QueryPopUp
        If _nTrnhdrid <> 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRefund.Click
        If _nTrnhdrid = 0 Then Exit Sub
        If CheckCashierStatus() = False Then
            Exit Sub
        End If
        If MsgBox("Are you sure to Refund this deposit?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim frmVoidReasonInput As New dlgVoidReasonInput
        If frmVoidReasonInput.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        _szVoidReason = frmVoidReasonInput.txtReason.Text

        ' Nothing is printed and the dialog stays open if VoidDeposit reports failure.
        If VoidDeposit(_nTrnhdrid, _szVoidReason, enumDepositType.Refund) = False Then
            Exit Sub
        End If

        ' A deposit receipt is printed when GetKeyCode returns this particular code or the startup
        ' type is eyewear; otherwise the standard receipt.
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            clsPrintShare.PrintDepositReceipt(Me, _nTrnhdrid, 0)
        Else
            clsPrintShare.PrintRcp(Me, _nTrnhdrid, glUsrName, enumReceiptPaperType.UseDefault, 0, False, "", enumSendPostchatType.PostchatAndPrint, "")
        End If
        '== Close Form ==
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Converting to sales runs the same steps as refund but passes enumDepositType.Void and always
    ''' prints the standard receipt.
    ''' </summary>
    Private Sub btVoid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVoid.Click
        If _nTrnhdrid = 0 Then Exit Sub
        If CheckCashierStatus() = False Then
            Exit Sub
        End If
        If MsgBox("Are you sure to Convert this deposit to Sales?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim frmVoidReasonInput As New dlgVoidReasonInput
        If frmVoidReasonInput.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        _szVoidReason = frmVoidReasonInput.txtReason.Text

        If VoidDeposit(_nTrnhdrid, _szVoidReason, enumDepositType.Void) = False Then
            Exit Sub
        End If
        clsPrintShare.PrintRcp(Me, _nTrnhdrid, glUsrName, enumReceiptPaperType.UseDefault, 0, False, "", enumSendPostchatType.PostchatAndPrint, "")
        '== Close Form ==
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recomputes so the balance follows a newly typed deposit amount.
    ''' </summary>
    Private Sub txtDepositAmt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDepositAmt.LostFocus
        CalTotal()
    End Sub

    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click
        ' Acts only when exactly one row is selected.
        If dgLV.SelectedRows.Count <> 1 Then Exit Sub
        ' A row added since the last accepted changes is removed outright, while a loaded row is
        ' only marked Deleted, which CalTotal then skips.
        CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()
        CalTotal()
    End Sub

    ''' <summary>
    ''' Any keypress in the code box clears the shown item and bItemFound, so an edited code cannot
    ''' reuse an old lookup; the search runs only on Enter.
    ''' </summary>
    Private Sub txtItmCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItmCode.KeyPress
        txtItmName.Text = ""
        txtPrice.Text = ""
        txtQty.Text = ""
        bItemFound = False
        If e.KeyChar = ChrW(Keys.Enter) Then
            If _dtAddItem.Rows.Count > 0 Then
                _dtAddItem.Clear()
            End If
            If txtItmCode.Text = "" Then
                Exit Sub
            End If
            ' Matches active items by code or by barcode, with single quotes doubled inside the
            ' literal.
            Dim szSQL As String = "SELECT stoitmid,stoitmCode,stoitmName,unitName,stoitmCostPrice," &
                "stoitmPrice,ktnid,stoitmMvAvg,stoitmCatName,sstaccCode,sstaccPercent,stoitmGSTSpyCode,stoitmGSTSpyPercent " &
                "From VStoItmAcc where stoitmActive=1 AND (stoitmCode=N'" & txtItmCode.Text.Replace("'", "''") & "' OR stoitmBarCode=N'" & txtItmCode.Text.Replace("'", "''") & "');"
            mdSqlComm.mdSQLFillData(szSQL, _dtAddItem, Nothing)
            ' On a match the quantity defaults to 1 and focus moves there, so a second Enter adds
            ' the line.
            If _dtAddItem.Rows.Count > 0 Then
                txtItmName.Text = _dtAddItem(0).Item("stoitmName")
                txtPrice.Text = _dtAddItem(0).Item("stoitmPrice")
                txtItmName.ForeColor = Color.Black
                bItemFound = True
                txtQty.Text = 1
                txtQty.Focus()
            Else
                txtItmName.Text = "Item Not Found"
                txtItmName.ForeColor = Color.Red
                bItemFound = False
                txtItmCode.SelectAll()
            End If
        End If
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' Enter does nothing without a lookup result or once bItemFound has been cleared,
            ' which stops the same lookup from being added twice.
            If _dtAddItem.Rows.Count <= 0 Then Exit Sub
            If bItemFound = True Then
                Dim dr As DataRow
                dr = _dtList.NewRow
                dr.Item("stoitmid") = _dtAddItem(0).Item("stoitmid")
                dr.Item("stoitmCode") = _dtAddItem(0).Item("stoitmCode")
                dr.Item("Desp1") = _dtAddItem(0).Item("stoitmName")
                dr.Item("UnitName") = _dtAddItem(0).Item("UnitName")
                dr.Item("ktnid") = _dtAddItem(0).Item("ktnid")
                dr.Item("trndtlQty") = mdVal(txtQty.Text)
                dr.Item("trndtlPrice") = _dtAddItem(0).Item("stoitmPrice")
                ' Line amount is quantity times unit price, e.g. quantity 3 at 2.50 gives 7.50.
                dr.Item("trndtlRcpLineAmt") = mdVal(txtQty.Text) * _dtAddItem(0).Item("stoitmPrice")
                dr.Item("CatName") = _dtAddItem(0).Item("stoitmCatName")

                If gbUseSST = True Then
                    dr.Item("trndtlGSTCode") = _dtAddItem(0).Item("sstaccCode")
                    dr.Item("trndtlGSTPercent") = _dtAddItem(0).Item("sstaccPercent")
                    dr.Item("trndtlGSTAmt") = 0
                Else
                    If gbUseGST = True Then
                        dr.Item("trndtlGSTCode") = _dtAddItem(0).Item("stoitmGSTSpyCode")
                        dr.Item("trndtlGSTPercent") = _dtAddItem(0).Item("stoitmGSTSpyPercent")
                        dr.Item("trndtlGSTAmt") = 0
                    Else
                        dr.Item("trndtlGSTCode") = ""
                        dr.Item("trndtlGSTPercent") = 0
                        dr.Item("trndtlGSTAmt") = 0
                    End If
                End If
                _dtList.Rows.Add(dr)
                LVAutoColumn(dgLV)
                CalTotal()
                ' Fields are cleared and focus returns to the code box, ready for the next scan.
                txtItmCode.Text = ""
                txtItmName.Text = ""
                txtPrice.Text = ""
                txtQty.Text = ""
                bItemFound = False
                txtItmCode.Focus()
            End If
        End If
    End Sub


End Class
