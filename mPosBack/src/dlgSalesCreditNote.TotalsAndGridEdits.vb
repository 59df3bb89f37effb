' Keeps a sales credit note's detail grid and header totals in step. CellValidating may replace an
' over-limit or zero quantity, and CellEndEdit writes that replacement back. CellEndEdit then has
' DoRowCal recompute the edited row's line and GST amounts, and CalTotal re-sums the rows of
' lcdtList into the total boxes. A double-click on the UOM cell opens a unit picker, whose chosen
' rate and price go down the same row-then-total path. CashRecv clears the payment fields and
' picks the payment type from the knock-off combo.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors

Partial Public Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds every line amount and the header totals from lcdtList, then formats them into the
    ''' text boxes.
    ''' </summary>
    Private Sub CalTotal()
        Dim decRowQty As Decimal
        Dim decRowPrice As Decimal
        Dim decRowLineAmt As Decimal
        Dim nTtlQty As Decimal
        Dim decDiff As Decimal
        Dim x As Integer


        '----------------------------------------------------------------------------------
        ' Init variables
        nTtlQty = 0
        decRowLineAmt = 0
        _decGrossAmount = 0
        _decTotalAmt = 0
        _decGSTAmt = 0
        _decRoundAmt = 0


        '----------------------------------------------------------------------------------
        ' Calc each row amount
        For x = 0 To lcdtList.Rows.Count - 1
            ' Skips deleted rows, because reading fields of a deleted DataRow throws, and so
            ' removed lines stay out of the totals.
            If lcdtList.Rows(x).RowState <> DataRowState.Deleted Then
                decRowQty = CDec(lcdtList.Rows(x).Item("trndtlQty"))
                decRowPrice = CDec(lcdtList.Rows(x).Item("trndtlPrice"))

                '-----------------------------------------------
                ' Inclusive / exclusive same way calculation
                decRowLineAmt = decRowQty * decRowPrice

                '-----------------------------------------------
                ' Get Line Amount
                lcdtList.Rows(x).Item("trndtlLineAmt") = decRowLineAmt

                '-----------------------------------------------
                ' Sum Total Amount
                _decGrossAmount = _decGrossAmount + decRowLineAmt
                ' The GST is summed as stored, so it relies on DoRowCal having set trndtlGSTAmt
                ' for each row beforehand.
                _decGSTAmt = _decGSTAmt + lcdtList.Rows(x).Item("trndtlGSTAmt")

                '-----------------------------------------------
                ' Sum Total Qty
                nTtlQty = nTtlQty + lcdtList.Rows(x).Item("trndtlQty")
            End If
        Next
        '----------------------------------------------------------------------------------

        If gbTaxInclusive Then
            ' Tax-inclusive line amounts already contain the GST, so GST is added on top only when
            ' exclusive; gross 100 with GST 6 gives 100 inclusive or 106 exclusive.
            _decTotalAmt = _decGrossAmount
        Else
            _decTotalAmt = _decGrossAmount + _decGSTAmt
        End If

        '----------------------------------------------------------------------------------
        ' Rounding
        _decRoundAmt = clsCommon.GetRoundAmt(_decTotalAmt)
        ' Shown as the rounding adjustment; if GetRoundAmt turned 10.02 into 10.00, decDiff would
        ' be -0.02.
        decDiff = _decRoundAmt - _decTotalAmt

        '----------------------------------------------------------------------------------
        ' Display and set the values
        txtTtlQty.Text = nTtlQty
        ' The second format section keeps a leading minus, so -1234.5 shows as -1,234.50.
        txtGSTAmt.Text = _decGSTAmt.ToString("#,##0.00;-#,##0.00")
        txtRounding.Text = decDiff.ToString("#,##0.00;-#,##0.00")
        txtTotalAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")
        txtPymAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")

        ' The unapplied amount is only recomputed while the note has no header id yet.
        If _trnhdrid = 0 Then
            CalUnApplyAmt()
        End If

    End Sub

    Private Sub dgLV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick

        Dim stoitmid As Integer

        ' Row index -1 is the header row, so header double-clicks never open the unit picker.
        If _bUseUOM AndAlso e.RowIndex >= 0 AndAlso dgLV.Columns(e.ColumnIndex).Name = "trndtldtlUom" Then
            stoitmid = dgLV.Rows(e.RowIndex).Cells("stoitmid").Value
            DoUomEdit(stoitmid, e.RowIndex)
        End If

    End Sub

    ''' <summary>The quantity dgLV_CellValidating put in place of the typed one (0 when none).</summary>
    Private _decQtyPut As Decimal

    Private Sub dgLV_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        ' Mono's grid commits the quantity as typed, read before CellValidating put another in its text.
        If _decQtyPut > 0 Then dgLV.Rows(e.RowIndex).Cells("trndtlQty").Value = _decQtyPut
        ' Reset after each edit, so a replacement from one validation cannot carry into a later
        ' edit.
        _decQtyPut = 0
        ' The row must be recalculated first, since CalTotal sums the GST amount this sets.
        DoRowCal(e.ColumnIndex, e.RowIndex)
        CalTotal()
    End Sub

    Private Sub DoRowCal(ByVal nCol As Integer, ByVal nRow As Integer)

        Dim decRowQty As Decimal
        Dim decRowPrice As Decimal
        Dim decRowLineAmt As Decimal
        Dim decRowGstPercent As Decimal
        Dim decRowGSTAmount As Decimal

        ' A row index of -1 is taken to mean the grid's last row.
        If nRow = -1 Then nRow = dgLV.RowCount - 1

        If dgLV.Columns(nCol).Name = "trndtlGSTCodeCmb" Then
            ' The first _dtGST row whose code matches the chosen combo value supplies the percent.
            dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value = _dtGST.Select("gstaccCode='" & dgLV.Rows(nRow).Cells("trndtlGSTCodeCmb").Value & "'")(0)("gstaccPercent")
        End If

        decRowQty = CDec(dgLV.Rows(nRow).Cells("trndtlQty").Value)
        decRowPrice = CDec(dgLV.Rows(nRow).Cells("trndtlPrice").Value)
        decRowGstPercent = CDec(dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value)
        decRowLineAmt = decRowQty * decRowPrice

        decRowGSTAmount = clsCommon.CalGSTAmt(decRowLineAmt, decRowGstPercent, gbTaxInclusive)

        ' The product is worked out again here, giving the same value as decRowLineAmt.
        dgLV.Rows(nRow).Cells("trndtlLineAmt").Value = decRowQty * decRowPrice
        dgLV.Rows(nRow).Cells("trndtlGSTAmt").Value = decRowGSTAmount

    End Sub

    Private Sub dgLV_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating

        Dim decQty As Decimal
        Dim decActualQty As Decimal
        Dim decPrice As Decimal

        ' Only acts while an editor is open, because the checks read and rewrite the editor's
        ' text.
        If dgLV.EditingControl Is Nothing Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlQty" Then
            decQty = mdUtil.mdVal(dgLV.EditingControl.Text)
            decActualQty = mdUtil.mdVal(dgLV.Rows(e.RowIndex).Cells("ActualQty").Value)
            ' An ActualQty of 0 sets no limit; with ActualQty 5 and 8 typed, the user is told, and
            ' the editor and _decQtyPut both become 5.
            If (decActualQty > 0) AndAlso (decActualQty < decQty) Then
                MsgBox(mdTools.mdGetLangString("Global", "QtyCannotOver", "") & CStr(decActualQty), MsgBoxStyle.Information)
                dgLV.EditingControl.Text = decActualQty
                _decQtyPut = decActualQty
                e.Cancel = False
                Exit Sub
            ElseIf decQty = 0 Then
                ' A zero quantity is replaced by 1, and the 1 is recorded for CellEndEdit to
                ' commit.
                dgLV.EditingControl.Text = "1"
                _decQtyPut = 1
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlPrice" Then
            decPrice = mdUtil.mdVal(dgLV.EditingControl.Text)
            If decPrice = 0 Then
                ' Any price that evaluates to zero is rewritten as the plain text "0".
                dgLV.EditingControl.Text = "0"
            End If
        End If

    End Sub

    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)

        Dim frm As New dlgUomSelect


        frm._stoitmid = stoitmid
        ' The unit, rate and price change only on OK; cancelling leaves the row untouched.
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dgLV.Rows(rowIndex).Cells("trndtldtlUom").Value = frm._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("trndtldtlUomRate").Value = frm._drRet("stoitmuomRate")
            dgLV.Rows(rowIndex).Cells("trndtlPrice").Value = frm._drRet("stoitmMvAvg")
            ' DoRowCal re-reads the GST percent only when column nCol is trndtlGSTCodeCmb, so
            ' passing 0 otherwise just recomputes the amounts.
            DoRowCal(0, rowIndex)
            CalTotal()
        End If
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Resets the received amount, change and card number, then sets the payment type from the
    ''' knock-off combo; index 0 picks the knock-off id.
    ''' </summary>
    Private Function CashRecv() As Boolean

        Dim bRet As Boolean

        bRet = False

        _decPymRecvAmt = 0
        _decPymChgAmt = 0
        _szCardNum = ""
        If cbKnkOffType.SelectedIndex = 0 Then
            _PymTypeid = _nKnkOffPymId
        Else
            _PymTypeid = _nRefundPymId
        End If

        ' The function returns True whichever payment type was chosen.
        Return True

    End Function

End Class
