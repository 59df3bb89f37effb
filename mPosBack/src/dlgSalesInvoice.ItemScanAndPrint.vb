' Manages the invoice's item list and the choices that feed it. When the scan control reports an
' item, a new row is added to lcdtList, which is shown in dgLV. The delete button removes the
' selected row. Both paths recompute totals through CalTotal. Picking a customer or franchise in
' sluCst sets the price column the scan control reads from; when the MultiPricing module bit is
' on, that column follows the selection's price group. _nViewType decides whether sluCst values
' are customer ids or franchise branch ids, and PrintInvoice does nothing until Save has stored
' _trnhdrid.
Imports RockeyMyKad
Imports SecuGen.FDxSDKPro.Windows
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports System.Data.SqlClient

Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Acts only when exactly one row is selected. Deleting a newly added row removes it at once. A
    ''' loaded row is only marked deleted until Save calls AcceptChanges.
    ''' </summary>
    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click
        If dgLV.SelectedRows.Count <> 1 Then Exit Sub
        CType(dgLV.SelectedRows.Item(0).DataBoundItem, DataRowView).Delete()
        CalTotal()
    End Sub

    Private Sub PrintInvoice()

        ' _trnhdrid stays 0 until Save stores the id of the inserted header, so an unsaved invoice
        ' cannot be printed.
        If _trnhdrid = 0 Then Exit Sub
        If MsgBox("Print Document?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If
        Call clsPrintShare.PrintRcp(Me, _trnhdrid, glUsrName, "", enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, "", enumSendPostchatType.PostchatAndPrint, "")


    End Sub

    Private Sub sluCst_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sluCst.EditValueChanged
        ' The base column is set first so that every early exit below still leaves the scan
        ' control on a valid column.
        _szPriceCol = "stoitmPrice"

        CtrlItemScan1.SetPriceColumns(_szPriceCol)

        If (gModuleType And enumModuleType.MultiPricing) = 0 Then Exit Sub

        If sluCst.EditValue Is Nothing Then Exit Sub
        If _nViewType = ViewType.Customer AndAlso sluCst.EditValue = 0 Then Exit Sub

        Try
            If _nViewType = ViewType.Customer Then
                Dim rw() As DataRow
                rw = _dtCst.Select("cstid=" & sluCst.EditValue)
                ' A customer price group of 2 gives stoitmPrice2, while group 0 keeps the plain
                ' stoitmPrice column.
                _szPriceCol = "stoitmPrice" & If(mdVal(rw(0).Item("cstPriceGroup")) = 0, "", CInt(mdVal(rw(0).Item("cstPriceGroup"))).ToString)
            ElseIf _nViewType = ViewType.Franchise Then
                Dim rw() As DataRow
                rw = _dtCst.Select("bchinfoid=" & sluCst.EditValue)
                _szPriceCol = "stoitmPrice" & If(mdVal(rw(0).Item("bchinfoPriceGroup")) = 0, "", CInt(mdVal(rw(0).Item("bchinfoPriceGroup"))).ToString)
            Else
                _szPriceCol = "stoitmPrice"
            End If


            CtrlItemScan1.SetPriceColumns(_szPriceCol)
        Catch ex As Exception
            _szPriceCol = "stoitmPrice"
            CtrlItemScan1.SetPriceColumns(_szPriceCol)
            clsCommon.LogException("Change Customer", ex)
        End Try


    End Sub

    Private Sub CtrlItemScan1_ItemFound(ByVal sender As Object, ByVal drRet As System.Data.DataRow) Handles CtrlItemScan1.ItemFound


        ' In franchise view a branch must be chosen before any item is added, because Save writes
        ' the selection as the franchise id.
        If _nViewType = ViewType.Franchise Then
            'check cst id
            If sluCst.EditValue Is Nothing Then
                MsgBox("Please Select Custoer", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        If drRet Is Nothing Then Exit Sub

        Try
            Dim rwNew As DataRow
            rwNew = lcdtList.NewRow
            rwNew("stoitmid") = drRet("stoitmid")
            rwNew("trndtlDesp2") = drRet("stoitmCode")
            rwNew("trndtlDesp1") = drRet("stoitmName")
            rwNew("trndtlUOM") = If(drRet("UnitName") Is DBNull.Value, "", drRet("UnitName"))
            ' A missing unit name becomes empty and a missing UOM rate becomes 1, which is the
            ' same default Save applies.
            rwNew("trndtlUomRate") = If(drRet("stoitmuomRate") Is DBNull.Value, 1, drRet("stoitmuomRate"))
            rwNew("ktnid") = drRet("ktnid")
            rwNew("trndtlQty") = mdVal(drRet("Qty"))
            rwNew("trndtlPrice") = mdVal(drRet("Price"))
            ' The amount is calculated here from the returned row, so quantity 3 at price 2.50
            ' gives 7.50.
            rwNew("trndtlLineAmt") = mdVal(drRet("Qty")) * mdVal(drRet("Price"))
            If gbUseGST Then
                rwNew("trndtlGSTCode") = drRet("sstaccCode")
                rwNew("trndtlGSTPercent") = drRet("sstaccPercent")
            ElseIf gbUseGST Then
                rwNew("trndtlGSTCode") = drRet("stoitmGSTSpyCode")
                rwNew("trndtlGSTPercent") = drRet("stoitmGSTSpyPercent")
            Else
                rwNew("trndtlGSTCode") = "SR"
                rwNew("trndtlGSTPercent") = 0
            End If

            lcdtList.Rows.Add(rwNew)
            DoRowCal(1, -1)
            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The value decides which key column sluCst values are matched against in _dtCst and which
    ''' header column Save writes them to; Non writes neither.
    ''' </summary>
    Public Enum ViewType
        Non = 0
        Franchise = 1
        Customer = 2
    End Enum
End Class
