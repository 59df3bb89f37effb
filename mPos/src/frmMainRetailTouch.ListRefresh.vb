' Refreshes the touch order screen after the order changes. Grid, totals and tax go through
' clsMain.LVRefresh, then this form updates the reference number, the deposit and balance panel, a
' pending item's extra-info dialog, and the hold button caption. It also has a per-item price
' lookup from TStoItmAcc and a multi-line display text builder. Voided lines are reversed by
' passing each back to MnItmSel with a negated quantity.
Imports Newtonsoft.Json
Imports System.IO

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

#Region "Variable"
#End Region

    Private Sub LVRefresh()
        Dim lblitem As New Label
        Dim lblPack As New Label
        Dim lblQty As New Label
        Dim lblAmt As New Label
        Call clsMain.LVRefresh(Me, dgOrder, lbHdrTaxFee, lbTotalPrice, lblitem, lblPack, lbCst, lblQty, lblAmt, lbQty)

        If _dtTrnHdr.Rows.Count > 0 Then
            ' Only the first header row is read, and a null reference number shows as an empty
            ' string.
            txtRefNo.Text = If(_dtTrnHdr.Rows(0).Item("trnhdrRefNo") Is DBNull.Value, "", _dtTrnHdr.Rows(0).Item("trnhdrRefNo"))
        End If

        ' The deposit panel shows only when a deposit payment table exists and has at least one
        ' row; otherwise both amount labels are cleared.
        If IsNothing(_dtDepositPym) Then
            panelDeposit.Visible = False
            lblDepositAmt.Text = ""
            lblBalanceAmt.Text = ""
        Else
            If _dtDepositPym.Rows.Count > 0 Then
                panelDeposit.Visible = True
                lblDepositAmt.Text = CDec(_dtDepositPym.Rows(0).Item("trnpymAmt")).ToString("#,##0.00;-#,##0.00")
                ' Balance is the rounded total minus the deposit, read back from the formatted
                ' label, so 100.00 less 30.00 shows 70.00.
                lblBalanceAmt.Text = CDec(_decRoundAmount - mdUtil.mdVal(lblDepositAmt.Text)).ToString("#,##0.00;-#,##0.00")
            Else
                panelDeposit.Visible = False
                lblDepositAmt.Text = ""
                lblBalanceAmt.Text = ""
            End If
        End If


        ' _nItmId is a one-shot request that is reset to 0 after showing, so the dialog opens once
        ' per request.
        If _nItmId > 0 Then
            ' Any earlier dialog is closed and disposed first, so only one stays open.
            If Not _dlgItmExtraInfo Is Nothing Then
                _dlgItmExtraInfo.Close()
                _dlgItmExtraInfo.Dispose()
            End If

            _dlgItmExtraInfo = New dlgStoItmExtraInfo
            _dlgItmExtraInfo._nItemId = _nItmId
            _dlgItmExtraInfo.StartPosition = Windows.Forms.FormStartPosition.Manual
            ' Places the dialog 30 pixels in from the form's bottom-right corner.
            _dlgItmExtraInfo.Location = New Drawing.Point(Me.Width - _dlgItmExtraInfo.Width - 30, Me.Height - _dlgItmExtraInfo.Height - 30)
            _dlgItmExtraInfo.Show()
            _nItmId = 0
        End If

        Dim szWorkFolder As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        ' With no WorkFolder registry value, the hold button caption is left as it is.
        If szWorkFolder = "" Then Exit Sub
        Dim szFileName As String = szWorkFolder & "\" & "Hold_dtOdrDtl.txt"
        ' The hold file's presence marks a held bill, so the button offers to release it.
        If File.Exists(szFileName) Then
            btHoldBill.Text = "Release Bill"
        Else
            btHoldBill.Text = "Hold Bill"
        End If
    End Sub

#Region "BarCode Functions"

    Private Function GetStockItemPrice(ByVal stoitmid As Integer) As Decimal
        Dim dtItem As DataTable
        ' The price stays 0 when the item has no row.
        GetStockItemPrice = 0D
        Dim szSQL As String = " SELECT stoitmPrice FROM TStoItmAcc where stoitmid=" & stoitmid
        dtItem = New DataTable
        Call mdSqlComm.mdSQLFillData(szSQL, dtItem, Nothing)
        If dtItem.Rows.Count <> 0 Then
            GetStockItemPrice = CDec(mdUtil.mdVal(dtItem(0).Item(0)))
        End If

    End Function

    Private Function GenDisp(ByVal sz1 As String, ByVal sz2 As String, ByVal sz3 As String) As String
        Dim sz As String
        sz = sz1
        ' Line breaks are added only before parts that are not empty.
        If sz2 <> "" Then sz = sz & vbCrLf
        sz = sz & clsCommon.PropCodeToView(sz2, mdConst.enumPropListType.Comma)
        If sz3 <> "" Then sz = sz & vbCrLf
        sz = sz & sz3
        Return sz
    End Function
#End Region

#Region "Void Functions"

    Sub InsertVoidNewItem(ByRef dtTrndtl As DataTable)

        Dim i As Integer

        For i = 0 To dtTrndtl.Rows.Count - 1
            ' Rows with a zero void quantity are skipped.
            If mdUtil.mdVal(dtTrndtl.Rows(i).Item("VoidQty")) = 0 Then Continue For

            ' Each voided line is added again at its original price with the quantity negated, so
            ' a VoidQty of 2 adds -2.
            Call MnItmSel(dtTrndtl.Rows(i).Item("stoitmid"), "", False, (-1 * dtTrndtl.Rows(i).Item("VoidQty")), dtTrndtl.Rows(i).Item("trndtlPrice"), False)

        Next

    End Sub

#End Region

End Class
