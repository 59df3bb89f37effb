' Adds a free-text "open item" line to the current order. It checks the user's permission, then
' asks a dialog for a name, a price and service-charge and tax flags. It builds a new order-detail
' row from those values, with zeros or blanks for the stock, kitchen, loyalty and tax-amount
' columns. The row is appended to _dtOdrDtl and the list is refreshed, then the customer display
' shows the name and price.
Imports mPos.mdTools
Imports mPos.mdConst

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    Public Sub DoOpenItem()
        ' Permission is one bit in glUsrLevel2, and when it is clear nothing is added.
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoOpenItem) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim f As New dlgOrder_PropAdd
        Dim dr As DataRow

        f.lbProp.Text = "Name"
        f._FormType = dlgOrder_PropAdd.enumFormType.TypeOpenItem

        ' Cancelling disposes the dialog and leaves the order untouched.
        If f.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then f.Dispose() : Exit Sub

        ' NewRow only creates the row, and every column is filled before Rows.Add.
        dr = _dtOdrDtl.NewRow
        dr("odrdtlDesp1") = f._szProp
        dr("odrdtlDesp2") = ""
        dr("odrdtlDesp3") = ""

        dr("odrdtlDisp") = GenDisp( _
            dr("odrdtlDesp1"), _
            dr("odrdtlDesp2"), _
            dr("odrdtlDesp3") _
        )

        dr("odrdtlQty") = 1
        dr("odrdtlUnitName") = ""
        dr("odrdtlUomRate") = 1
        dr("odrdtlPropAddAmt") = 0
        dr("odrdtlPrice") = f._decPrice
        dr("odrdtlTakeAway") = False
        ' odrdtlTakeAway was just set False, so TakeAway is always blank here.
        dr("TakeAway") = If(CBool(dr("odrdtlTakeAway")) = True, "P", "")
        dr("odrdtlcatMaxPrice") = 0
        dr("stoitmid") = 0
        dr("catitmid") = 0
        dr("itmtypeid") = 0
        dr("itmgrpid") = 0
        dr("odrdtlBillNo") = 0
        dr("odrdtlSpCat") = 0
        '*** Details Detl odrdtlId
        '*** Customer Loyalty - QtyPaid
        '*** Pnt Hdr..
        dr("odrdtlid") = 0
        dr("odrdtlQtyPaid") = 0
        dr("pnthdrid") = 0
        dr("pntdtlIndex") = 0
        dr("odrdtlIndex") = 0
        dr("odrdtlRowVer64") = 0
        dr("Barcode") = ""
        dr("ktnid") = 0
        dr("mnitmid") = 0
        dr("odrdtlKtnTime") = DBNull.Value
        dr("odrdtlCreateTime") = DBNull.Value
        dr("odrdtlKtnEnd") = 0
        dr("odrdtlKtnPrepared") = 0
        dr("odrdtlCreateUserDocid") = 0
        dr("odrdtlPropMinusAmt") = 0
        dr("odrdtlPropMinusPercent") = 0
        ' The line type marks this row as an open item rather than a catalogue item.
        dr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem
        dr("odrdtlCreateUser") = glUsrName
        dr("odrdtlCmbParent") = False
        dr("odrdtlCmbGp") = 0
        dr("odrdtlRdmPoint") = 0        ' How much point this row is redeemed
        dr("odrdtlRdmPhoneNumber") = ""
        dr("odrdtlRdmMbinfid") = 0
        dr("odrdtlRdmPsvid") = 0

        dr("odrdtlIsSvcChg") = If(f._bSvcChg = True, 1, 0)
        dr("odrdtlIsGovTax") = If(f._bGovTax = True, 1, 0)

        ' With SST or GST on, the code and percent come from the dialog; otherwise the percent is
        ' gdecTaxFee if the tax flag was ticked, else zero.
        If gbUseSST Or gbUseGST Then
            dr("odrdtlSSTCode") = f._szGSTCode
            dr("odrdtlSSTPercent") = f._decGSTPercent
        Else
            dr("odrdtlSSTCode") = ""
            '*** If tax then allow override
            dr("odrdtlSSTPercent") = If(f._bGovTax = True, gdecTaxFee, Decimal.Zero)
        End If

        dr("odrdtlSSTAmt") = 0
        dr("odrdtlSvcChgPercent") = 0
        dr("odrdtlSvcChgAmt") = 0
        dr("odrdtlSvcTaxPercent") = 0
        dr("odrdtlSvcTaxAmt") = 0

        _dtOdrDtl.Rows.Add(dr)
        LVRefresh()

        SetCustDisp(1, f._szProp, ContentAlignment.TopLeft)
        ' For example, a price of 1234.5 shows as "1x 1,234.50".
        SetCustDisp(2, "1x " & Convert.ToDouble(f._decPrice).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)
        f.Dispose()
    End Sub

End Class
