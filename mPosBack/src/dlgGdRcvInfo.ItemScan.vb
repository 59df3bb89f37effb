' Adds the item picked in the scan control as a new line in the goods-received list, but only once
' a supplier is selected. Item, unit, quantity and price fields are copied into a fresh row of
' lcdtList. The GST code and percent come from _drGST if it is set, otherwise from the item's
' purchase GST, and become "NR" at 0% when GST is off. The row is then recalculated, totals are
' refreshed and the grid columns are resized.
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form


    Private Sub CtrlItemScan1_ItemFound(ByVal sender As System.Object, ByVal drRet As System.Data.DataRow) Handles CtrlItemScan1.ItemFound
        If sluSpr.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "PleaseSelectSupplier", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim dr As DataRow

        ' The supplier check runs first, so the warning appears even when no item came back.
        If drRet Is Nothing Then Exit Sub
        dr = lcdtList.NewRow

        dr("stoitmid") = drRet("stoitmid")
        dr("stoitmCode") = drRet("stoitmCode")
        dr("gdRcvdtlItemName") = drRet("stoitmName")
        dr("UnitName") = If(drRet("UnitName") Is DBNull.Value, "", drRet("UnitName"))
        ' A null unit-of-measure rate falls back to 1, so the line is counted in base units.
        dr("gdRcvdtlUomRate") = If(drRet("stoitmuomRate") Is DBNull.Value, 1, drRet("stoitmuomRate"))

        dr("ktnid") = drRet("ktnid")
        dr("gdRcvdtlQty") = mdUtil.mdVal(drRet("Qty"))
        dr("gdRcvdtlUnitAmt") = drRet("Price")
        ' Qty goes through mdVal but Price is used raw, so, for example, a Qty of 3 at a Price of
        ' 2.50 gives 7.50.
        dr("gdRcvdtlLineAmt") = mdUtil.mdVal(drRet("Qty")) * drRet("Price")

        If mdConst.gbUseGST Then
            ' A GST account already held in _drGST overrides each item's own purchase GST.
            If _drGST Is Nothing Then
                dr("gdRcvdtlGSTCode") = drRet("stoitmGSTPchCode")
                dr("gdRcvdtlGSTPercent") = drRet("stoitmGSTPchPercent")
            Else
                dr("gdRcvdtlGSTCode") = _drGST("gstaccCode")
                dr("gdRcvdtlGSTPercent") = _drGST("gstaccPercent")
            End If
        Else
            dr("gdRcvdtlGSTCode") = "NR"
            dr("gdRcvdtlGSTPercent") = 0
        End If

        lcdtList.Rows.Add(dr)
        ' DoRowCal runs before CalTotal, so the new row is computed before the totals are summed.
        DoRowCal(1, -1)
        CalTotal()
        clsLV.LVAutoColumn(dgLV)
    End Sub

End Class
