' Order-screen helpers for the point-of-sale forms: they define the order tables, load a table's
' order, apply scheduled promotions to a line, and recompute every grid line and the bill totals
' for display. The caller's form is passed as a late-bound Object, which Option Strict Off allows,
' so members such as _dtOdrHdr, _decGrossAmount and DoBuyFreePmt are resolved at run time. Many
' branches split on whether that form is frmMainRetail or frmMainRetailTouch. InitListItem
' declares the columns that GetTableInfo later merges database rows into, since those merges
' ignore undeclared columns. DoPromotion writes a price or signed adjustments into a detail row,
' and LVRefresh reads them back to derive line amounts, service charge, tax and the rounded total,
' then pushes the results into the form's fields, its labels and, when open, the dual screen.
Option Strict Off
Option Explicit On

Imports mPos.clsCommon
Imports System.Data.SqlClient
Imports mPos.dlgMsgBox
Imports DevExpress.XtraReports.UI

''' <summary>
''' Holds only Shared members and keeps no instance state, so each call works on the tables, grid
''' and labels handed in, the form's own fields and the global settings flags.
''' </summary>
Public Class clsMain

    ''' <summary>
    ''' Recomputes each grid row and the bill totals from the row cells. Per row it derives the unit
    ''' price from the base price plus its add and minus adjustments, writes the full line amount,
    ''' and adds only the unpaid part (quantity minus quantity paid) to the running gross, service
    ''' charge and tax. The tax rules come from gbUseSST first, then gbUseGST, otherwise no tax.
    ''' Afterwards it stores the totals in the form's _dec fields, fills the tax, total and quantity
    ''' labels, and copies the total and tax text to the dual screen if one is open.
    ''' </summary>
    Public Shared Sub LVRefresh(ByRef fParent As Object, ByRef dgOrder As DataGridView, ByRef lbHdrTaxFee As Label, ByRef lbTotalPrice As Label, ByRef lbHdrClosed As Label, ByRef lbItemMsg As Label, ByRef lbCst As Label, ByRef lbTableNo As Label, ByRef lbTblRefNo As Label, ByRef lbQty As Label)
        ' Despite its name this accumulates tax amounts, not a percentage, starting from the
        ' Decimal default of zero.
        Dim nGovTaxPercent As Decimal
        Dim nPrice As Decimal
        ' Stays True only while every row checked so far has its paid quantity equal to its
        ' quantity; it drives the closed label for non-retail forms.
        Dim bAllPaid As Boolean = True
        Dim drHdr As DataRow
        Dim nPrice2 As Decimal
        ' nServiceFee sums the unrounded GST-mode service fee; nSvcGovTaxPercent, despite its
        ' name, sums service charge amounts in all three tax modes.
        Dim dblTotalQty As Decimal = 0, nServiceFee As Decimal = 0, nServiceFeeAmt As Decimal = 0, nSvcGovTaxPercent As Decimal = 0
        Dim nTaxFeeAmt As Decimal = 0
        Dim nSvcChgAmt As Decimal = 0
        Dim nGovTaxAmt As Decimal = 0
        Dim nGrossAmt As Decimal = 0
        ' Set once any row receives a service charge; it decides whether a service charge line
        ' appears in the tax label.
        Dim bCostIncludeGST As Boolean = False
        ' Sum of row durations for non-retail forms, written back to the header's odrhdrDuration
        ' after the loop.
        Dim dblTotalDuration As Int32
        Dim dr As DataGridViewRow
        ' Only retail forms call DoBuyFreePmt, and they do so before any row is read, so the loop
        ' below sees whatever that call leaves in the rows.
        Select Case CStr(fParent.Name)
            Case frmMainRetail.Name,
                 frmMainRetailTouch.Name
                fParent.DoBuyFreePmt()
        End Select
        If dgOrder.Rows.Count > 0 Then
            Dim i As Integer
            ' The first header row supplies the service percent and order number for every line in
            ' the loop, so a grid with rows is expected to have a header row loaded.
            drHdr = fParent._dtOdrHdr.Rows(0)
            For i = 0 To dgOrder.Rows.Count - 1
                dr = dgOrder.Rows(i)
                Select Case CStr(fParent.Name)
                    Case frmMainRetail.Name,
                         frmMainRetailTouch.Name
                        ' Retail rows: a null or False read-only flag leaves the row editable on
                        ' white, any other value locks it and shades it. The discount text
                        ' restarts empty each refresh and the display text is just the first
                        ' description.
                        If dr.Cells("odrdtlReadOnly").Value Is DBNull.Value OrElse dr.Cells("odrdtlReadOnly").Value = False Then
                            dr.ReadOnly = False
                            dr.DefaultCellStyle.BackColor = Color.White
                        Else
                            dr.ReadOnly = True
                            dr.DefaultCellStyle.BackColor = Color.Honeydew
                        End If
                        dr.Cells("odrdtlDiscount").Value = ""
                        dr.Cells("odrdtlDisp").Value = dr.Cells("odrdtlDesp1").Value
                    Case Else
                        ' Other forms build a multi-line display text through GenDisp and append
                        ' the percent adjustment, so -10 is shown as -10%.
                        Dim sz As String = ""
                        If dr.Cells("odrdtlPropMinusPercent").Value <> 0 Then
                            sz = dr.Cells("odrdtlPropMinusPercent").Value.ToString & "%"
                        End If
                        dr.Cells("odrdtlDisp").Value = clsMain.GenDisp(dr.Cells("odrdtlDesp1").Value, dr.Cells("odrdtlDesp2").Value, dr.Cells("odrdtlDesp3").Value, sz)

                End Select
                ' Flag columns are shown as the text P when set and blank otherwise; KtnEnd and
                ' Prepared further down follow the same rule.
                dr.Cells("TakeAway").Value = IIf(CBool(dr.Cells("odrdtlTakeAway").Value) = True, "P", "")
                ' Unit price before the percent adjustment. odrdtlPropMinusAmt is stored negative
                ' by DoPromotion, so adding it lowers the price: price 12, add 1 and minus -3 give
                ' 10.
                nPrice = dr.Cells("odrdtlPrice").Value + dr.Cells("odrdtlPropAddAmt").Value + dr.Cells("odrdtlPropMinusAmt").Value

                Select Case CStr(fParent.Name)
                    Case frmMainRetail.Name,
                         frmMainRetailTouch.Name
                        ' Retail forms show a non-zero amount adjustment in the discount column; a
                        ' percent adjustment below overwrites that text when it is accepted.
                        If dr.Cells("odrdtlPropMinusAmt").Value <> 0 Then
                            dr.Cells("odrdtlDiscount").Value = mdVal(dr.Cells("odrdtlPropMinusAmt").Value).ToString("#,##0.00;-#,##0.00")
                        End If
                End Select
                ' A positive percent raises the price, a negative one lowers it. For stock items
                ' the adjusted price must pass CheckMinPrice; on failure the row's percent is
                ' reset to 0, the check shows its message, and the price stays unadjusted. Lines
                ' without a stock item are adjusted without the check.
                If dr.Cells("odrdtlPropMinusPercent").Value > 0 Then
                    If mdVal(dr.Cells("stoitmid").Value) > 0 Then
                        ' Example: nPrice 10 with percent 5 gives 10 + 10/100*5 = 10.5, which is
                        ' then checked against the item's minimum price.
                        nPrice2 = nPrice + (nPrice / 100 * dr.Cells("odrdtlPropMinusPercent").Value)
                        If (CheckMinPrice(fParent, dr.Cells("stoitmid").Value, nPrice2)) = True Then
                            nPrice = nPrice2
                            Select Case CStr(fParent.Name)
                                Case frmMainRetail.Name,
                                     frmMainRetailTouch.Name
                                    ' The percent is divided by 100 before the percent format is
                                    ' applied, so a stored 5 shows as 5%.
                                    dr.Cells("odrdtlDiscount").Value = CDec(mdVal(dr.Cells("odrdtlPropMinusPercent").Value) / 100).ToString("#,##0.##%;-#,##0.##%")
                            End Select
                        Else
                            dr.Cells("odrdtlPropMinusPercent").Value = 0
                            Select Case CStr(fParent.Name)
                                Case frmMainRetail.Name,
                                     frmMainRetailTouch.Name
                                    dr.Cells("odrdtlDiscount").Value = ""
                            End Select
                        End If
                    Else
                        nPrice = nPrice + (nPrice / 100 * dr.Cells("odrdtlPropMinusPercent").Value)
                    End If
                ElseIf dr.Cells("odrdtlPropMinusPercent").Value < 0 Then
                    If mdVal(dr.Cells("stoitmid").Value) > 0 Then
                        ' Example: nPrice 10 with percent -20 gives 10 - 10/100*20 = 8; the
                        ' negated percent keeps the subtraction positive.
                        nPrice2 = nPrice - (nPrice / 100 * (-dr.Cells("odrdtlPropMinusPercent").Value))
                        If (CheckMinPrice(fParent, dr.Cells("stoitmid").Value, nPrice2)) = True Then
                            nPrice = nPrice2
                            Select Case CStr(fParent.Name)
                                Case frmMainRetail.Name,
                                     frmMainRetailTouch.Name
                                    dr.Cells("odrdtlDiscount").Value = CDec(mdVal(dr.Cells("odrdtlPropMinusPercent").Value) / 100).ToString("#,##0.##%;-#,##0.##%")
                            End Select
                        Else
                            dr.Cells("odrdtlPropMinusPercent").Value = 0
                            Select Case CStr(fParent.Name)
                                Case frmMainRetail.Name,
                                     frmMainRetailTouch.Name
                                    dr.Cells("odrdtlDiscount").Value = ""
                            End Select
                        End If
                    Else
                        nPrice = nPrice - (nPrice / 100 * (-dr.Cells("odrdtlPropMinusPercent").Value))
                    End If
                End If

                ' The stored line amount covers the full quantity, whereas the bill totals below
                ' use only the unpaid quantity; price 8 and quantity 3 store 24.
                dr.Cells("odrdtlLineAmt").Value = CDbl(nPrice) * mdVal(dr.Cells("odrdtlQty").Value)
                ' Service charge and tax cells and the per-row working amounts are reset on each
                ' pass, so a row that no longer qualifies loses its old values and no amount leaks
                ' from the previous row.
                dr.Cells("odrdtlSvcChgPercent").Value = 0
                dr.Cells("odrdtlSvcChgAmt").Value = 0
                dr.Cells("odrdtlSSTAmt").Value = 0
                nGovTaxAmt = 0
                nSvcChgAmt = 0
                nServiceFeeAmt = 0
                Dim nAmt As Decimal
                ' Unpaid amount: price 8, quantity 3 and paid 1 give 16. Only this value feeds the
                ' gross, service charge and tax totals.
                nAmt = nPrice * (dr.Cells("odrdtlQty").Value - dr.Cells("odrdtlQtyPaid").Value)
                ' Sub-item lines are left out of the gross, service charge and tax entirely,
                ' though their quantity still counts below.
                If dr.Cells("odrdtlSpCat").Value = mdConst.enumSpCat.SubItem Then
                Else
                    nGrossAmt += nAmt
                    ' SST mode: retail forms never get a service charge here; other forms skip it
                    ' when the auto service fee setting is on and either the order number or this
                    ' line marks takeaway.
                    If gbUseSST Then
                        Select Case CStr(fParent.Name)
                            Case frmMainRetail.Name,
                                 frmMainRetailTouch.Name
                            Case Else
                                If gbAutoSvcFee Then
                                    If CStr(drHdr("odrhdrOrderNo")).StartsWith("TA") Then
                                        ' The jump skips only the service charge block; tax is
                                        ' still worked out from the label onward.
                                        GoTo NoSvcCharge
                                    ElseIf dr.Cells("odrdtlTakeAway").Value = True Then
                                        GoTo NoSvcCharge
                                    End If
                                End If
                                ' A service charge applies only when the header percent is
                                ' positive and the line is flagged for it. The total uses the
                                ' unpaid amount and the row cell the full line amount, both
                                ' rounded to 4 places: unpaid 50 at 10 percent gives 5.
                                If drHdr("odrhdrSvcPercent") > 0 AndAlso dr.Cells("odrdtlIsSvcChg").Value = True Then
                                    bCostIncludeGST = True
                                    nSvcChgAmt = Round(nAmt * (drHdr("odrhdrSvcPercent") / 100), 4)
                                    dr.Cells("odrdtlSvcChgPercent").Value = drHdr("odrhdrSvcPercent")
                                    dr.Cells("odrdtlSvcChgAmt").Value = Round(dr.Cells("odrdtlLineAmt").Value * (drHdr("odrhdrSvcPercent") / 100), 4)
                                End If
                        End Select
NoSvcCharge:
                        ' Tax is worked out only when the row's own SST percent is positive,
                        ' through CalGSTAmt for both the unpaid total and the row cell.
                        If dr.Cells("odrdtlSSTPercent").Value > 0 Then
                            If gbTaxInclusive Then
                                ' With inclusive tax the taxed base includes the service charge.
                                nGovTaxAmt = CalGSTAmt(nAmt + nSvcChgAmt, dr.Cells("odrdtlSSTPercent").Value, gbTaxInclusive)
                                dr.Cells("odrdtlSSTAmt").Value =
                                    CalGSTAmt(dr.Cells("odrdtlLineAmt").Value + dr.Cells("odrdtlSvcChgAmt").Value,
                                              dr.Cells("odrdtlSSTPercent").Value,
                                              gbTaxInclusive)
                            Else
                                ' With exclusive tax only the goods amount is taxed, not the
                                ' service charge.
                                nGovTaxAmt = CalGSTAmt(nAmt, dr.Cells("odrdtlSSTPercent").Value, gbTaxInclusive)
                                dr.Cells("odrdtlSSTAmt").Value = CalGSTAmt(dr.Cells("odrdtlLineAmt").Value, dr.Cells("odrdtlSSTPercent").Value, gbTaxInclusive)
                            End If
                        End If
                        ' Adds this row's tax and service charge into the bill-level sums.
                        nGovTaxPercent += nGovTaxAmt
                        nSvcGovTaxPercent += nSvcChgAmt

                    ElseIf gbUseGST Then
                        Select Case CStr(fParent.Name)
                            Case frmMainRetail.Name,
                                 frmMainRetailTouch.Name
                            Case Else
                                If gbAutoSvcFee Then
                                    If CStr(drHdr("odrhdrOrderNo")).StartsWith("TA") Then
                                        GoTo NoSvcCharge1
                                    ElseIf dr.Cells("odrdtlTakeAway").Value = True Then
                                        GoTo NoSvcCharge1
                                    End If
                                End If
                                If drHdr("odrhdrSvcPercent") > 0 AndAlso dr.Cells("odrdtlIsSvcChg").Value = True Then
                                    bCostIncludeGST = True
                                    ' Unpaid 50 at 10 percent gives a fee of 5; this working value
                                    ' is not rounded, unlike the row cell.
                                    nServiceFeeAmt = nAmt * (drHdr("odrhdrSvcPercent") / 100)
                                    nServiceFee += nServiceFeeAmt
                                    dr.Cells("odrdtlSvcChgPercent").Value = drHdr("odrhdrSvcPercent")
                                    dr.Cells("odrdtlSvcChgAmt").Value = Round(dr.Cells("odrdtlLineAmt").Value * (drHdr("odrhdrSvcPercent") / 100), 4)
                                End If
NoSvcCharge1:

                        End Select
                        ' Inclusive: goods and fee already contain tax, so tax is extracted as
                        ' rate/(100+rate) of their sum and the fee is reduced to its pre-tax part.
                        ' With rate 6, goods 100 and fee 6, tax is 106*6/106 = 6. Lines not
                        ' flagged for tax add their fee unchanged and no tax.
                        If gbTaxInclusive Then
                            If dr.Cells("odrdtlIsGovTax").Value = True Then
                                nTaxFeeAmt = (nServiceFeeAmt * 100) / (100 + gdecTaxFee)
                                nGovTaxAmt = ((nAmt + nServiceFeeAmt) * gdecTaxFee) / (100 + gdecTaxFee)
                                dr.Cells("odrdtlSSTAmt").Value = Round((dr.Cells("odrdtlLineAmt").Value + dr.Cells("odrdtlSvcChgAmt").Value) * gdecTaxFee / (100 + gdecTaxFee), 4)
                            Else
                                nTaxFeeAmt = nServiceFeeAmt
                                nGovTaxAmt = 0
                            End If
                        Else
                            ' Exclusive: tax is added on top of goods plus fee, so goods 100, fee
                            ' 10 and rate 6 give 6.6.
                            If dr.Cells("odrdtlIsGovTax").Value = True Then
                                nTaxFeeAmt = nServiceFeeAmt
                                nGovTaxAmt = ((nAmt + nServiceFeeAmt) * gdecTaxFee) / (100)
                                dr.Cells("odrdtlSSTAmt").Value = Round((dr.Cells("odrdtlLineAmt").Value + dr.Cells("odrdtlSvcChgAmt").Value) * gdecTaxFee / (100), 4)
                            Else
                                nTaxFeeAmt = nServiceFeeAmt
                                nGovTaxAmt = 0
                            End If
                        End If
                        ' The service sum here receives the fee as worked out above, which for
                        ' inclusive tax is its pre-tax part.
                        nGovTaxPercent += nGovTaxAmt
                        nSvcGovTaxPercent += nTaxFeeAmt
                    Else
                        ' No-tax mode: the row's tax cells are zeroed and only the service charge
                        ' is worked out, under the same takeaway rule as SST mode.
                        dr.Cells("odrdtlSSTPercent").Value = 0
                        dr.Cells("odrdtlSSTAmt").Value = 0
                        Select Case CStr(fParent.Name)
                            Case frmMainRetail.Name,
                                 frmMainRetailTouch.Name
                            Case Else
                                If gbAutoSvcFee Then
                                    If CStr(drHdr("odrhdrOrderNo")).StartsWith("TA") Then
                                        GoTo NoSvcCharge2
                                    ElseIf dr.Cells("odrdtlTakeAway").Value = True Then
                                        GoTo NoSvcCharge2
                                    End If
                                End If
                                If drHdr("odrhdrSvcPercent") > 0 AndAlso dr.Cells("odrdtlIsSvcChg").Value = True Then
                                    bCostIncludeGST = True
                                    nSvcChgAmt = Round(nAmt * (drHdr("odrhdrSvcPercent") / 100), 4)
                                    dr.Cells("odrdtlSvcChgPercent").Value = drHdr("odrhdrSvcPercent")
                                    dr.Cells("odrdtlSvcChgAmt").Value = Round(dr.Cells("odrdtlLineAmt").Value * (drHdr("odrhdrSvcPercent") / 100), 4)
                                End If
NoSvcCharge2:
                        End Select
                        nSvcGovTaxPercent += nSvcChgAmt
                    End If
                End If
                dr.Cells("KtnEnd").Value = IIf(CBool(dr.Cells("odrdtlKtnEnd").Value) = True, "P", "")
                dr.Cells("Prepared").Value = IIf(CBool(dr.Cells("odrdtlKtnPrepared").Value) = True, "P", "")
                ' The total quantity includes sub-item lines, unlike the amounts.
                dblTotalQty += dr.Cells("odrdtlQty").Value
                ' Once one row is found not fully paid, later rows are no longer compared.
                If bAllPaid = True Then
                    bAllPaid = (dr.Cells("odrdtlQtyPaid").Value = dr.Cells("odrdtlQty").Value)
                End If
                Select Case CStr(fParent.Name)
                    Case frmMainRetail.Name,
                         frmMainRetailTouch.Name
                    Case Else
                        If Not IsDBNull(dr.Cells("odrdtlDuration").Value) Then
                            dblTotalDuration += CInt(dr.Cells("odrdtlDuration").Value)
                        End If
                End Select
                ' Retail Desp2: in Discount format, a stock line whose catalogue price exceeds its
                ' order price shows the catalogue total and the saving. Open item, extra charge
                ' and discount lines and lines without a stock item keep their existing Desp2.
                ' Empty format blanks Desp2.
                Select Case CStr(fParent.Name)
                    Case frmMainRetail.Name,
                         frmMainRetailTouch.Name

                        If fParent._nTrnDtlFormat = mdConst.enumTrnDtlDesp2Format.Discount Then
                            If dr.Cells("odrdtlLineType").Value = mdConst.enumTrnDtlLineType.LineOpenItem Then
                                Continue For
                            ElseIf dr.Cells("odrdtlLineType").Value = mdConst.enumTrnDtlLineType.LineExtraCharges Then
                                Continue For
                            ElseIf dr.Cells("odrdtlLineType").Value = mdConst.enumTrnDtlLineType.LineDiscount Then
                                Continue For
                            ElseIf dr.Cells("stoitmid").Value = 0 Then
                                Continue For
                            Else
                                ' The stored unit price is used, not the adjusted one, so percent
                                ' and amount adjustments are not part of the saving shown.
                                Dim nQty As Decimal = dr.Cells("odrdtlQty").Value
                                Dim nPriceOrder As Decimal = dr.Cells("odrdtlPrice").Value
                                ' One database read per qualifying row. Example: quantity 2,
                                ' catalogue price 12 and order price 10 show 24 DISCOUNT 4 in the
                                ' currency format.
                                Dim nItemPrice As Decimal = GetStockItemPrice(dr.Cells("stoitmid").Value)
                                If (nItemPrice - nPriceOrder) > 0 Then
                                    dr.Cells("odrdtlDesp2").Value = (nQty * nItemPrice).ToString(gszCurrencyFormat) & " DISCOUNT " & (nQty * (nItemPrice - nPriceOrder)).ToString(gszCurrencyFormat)
                                Else
                                    dr.Cells("odrdtlDesp2").Value = ""
                                End If
                            End If
                        ElseIf fParent._nTrnDtlFormat = mdConst.enumTrnDtlDesp2Format.Empty Then
                            dr.Cells("odrdtlDesp2").Value = ""
                        End If

                End Select
            Next
            ' Written even when zero, as for retail forms, which skip the duration sum.
            drHdr("odrhdrDuration") = dblTotalDuration
            Select Case CStr(fParent.Name)
                Case frmMainRetail.Name,
                     frmMainRetailTouch.Name
                    ' _nUIShowTotalItem 1 shows the row count, 2 the summed quantity, and any
                    ' other value hides the label.
                    If fParent._nUIShowTotalItem = 1 Then
                        lbQty.Text = "Item: " & CStr(dgOrder.Rows.Count)
                    ElseIf fParent._nUIShowTotalItem = 2 Then
                        lbQty.Text = "Item: " & dblTotalQty.ToString("##0.####")
                    Else
                        lbQty.Visible = False
                    End If
                Case Else
                    ' Non-retail forms resize the description column after the rows are refreshed.
                    clsMain.DoLVWidth(dgOrder)
            End Select
            ' Totals are rounded to 2 places once, after summing the 4-place row values.
            nSvcGovTaxPercent = clsCommon.Round(nSvcGovTaxPercent, 2)
            nGovTaxPercent = clsCommon.Round(nGovTaxPercent, 2)

            ' With inclusive tax the goods gross is held net of tax; otherwise the gross and
            ' before-tax amounts equal the goods total. The after-tax and rounding amounts are
            ' cleared here and set further down.
            If gbTaxInclusive = True Then
                fParent._decGrossAmount = nGrossAmt - nGovTaxPercent
                fParent._decGrossBeforeTaxAmount = nGrossAmt - nGovTaxPercent
            Else
                fParent._decGrossAmount = nGrossAmt
                fParent._decGrossBeforeTaxAmount = nGrossAmt
            End If
            fParent._decSvcChgAmt = nSvcGovTaxPercent
            fParent._decGovTaxAmt = nGovTaxPercent
            fParent._decGrossAfterTaxAmount = 0
            fParent._decRoundAmount = 0

            ' Tax label lines are joined with new lines, with a service charge line first when any
            ' row was charged.
            lbHdrTaxFee.Text = ""
            If gbUseSST Then
                If bCostIncludeGST Then
                    If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                    lbHdrTaxFee.Text &= gszSvcChgDisplayName & " " & nSvcGovTaxPercent.ToString(gszCurrencyFormat)
                End If
                If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                lbHdrTaxFee.Text &= gszTaxDisplayName & " " & nGovTaxPercent.ToString(gszCurrencyFormat)
                ' SST: inclusive prices already contain the tax, so only the service charge is
                ' added; exclusive adds both, so goods 100, service 10 and tax 6.6 give 116.6.
                If gbTaxInclusive = True Then
                    nGrossAmt = nGrossAmt + nSvcGovTaxPercent
                Else
                    nGrossAmt = nGrossAmt + nSvcGovTaxPercent + nGovTaxPercent
                End If
            ElseIf gbUseGST Then
                If bCostIncludeGST Then
                    If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                    lbHdrTaxFee.Text &= gszSvcChgDisplayName & " " & nSvcGovTaxPercent.ToString(gszCurrencyFormat)
                End If
                If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                lbHdrTaxFee.Text &= gszTaxDisplayName & " " & nGovTaxPercent.ToString(gszCurrencyFormat)
                ' GST inclusive adds the unrounded fee total, which still contains its tax;
                ' exclusive adds the fee and the tax.
                If gbTaxInclusive = True Then
                    nGrossAmt = nGrossAmt + nServiceFee
                Else
                    nGrossAmt = nGrossAmt + nSvcGovTaxPercent + nGovTaxPercent
                End If
            Else
                ' Without tax the total is goods plus any service charge, and the tax figure is
                ' forced to zero.
                If bCostIncludeGST Then
                    If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                    lbHdrTaxFee.Text &= gszSvcChgDisplayName & " " & nSvcGovTaxPercent.ToString(gszCurrencyFormat)
                Else
                    nSvcGovTaxPercent = 0
                End If
                nGovTaxPercent = 0
                nGrossAmt = nGrossAmt + nSvcGovTaxPercent + nGovTaxPercent
            End If
            fParent._decGrossAfterTaxAmount = nGrossAmt
            ' The displayed total is the amount returned by GetRoundAmt. A Rounding line with the
            ' difference, rounded minus gross, is added only when they differ: if GetRoundAmt
            ' returned 10.00 for 10.02, the line would show -0.02.
            fParent._decRoundAmount = clsCommon.GetRoundAmt(nGrossAmt)
            lbTotalPrice.Text = Format(fParent._decRoundAmount, "#,##0.00;-#,##0.00")
            If mdVal(fParent._decRoundAmount - nGrossAmt) = 0 Then
            Else
                If lbHdrTaxFee.Text <> "" Then lbHdrTaxFee.Text &= vbNewLine
                lbHdrTaxFee.Text &= mdGetLangString(fParent.Name, "Rounding", "Rounding") & " " & CDec(fParent._decRoundAmount - nGrossAmt).ToString(gszCurrencyFormat)
            End If

            Select Case CStr(fParent.Name)
                Case frmMainRetail.Name,
                     frmMainRetailTouch.Name
                Case Else

                    ' Non-retail forms show the closed label when every row is fully paid.
                    lbHdrClosed.Visible = bAllPaid
            End Select
        Else
            ' An empty grid zeroes every total the form keeps, clears the labels and clears the
            ' dual screen's items.
            If Not _gfDualScreen Is Nothing Then _gfDualScreen.ClearItem()
            fParent._decGrossAmount = 0
            fParent._decGrossBeforeTaxAmount = 0
            fParent._decSvcChgAmt = 0
            fParent._decGovTaxAmt = 0
            fParent._decGrossAfterTaxAmount = 0
            fParent._decRoundAmount = 0

            lbTotalPrice.Text = ""
            lbHdrTaxFee.Text = ""
            Select Case CStr(fParent.Name)
                Case frmMainRetail.Name,
                     frmMainRetailTouch.Name
                    lbQty.Text = ""
                Case Else

                    lbHdrClosed.Visible = False
                    lbItemMsg.Text = ""
            End Select

        End If
        ' Header labels are filled whether or not the grid has rows: the customer name, with PAX
        ' appended when non-zero, as in name, PAX: 2.
        If fParent._dtOdrHdr.Rows.Count > 0 Then
            Dim drOdrHdr As DataRow = fParent._dtOdrHdr.Rows(0)
            lbCst.Text = IIf(IsDBNull(drOdrHdr("cstDispName")), "", drOdrHdr("cstDispName"))
            Dim szAdd As String = IIf(drOdrHdr("odrhdrPax") = 0, "", "PAX: " & drOdrHdr("odrhdrPax"))
            If szAdd <> "" AndAlso lbCst.Text <> "" Then lbCst.Text &= ", "
            lbCst.Text &= szAdd

            ' Retail startup types have no tables, so the table label is blank and the table
            ' reference label is left as it was.
            If gStartUpType = enumStartUpType.POS_Retail OrElse
                gStartUpType = enumStartUpType.POS_RetailBarcode OrElse
                gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse
                gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse
                gStartUpType = enumStartUpType.POS_Eyewear _
                OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                lbTableNo.Text = ""
            Else
                ' Table numbers starting with TA are labelled as takeaway, all others as table
                ' numbers.
                If CStr(drOdrHdr("TableNo")).StartsWith("TA") Then
                    lbTableNo.Text = "TakeAway: "
                    lbTableNo.Text += drOdrHdr("TableNo")
                ElseIf Not CStr(drOdrHdr("TableNo")).StartsWith("TA") Then
                    lbTableNo.Text = "Table No: "
                    lbTableNo.Text += drOdrHdr("TableNo")
                Else
                    lbTableNo.Text = ""
                End If
                ' A null or empty table reference clears its label.
                If drOdrHdr("odrhdrTblRefNo") Is DBNull.Value OrElse drOdrHdr("odrhdrTblRefNo") = "" Then
                    lbTblRefNo.Text = ""
                Else
                    lbTblRefNo.Text = "Table Ref No: "
                    lbTblRefNo.Text += drOdrHdr("odrhdrTblRefNo")
                End If
            End If
        Else
            ' With no header row the labels return to their defaults.
            lbCst.Text = ""
            lbTableNo.Text = "Table No."
            lbTblRefNo.Text = ""

        End If
        ' Repaint so the cell values written above show; the dual screen then receives the same
        ' total and tax text.
        dgOrder.Invalidate()
        If Not _gfDualScreen Is Nothing Then
            _gfDualScreen.lbTotalPrice.Text = lbTotalPrice.Text
            _gfDualScreen.lbHdrTaxFee.Text = lbHdrTaxFee.Text
        End If
    End Sub

    ''' <summary>
    ''' Finds the first scheduled promotion in _dtPmt that applies now to this order line and writes
    ''' its price into drDtl. Retail forms overwrite odrdtlPrice directly; other forms keep the
    ''' price and store a negative amount or percent adjustment that LVRefresh applies. drRef is the
    ''' reference item row used for category matching and the base price, looked up here when not
    ''' supplied. A non-retail match on a line already saved is written to the database at once.
    ''' </summary>
    Public Shared Sub DoPromotion(ByRef fParent As Object, ByRef _dtPmt As DataTable, stoitmid As Integer, mnitmid As Integer, szPriceName As String, ByVal drRef As DataRow, ByVal drDtl As DataRow, ByVal bIsMmrPmt As Boolean, ByVal bReversePrice As Boolean, ByVal nCstid As Integer)
        Dim drPmt As DataRow
        Dim nTimeFrom As Date
        Dim nTimeTo As Date
        Dim dtDateFrom As Date
        Dim dtDateTo As Date
        Dim bIsMbrPmt As Boolean
        Dim nDOW As Integer
        Dim bfound As Boolean
        Dim szSQL As String = ""
        Dim nToday As Integer
        Dim ds As DataSet
        Dim nPrice As Decimal = 0
        Dim dtCst As DataTable
        Dim dt1, dt2 As Date

        ' Stock lookup when no reference row was given. Retail prefers the unit-of-measure row for
        ' the line's unit name, so the reference price is that unit's; without it the base item
        ' row is used, which is expected to exist. Other forms read only the base row and leave
        ' drRef empty when none is found.
        If drRef Is Nothing And stoitmid > 0 Then
            ds = New DataSet
            Select Case CStr(fParent.Name)
                Case frmMainRetail.Name,
                     frmMainRetailTouch.Name
                    szSQL = " Select * from VStoItmAcc where  stoitmid=" & CStr(stoitmid) & "; " & " Select * from VStoItmUom where  stoitmid=" & CStr(stoitmid) & " AND UnitName=N'" & mdDBUtil.mdSQLMkStr(drDtl("odrdtlUnitName")) & "'; "
                    mdSQLFillData(szSQL, ds, Nothing)
                    If ds.Tables(1).Rows.Count > 0 Then
                        drRef = ds.Tables(1).Rows(0)
                    Else
                        drRef = ds.Tables(0).Rows(0)
                    End If
                Case Else
                    szSQL = " Select * from VStoItmAcc where  stoitmid=" & CStr(stoitmid) & "; "
                    mdSQLFillData(szSQL, ds, Nothing)
                    If ds.Tables(0).Rows.Count > 0 Then
                        drRef = ds.Tables(0).Rows(0)
                    End If
            End Select
        End If
        ' When a menu item id is given and found, its row replaces drRef. A single row is taken as
        ' is; several rows are narrowed by price name, with quotes doubled, and no match there
        ' ends the call quietly. A missing menu item is logged and ends the call.
        If (mnitmid > 0) Then
            ds = New DataSet
            szSQL = "Select * from VMnItemList where  mnitmid=" & CStr(mnitmid) & " ; " &
                "Select * from VMnItemList where  mnitmid=" & CStr(mnitmid) & " and mnPriceName=N'" & Replace(szPriceName, "'", "''") & "' ; "
            mdSQLFillData(szSQL, ds, Nothing)
            If ds.Tables(0).Rows.Count = 0 Then
                clsCommon.LogException("DoPromotion Cannot Find Menu Item by Price : " & " mnitmid=" & CStr(mnitmid) & " , Price Name=" & szPriceName, Nothing)
                Exit Sub
            ElseIf ds.Tables(0).Rows.Count = 1 Then
                drRef = ds.Tables(0).Rows(0)
            Else
                If ds.Tables(1).Rows.Count = 0 Then
                    Exit Sub
                Else
                    drRef = ds.Tables(1).Rows(0)
                End If
            End If
        End If

        ' Reversal happens before any matching, so the line returns to its reference price on
        ' retail forms, or loses its adjustments on others, even when no promotion applies.
        If bReversePrice = True Then
            Select Case CStr(fParent.Name)
                Case frmMainRetail.Name,
                     frmMainRetailTouch.Name
                    drDtl("odrdtlPrice") = drRef("stoitmPrice")
                Case Else
                    drDtl("odrdtlPropMinusPercent") = 0
                    drDtl("odrdtlPropMinusAmt") = 0

            End Select
        End If
        ' Customer details are read only for a member promotion with a customer; an inactive or
        ' unknown customer gives an empty table, which later skips the gender and birthday tests.
        dtCst = New DataTable
        If bIsMmrPmt = True AndAlso nCstid > 0 Then
            szSQL = "Select * from TCst where cstActive=1 AND cstid=" & nCstid & " ; "
            mdSQLFillData(szSQL, dtCst, Nothing)
        End If

        For d As Integer = 0 To _dtPmt.Rows.Count - 1
            drPmt = _dtPmt.Rows(d)
            ' Rows with a non-zero pmtschdrefid are never considered here.
            If drPmt("pmtschdrefid") <> 0 Then Continue For

            nTimeFrom = drPmt("pmtschdhdrTimeFrom")
            nTimeTo = drPmt("pmtschdhdrTimeTo")
            dtDateFrom = drPmt("pmtschdhdrDateFrom")
            dtDateTo = drPmt("pmtschdhdrDateTo")
            bIsMbrPmt = drPmt("pmtschdhdrIsMbrPmt")
            bfound = False
            ' The date range includes the whole end day, because DateTo plus one day must be later
            ' than now.
            If dtDateFrom < Now And dtDateTo.AddDays(1) > Now Then
                ' Both times at midnight means all day. Otherwise the hours and minutes are placed
                ' on today's date and now must fall strictly between them, so the window is read
                ' within a single day.
                If nTimeFrom.Hour = 0 And nTimeFrom.Minute = 0 And nTimeTo.Hour = 0 And nTimeTo.Minute = 0 Then
                Else
                    dt1 = New DateTime(Now.Year, Now.Month, Now.Day, nTimeFrom.Hour, nTimeFrom.Minute, 0)
                    dt2 = New DateTime(Now.Year, Now.Month, Now.Day, nTimeTo.Hour, nTimeTo.Minute, 0)
                    If Not (dt1 < Now And dt2 > Now) Then Continue For
                End If
                ' Member promotions apply only to member calls and non-member promotions only to
                ' non-member calls.
                If bIsMbrPmt <> bIsMmrPmt Then Continue For
                If bIsMmrPmt = True AndAlso dtCst.Rows.Count > 0 Then
                    ' Gender 1 skips male customers and gender 2 skips female ones. Birthday
                    ' limits apply only when both are set, need a known birthday, and compare full
                    ' dates inclusively.
                    If drPmt("pmtschdhdrGender") = 1 AndAlso dtCst.Rows(0)("cstMale") = True Then Continue For
                    If drPmt("pmtschdhdrGender") = 2 AndAlso dtCst.Rows(0)("cstMale") = False Then Continue For
                    Dim dtBday As Date

                    If drPmt("pmtschdhdrBirthDateFrom") IsNot DBNull.Value AndAlso drPmt("pmtschdhdrBirthDateTo") IsNot DBNull.Value Then
                        If (dtCst.Rows(0)("cstBirthday") Is DBNull.Value) Then Continue For
                        dtBday = dtCst.Rows(0)("cstBirthday")
                        dt1 = drPmt("pmtschdhdrBirthDateFrom")
                        dt2 = drPmt("pmtschdhdrBirthDateTo")
                        If (dt1 > dtBday) OrElse (dt2 < dtBday) Then Continue For
                    End If

                End If
                ' DOW is a bitmask with Monday as 1 up to Sunday as 64; DayOfWeek gives Sunday as
                ' 0, so it is remapped to 7. A mask of 65 allows Monday and Sunday.
                nDOW = drPmt("pmtschdhdrDOW")
                nToday = Now.DayOfWeek
                If nToday = 0 Then nToday = 7
                If (nDOW And 1) <> 0 And nToday = 1 Then bfound = True
                If (nDOW And 2) <> 0 And nToday = 2 Then bfound = True
                If (nDOW And 4) <> 0 And nToday = 3 Then bfound = True
                If (nDOW And 8) <> 0 And nToday = 4 Then bfound = True
                If (nDOW And 16) <> 0 And nToday = 5 Then bfound = True
                If (nDOW And 32) <> 0 And nToday = 6 Then bfound = True
                If (nDOW And 64) <> 0 And nToday = 7 Then bfound = True 'Sunday
                If bfound = False Then Continue For
                ' Item match: an all-items flag of 1 matches anything. Otherwise the first target
                ' column that is set and fits the call (menu targets need mnitmid, stock targets
                ' need stoitmid) is the only one compared, in the order menu item, menu category,
                ' stock item, stock category, item type, item group.
                bfound = False
                If Not IsDBNull(drPmt("pmtschdAllItem")) Then
                    If drPmt("pmtschdAllItem") = 1 Then
                        bfound = True
                    End If
                End If
                If Not IsDBNull(drPmt("mnitmid")) And mnitmid <> 0 Then
                    If Not IsDBNull(drRef("mnitmid")) Then
                        If drPmt("mnitmid") = drRef("mnitmid") Then
                            bfound = True
                        End If
                    End If
                ElseIf Not IsDBNull(drPmt("mncatid")) And mnitmid <> 0 Then
                    If Not IsDBNull(drRef("mncatid")) Then
                        If drPmt("mncatid") = drRef("mncatid") Then
                            bfound = True
                        End If
                    End If
                ElseIf Not IsDBNull(drPmt("stoitmid")) And stoitmid <> 0 Then
                    If drPmt("stoitmid") = stoitmid Then
                        bfound = True
                    End If
                ElseIf Not IsDBNull(drPmt("stoitmCatid")) And stoitmid <> 0 Then
                    If Not IsDBNull(drRef("stoitmCatid")) Then
                        If drPmt("stoitmCatid") = drRef("stoitmCatid") Then
                            bfound = True
                        End If
                    End If
                ElseIf Not IsDBNull(drPmt("itmtypeid")) And stoitmid <> 0 Then
                    If Not IsDBNull(drRef("itmtypeid")) Then
                        If drPmt("itmtypeid") = drRef("itmtypeid") Then
                            bfound = True
                        End If
                    End If
                ElseIf Not IsDBNull(drPmt("itmgrpid")) And stoitmid <> 0 Then
                    If Not IsDBNull(drRef("itmgrpid")) Then
                        If drPmt("itmgrpid") = drRef("itmgrpid") Then
                            bfound = True
                        End If
                    End If
                End If
                If bfound = False Then Continue For
                ' Retail single price is either a fixed price or, with the discount flag, a
                ' percent off the reference price, so 20 at 10 gives 18.
                nPrice = 0
                Select Case CStr(fParent.Name)
                    Case frmMainRetail.Name,
                         frmMainRetailTouch.Name
                        If drPmt("pmtschdItmPricingType") = mdConst.enumPmtPricingType.SinglePrice Then
                            If drPmt("pmtschdItmSinglePriceUseDiscount") Then
                                nPrice = drRef("stoitmPrice") - (drRef("stoitmPrice") * (drPmt("pmtschdItmSinglePrice") / 100))
                            Else
                                nPrice = drPmt("pmtschdItmSinglePrice")
                            End If
                        Else
                            ' Price book tiers are checked from 4 down to 1, and the first whose
                            ' threshold is positive and reached wins: quantity 5, with tier 2 at 3
                            ' and tier 4 at 10, takes tier 2. With the discount flag the tier
                            ' value is a percent off; with no tier reached the reference price is
                            ' kept.
                            If Not IsDBNull(drPmt("pmtschdItmPriceBookQty4")) AndAlso drPmt("pmtschdItmPriceBookQty4") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty4") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice4")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty3")) AndAlso drPmt("pmtschdItmPriceBookQty3") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty3") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice3")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty2")) AndAlso drPmt("pmtschdItmPriceBookQty2") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty2") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice2")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty1")) AndAlso drPmt("pmtschdItmPriceBookQty1") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty1") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice1")
                            End If
                            If drPmt("pmtschdItmPriceBookUseDiscount") And nPrice > 0 Then
                                nPrice = drRef("stoitmPrice") - (drRef("stoitmPrice") * (nPrice / 100))
                            ElseIf nPrice = 0 Then
                                nPrice = drRef("stoitmPrice")
                            End If
                        End If
                        ' The item's minimum price, when positive, is a floor for the promotion
                        ' price.
                        If Not IsDBNull(drRef("stoitmMinPrice")) AndAlso drRef("stoitmMinPrice") > 0 Then
                            If nPrice < drRef("stoitmMinPrice") Then
                                nPrice = drRef("stoitmMinPrice")
                            End If
                        End If
                        ' When clsKeyCode.GetKeyCode returns one particular code, or on the
                        ' eyewear startup type, the price is written only when it changes and the
                        ' takeaway flag is then set; otherwise the price is written every time.
                        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                            If drDtl("odrdtlPrice") <> nPrice Then
                                drDtl("odrdtlPrice") = nPrice
                                drDtl("odrdtlTakeAway") = True
                            End If
                        Else
                            drDtl("odrdtlPrice") = nPrice
                        End If
                        ' Retail ends the search here, so the first match wins and the save step
                        ' below is not reached.
                        Exit For
                    Case Else
                        ' Other forms express the promotion as adjustments on top of the existing
                        ' odrdtlPrice. A percent promotion is stored negated, so 15 becomes -15
                        ' and LVRefresh takes 15 percent off; a fixed price is stored as the
                        ' negative gap, so price 12 and promotion 9 store -3.
                        drDtl("odrdtlPropMinusPercent") = 0
                        drDtl("odrdtlPropMinusAmt") = 0

                        If drPmt("pmtschdItmPricingType") = mdConst.enumPmtPricingType.SinglePrice Then
                            If stoitmid > 0 Then
                                If drPmt("pmtschdItmSinglePriceUseDiscount") Then
                                    drDtl("odrdtlPropMinusPercent") = -drPmt("pmtschdItmSinglePrice")
                                Else
                                    drDtl("odrdtlPropMinusAmt") = -(drDtl("odrdtlPrice") - drPmt("pmtschdItmSinglePrice"))
                                End If
                            Else
                                If drPmt("pmtschdItmSinglePriceUseDiscount") Then
                                    drDtl("odrdtlPropMinusPercent") = -drPmt("pmtschdItmSinglePrice")
                                Else
                                    drDtl("odrdtlPropMinusAmt") = -(drDtl("odrdtlPrice") - drPmt("pmtschdItmSinglePrice")) 'price in menu item
                                End If
                            End If
                        Else
                            ' Same tier choice as retail. With no tier reached both adjustments
                            ' stay cleared, so the line keeps its current price.
                            If Not IsDBNull(drPmt("pmtschdItmPriceBookQty4")) AndAlso drPmt("pmtschdItmPriceBookQty4") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty4") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice4")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty3")) AndAlso drPmt("pmtschdItmPriceBookQty3") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty3") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice3")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty2")) AndAlso drPmt("pmtschdItmPriceBookQty2") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty2") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice2")
                            ElseIf Not IsDBNull(drPmt("pmtschdItmPriceBookQty1")) AndAlso drPmt("pmtschdItmPriceBookQty1") > 0 AndAlso drDtl("odrdtlQty") >= drPmt("pmtschdItmPriceBookQty1") Then
                                nPrice = drPmt("pmtschdItmPriceBookPrice1")
                            End If
                            If stoitmid > 0 Then
                                If drPmt("pmtschdItmPriceBookUseDiscount") And nPrice > 0 Then
                                    drDtl("odrdtlPropMinusPercent") = -nPrice
                                ElseIf drPmt("pmtschdItmPriceBookUseDiscount") = False And nPrice > 0 Then
                                    drDtl("odrdtlPropMinusAmt") = -(drDtl("odrdtlPrice") - nPrice)
                                ElseIf nPrice = 0 Then 'use last price because (odrdtlPrice=Modify Price) instead of original price(refPrice)
                                End If
                            Else
                                If drPmt("pmtschdItmPriceBookUseDiscount") And nPrice > 0 Then
                                    drDtl("odrdtlPropMinusPercent") = -nPrice
                                ElseIf drPmt("pmtschdItmPriceBookUseDiscount") = False And nPrice > 0 Then
                                    drDtl("odrdtlPropMinusAmt") = -(drDtl("odrdtlPrice") - nPrice)
                                ElseIf nPrice = 0 Then
                                End If
                            End If
                        End If
                End Select
                ' A line already saved in the database is saved straight away as a one-row table
                ' with the form's detail columns; this needs fParent to be a frmOrder_Main_1. The
                ' copy brings the form's rows, so Clear leaves only the columns before the single
                ' import.
                If drDtl("odrdtlid") > 0 Then
                    Dim dtOdrDtl As New DataTable
                    drDtl.AcceptChanges()
                    dtOdrDtl = CType(fParent, frmOrder_Main_1)._dtOdrDtl.Copy
                    dtOdrDtl.Clear()
                    dtOdrDtl.ImportRow(drDtl)
                    dtOdrDtl.AcceptChanges()
                    CType(fParent, frmOrder_Main_1).Save("RowModify", Nothing, Nothing, dtOdrDtl, False)
                End If
                ' Only the first matching promotion is applied.
                Exit For
            End If
        Next d
    End Sub
    ''' <summary>
    ''' Sizes the description column. Retail barcode, no-inventory and touch types let clsLV size
    ''' the columns; other types give the description whatever the amount and quantity columns, a
    ''' 4-pixel margin and any vertical scroll bar leave: 500 - 100 - 60 - 4 - 17 = 319.
    ''' </summary>
    Public Shared Sub DoLVWidth(ByRef dgOrder As DataGridView)
        If dgOrder.Columns.Contains("odrdtlDisp") Then
            Dim nScrollBarWidth As Integer = clsLV.VScrollBarWidth(dgOrder)
            ' A negative width from VScrollBarWidth is treated as no scroll bar.
            If nScrollBarWidth < 0 Then nScrollBarWidth = 0
            If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse
                gStartUpType = enumStartUpType.POS_RetailNoInventory Then
                clsLV.LVAutoColumn(dgOrder)
            ElseIf gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse
            gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                clsLV.LVAutoColumn(dgOrder)
            Else
                dgOrder.Columns("odrdtlDisp").Width = dgOrder.Width - dgOrder.Columns("odrdtlLineAmt").Width - dgOrder.Columns("odrdtlQty").Width - 4 - nScrollBarWidth
            End If
        End If
    End Sub
    ''' <summary>
    ''' True when the price is at least the stock item's minimum price, with a null minimum counted
    ''' as 0 and an equal price passing. Item 0 passes without a database read. On failure it shows
    ''' an error box on fParent and returns False, so callers need not show their own message. The
    ''' item row must exist, as its first cell is read without a row check.
    ''' </summary>
    Public Shared Function CheckMinPrice(fParent As Form, nStoItmId As Integer, decPrice As Decimal) As Boolean
        Dim bRet As Boolean = False
        If nStoItmId = 0 Then Return True
        Dim dt As New DataTable
        Dim szSQl As String = "select ISNULL(stoitmMinPrice,0) from TStoItmAcc where stoitmid=" & nStoItmId
        mdSQLFillData(szSQl, dt, Nothing)
        If decPrice >= dt(0)(0) Then
            Return True
        Else
            ShowMsg(fParent, "Error: Price too low.", MsgBoxStyle.OkOnly)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Joins the description parts for the grid: the first part, the second part run through
    ''' PropCodeToView as a comma list, then the third part followed by the discount text. A line
    ''' break goes before the second and third parts only when they are non-empty, so with an empty
    ''' third part the discount follows directly as , -10%.
    ''' </summary>
    Public Shared Function GenDisp(sz1 As String, sz2 As String, sz3 As String, szDiscount As String) As String
        Dim sz As String = sz1
        If sz2 <> "" Then sz &= vbCrLf
        sz &= clsCommon.PropCodeToView(sz2, mdConst.enumPropListType.Comma)
        If sz3 <> "" Then sz &= vbCrLf
        sz &= sz3 & If(szDiscount = "", "", ", " & szDiscount)
        Return sz
    End Function

    ''' <summary>
    ''' Reads the stock item's selling price, returning 0 when the item is not found.
    ''' </summary>
    Public Shared Function GetStockItemPrice(stoitmid As Integer) As Decimal
        Dim szSQL As String
        Dim dt As DataTable
        Dim nPrice As Decimal = 0
        szSQL = " SELECT stoitmPrice FROM TStoItmAcc where stoitmid=" & stoitmid
        dt = New DataTable
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count <> 0 Then
            nPrice = mdVal(dt(0)(0))
        End If
        Return nPrice

    End Function

    ''' <summary>
    ''' Declares the columns of the order detail, row-version, order header and transaction header
    ''' tables. It is meant to run once on empty tables before GetTableInfo, since later merges
    ''' ignore database columns not declared here and adding an existing column name again throws.
    ''' Column types matter to LVRefresh: quantities and the percent adjustment are Double, money is
    ''' Decimal.
    ''' </summary>
    Public Shared Sub InitListItem(ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByRef dtOdrHdr As DataTable, ByRef dtTrnHdr As DataTable)
        dtOdrDtl.Columns.Add("odrdtlQty", Type.GetType("System.Double")) 'odrdtl
        dtOdrDtl.Columns.Add("Select", Type.GetType("System.Boolean"))
        dtOdrDtl.Columns.Add("odrdtlKtnEnd", Type.GetType("System.Boolean")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlCreateUserDocid", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("KtnEnd", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("odrdtlid", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlIndex", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlDesp1id", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlDesp2id", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlDesp3id", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlDisp", Type.GetType("System.String")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlDesp1", Type.GetType("System.String")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlDesp2", Type.GetType("System.String")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlDesp3", Type.GetType("System.String")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Double")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlPrice", Type.GetType("System.Decimal")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlBillNo", Type.GetType("System.Byte")) 'trn
        dtOdrDtl.Columns.Add("TakeAway", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))  'odrdtl
        dtOdrDtl.Columns.Add("pntdtlIndex", Type.GetType("System.Int32"))  'odrdtl
        dtOdrDtl.Columns.Add("ktnid", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("mnitmid", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("stoitmid", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("catitmid", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlSpCat", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlCreateUser", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("odrdtlKtnTime", Type.GetType("System.DateTime"))
        dtOdrDtl.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlcatMaxPrice", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
        dtOdrDtl.Columns.Add("odrdtlKtnPrepared", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("Prepared", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("odrdtlPropAddAmt", Type.GetType("System.Decimal"))
        ' Holds a negative amount when the price is lowered, while odrdtlPropMinusPercent holds a
        ' signed percent; LVRefresh applies both to the price.
        dtOdrDtl.Columns.Add("odrdtlPropMinusAmt", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlPropMinusPercent", Type.GetType("System.Double"))
        dtOdrDtl.Columns.Add("odrdtlLineAmt", Type.GetType("System.Decimal"))  'odrdtl
        dtOdrDtl.Columns.Add("odrdtlPK", Type.GetType("System.Int32"))  'odrdtl
        dtOdrDtl.Columns.Add("odrdtlLineType", Type.GetType("System.Byte"))  'odrdtl
        dtOdrDtl.Columns.Add("odrdtlInt1", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlInt2", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlInt3", Type.GetType("System.Int32")) 'odrdtl
        dtOdrDtl.Columns.Add("odrdtlCmbParent", Type.GetType("System.Boolean"))
        dtOdrDtl.Columns.Add("odrdtlCmbGp", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrDtlPKWeb", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlRdmPoint", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlRdmPhoneNumber", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("odrdtlRdmMbinfid", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlRdmPsvid", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlIsSvcChg", Type.GetType("System.Boolean"))
        dtOdrDtl.Columns.Add("odrdtlIsGovTax", Type.GetType("System.Boolean"))
        dtOdrDtl.Columns.Add("odrdtlDuration", Type.GetType("System.Int32"))
        dtOdrDtl.Columns.Add("odrdtlSvcChgPercent", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlSvcChgAmt", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlSSTCode", Type.GetType("System.String"))
        dtOdrDtl.Columns.Add("odrdtlSSTPercent", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlSSTAmt", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlSvcTaxPercent", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("odrdtlSvcTaxAmt", Type.GetType("System.Decimal"))
        dtOdrDtl.Columns.Add("mnitmSortRcp", Type.GetType("System.Int32"))
        ' The row-version table keeps only the version stamp of each detail row; GetTableInfo
        ' merges the detail rows into it.
        dtOdrDtlRowVer.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
        dtOdrHdr.Columns.Add("odrhdrRowVer64", Type.GetType("System.Int64"))
        dtOdrHdr.Columns.Add("odrhdrid", Type.GetType("System.Int32")) 'order header
        dtOdrHdr.Columns.Add("odrhdrFinish", Type.GetType("System.Boolean"))
        dtOdrHdr.Columns.Add("odrhdrSplitBill", Type.GetType("System.Boolean"))
        dtOdrHdr.Columns.Add("odrhdrMultiTableBill", Type.GetType("System.Boolean"))
        dtOdrHdr.Columns.Add("odrhdrOrderNo", Type.GetType("System.String")) 'order header
        dtOdrHdr.Columns.Add("TableNo", Type.GetType("System.String")) 'order header
        ' Service percent read by LVRefresh for the service charge of every line.
        dtOdrHdr.Columns.Add("odrhdrSvcPercent", Type.GetType("System.Double")) 'order header
        dtOdrHdr.Columns.Add("odrhdrTime", Type.GetType("System.DateTime")) 'order header
        dtOdrHdr.Columns.Add("odrhdrCreateUserDocid", Type.GetType("System.Int32")) 'order header
        dtOdrHdr.Columns.Add("CreateUserName", Type.GetType("System.String"))
        dtOdrHdr.Columns.Add("odrhdrPax", Type.GetType("System.Double")) 'order header
        dtOdrHdr.Columns.Add("odrhdrKtnSeq", Type.GetType("System.Int32"))
        dtOdrHdr.Columns.Add("odrhdrTblGrp", Type.GetType("System.Int32")) 'order header
        dtOdrHdr.Columns.Add("cstid", Type.GetType("System.Int32"))
        dtOdrHdr.Columns.Add("cstDispName", Type.GetType("System.String")) 'order header
        dtOdrHdr.Columns.Add("odrhdrPntBill", Type.GetType("System.Boolean")) 'order header
        dtOdrHdr.Columns.Add("odrhdrBillUserDocid", Type.GetType("System.Int32")) 'order header
        dtOdrHdr.Columns.Add("BillUserName", Type.GetType("System.String"))
        dtOdrHdr.Columns.Add("odrhdrMinusAmtBeforeTax", Type.GetType("System.Decimal")) 'trn
        dtOdrHdr.Columns.Add("odrhdrMinusAmtAfterTax", Type.GetType("System.Decimal")) 'trn
        dtOdrHdr.Columns.Add("odrhdrDiscountAmtBeforeTax", Type.GetType("System.Decimal")) 'trn
        dtOdrHdr.Columns.Add("odrhdrDiscountAmtAfterTax", Type.GetType("System.Decimal")) 'trn
        dtOdrHdr.Columns.Add("odrhdrDuration", Type.GetType("System.Int32"))  'trn
        dtOdrHdr.Columns.Add("odrhdrMoney1", Type.GetType("System.Decimal")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrDpstRefid", Type.GetType("System.Int32")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrCstSchType", Type.GetType("System.Int32")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrTblRefNo", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrRefid", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrDvAddr", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrDvMemo", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrEnd", Type.GetType("System.Int32")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrRefNo", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrPntId", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrSchdTime", Type.GetType("System.DateTime")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrMoney2", Type.GetType("System.Decimal")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrSmsCode", Type.GetType("System.String"))
        dtOdrHdr.Columns.Add("odrhdrEodrName", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrEmail", Type.GetType("System.String")) 'order hdr
        dtOdrHdr.Columns.Add("odrhdrEodrPhone", Type.GetType("System.String")) 'order hdr
        ' Transaction header columns are only declared here; nothing in this class fills them.
        dtTrnHdr.Columns.Add("trnhdrTaxFee", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrServiceFee", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrPymType", Type.GetType("System.Int32"))
        dtTrnHdr.Columns.Add("trnhdrPymNoDocid", Type.GetType("System.Int32"))
        dtTrnHdr.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrTotalAmt", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrPymRecvAmt", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrPymChgAmt", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("CardNum", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnhdrServicePercent", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrTaxPercent", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrGrossAmt", Type.GetType("System.Decimal")) 'trn
        dtTrnHdr.Columns.Add("trnhdrHide", Type.GetType("System.Boolean")) 'trn
        dtTrnHdr.Columns.Add("trnhdrType", Type.GetType("System.Int32")) 'trn
        dtTrnHdr.Columns.Add("trnhdrRemarks", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnhdrRefNo", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnhdrCollectDate", Type.GetType("System.DateTime")) 'trn
        dtTrnHdr.Columns.Add("trnhdrDpstRefid", Type.GetType("System.Int32")) 'trn
        dtTrnHdr.Columns.Add("trnpymUniqueId", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymTerminalId", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymApprovalCode", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymInvNo", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymIssuerId", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymIssuerName", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymTranId", Type.GetType("System.String")) 'trn
        dtTrnHdr.Columns.Add("trnpymRefNo", Type.GetType("System.String")) 'trn

    End Sub

    ''' <summary>
    ''' Loads a table's order into the three tables, emptying them first. An error text from
    ''' clsCommon.GetTable is logged and raised. A single result table whose first cell is empty
    ''' means no open order, so a blank header for szTableNo is created; one whose first cell starts
    ''' with TA gives a new takeaway order named by that value; otherwise header and detail rows are
    ''' merged in. Any failure is rethrown wrapped, so False is never returned.
    ''' </summary>
    Public Shared Function GetTableInfo(ByRef szTableNo As String, bNewTakeAway As Boolean, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable) As Boolean
        Dim bOK As Boolean = False
        Dim szErrorMsg As String, drNew As DataRow
        Try
            dtOdrHdr.Clear()
            dtOdrDtl.Clear()
            dtOdrDtlRowVer.Clear()
            Dim ds As DataSet = New DataSet
            szErrorMsg = clsCommon.GetTable(szTableNo, bNewTakeAway, 0, ds)
            If szErrorMsg <> "" Then
                clsCommon.LogException("clsMain.GetTableInfo.Error : " & szErrorMsg, Nothing)
                Throw New Exception("clsMain.GetTableInfo.Error : " & szErrorMsg)
            End If
            ' New-order header defaults: id 0 marks the order as unsaved and the service percent
            ' comes from the global default.
            If ds.Tables.Count = 1 AndAlso ds.Tables(0).Rows(0)(0) = "" Then
                drNew = dtOdrHdr.NewRow
                drNew("odrhdrid") = 0
                drNew("odrhdrFinish") = 0
                drNew("odrhdrOrderNo") = szTableNo
                drNew("TableNo") = szTableNo
                drNew("odrhdrSvcPercent") = gdecSvcChgFee
                drNew("odrhdrTime") = DBNull.Value
                drNew("odrhdrRowVer64") = 0
                drNew("odrhdrCreateUserDocid") = 0
                drNew("CreateUserName") = glUsrName
                drNew("cstDispName") = ""
                drNew("odrhdrBillUserDocid") = 0
                drNew("odrhdrPax") = 0
                drNew("cstid") = 0
                drNew("odrhdrPntBill") = 0
                drNew("BillUserName") = ""
                drNew("odrhdrMinusAmtBeforeTax") = 0    'trn
                drNew("odrhdrMinusAmtAfterTax") = 0    'trn
                drNew("odrhdrDiscountAmtBeforeTax") = 0 'trn
                drNew("odrhdrDiscountAmtAfterTax") = 0  'trn
                drNew("odrhdrTblRefNo") = ""    'order hdr
                drNew("odrhdrDvAddr") = ""   'order hdr
                drNew("odrhdrDvMemo") = ""  'order hdr
                drNew("odrhdrEodrEnd") = 0      'order hdr
                drNew("odrhdrEodrRefNo") = ""  'order hdr
                drNew("odrhdrEodrName") = ""   'order hdr
                drNew("odrhdrEodrEmail") = ""   'order hdr
                drNew("odrhdrEodrPhone") = ""   'order hdr
                drNew("odrhdrEodrPntId") = ""   'order hdr
                dtOdrHdr.Rows.Add(drNew)
            ElseIf ds.Tables.Count = 1 AndAlso CStr(ds.Tables(0).Rows(0)(0)).StartsWith("TA") Then
                drNew = dtOdrHdr.NewRow
                drNew("odrhdrid") = 0
                drNew("odrhdrFinish") = 0
                drNew("odrhdrOrderNo") = ds.Tables(0).Rows(0)(0)
                drNew("TableNo") = ds.Tables(0).Rows(0)(0)
                drNew("odrhdrSvcPercent") = gdecSvcChgFee
                drNew("odrhdrTime") = DBNull.Value
                drNew("odrhdrCreateUserDocid") = 0
                drNew("CreateUserName") = glUsrName
                drNew("cstDispName") = ""
                drNew("odrhdrBillUserDocid") = 0
                drNew("odrhdrRowVer64") = 0
                drNew("odrhdrPax") = 0
                drNew("cstid") = 0
                drNew("odrhdrPntBill") = 0
                drNew("BillUserName") = ""
                drNew("odrhdrMinusAmtBeforeTax") = 0    'trn
                drNew("odrhdrMinusAmtAfterTax") = 0  'trn
                drNew("odrhdrDiscountAmtBeforeTax") = 0 'trn
                drNew("odrhdrDiscountAmtAfterTax") = 0  'trn
                drNew("odrhdrTblRefNo") = ""    'order hdr
                drNew("odrhdrDvAddr") = ""   'order hdr
                drNew("odrhdrDvMemo") = ""  'order hdr
                drNew("odrhdrEodrEnd") = 0      'order hdr
                drNew("odrhdrEodrRefNo") = ""  'order hdr
                drNew("odrhdrEodrName") = ""   'order hdr
                drNew("odrhdrEodrEmail") = ""   'order hdr
                drNew("odrhdrEodrPhone") = ""   'order hdr
                drNew("odrhdrEodrPntId") = ""   'order hdr
                dtOdrHdr.Rows.Add(drNew)
            Else
                ' Merging with MissingSchemaAction.Ignore keeps only the columns declared by
                ' InitListItem; the row-version table takes just its version column from the
                ' detail rows.
                dtOdrHdr.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
                dtOdrDtl.Merge(ds.Tables(1), True, MissingSchemaAction.Ignore)
                dtOdrDtlRowVer.Merge(ds.Tables(1), True, MissingSchemaAction.Ignore)
                ' Null print references become 0, and the display text is built the way LVRefresh
                ' builds it for non-retail forms.
                For Each dr As DataRow In dtOdrDtl.Rows
                    If dr("pnthdrid") Is DBNull.Value Then dr("pnthdrid") = 0
                    If dr("pntdtlindex") Is DBNull.Value Then dr("pntdtlindex") = 0
                    Dim szdiscount As String = ""
                    If dr("odrdtlPropMinusPercent") <> 0 Then
                        szdiscount = (dr("odrdtlPropMinusPercent").ToString & "%")
                    End If
                    dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"), szdiscount)
                Next
            End If
            bOK = True
        Catch ex As Exception
            Throw New Exception("clsMain.GetTableInfo", ex)
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Returns the item's result table, or Nothing when both ids are 0, when no row is found, or
    ''' when the result has a single column. A menu id takes precedence over a stock id; the menu
    ''' query adds the price count, the first price type, the item's category for its own kitchen (0
    ''' if none) and the property count.
    ''' </summary>
    Public Shared Function GetItemInfo(mnitmid As Integer, stoitmid As Integer) As DataTable
        Dim tbl As DataTable = Nothing
        Dim dr As DataRow = Nothing
        Dim ds As DataSet = New DataSet
        Dim dtItem As DataTable

        Dim szSQL As String
        If mnitmid > 0 Then
            szSQL = " Select *, (select count(*)   from TMapItmPrice where mnitmid=mi.mnitmid) as countPrice,  (select Top 1 mapItmPriceType from TMapItmPrice where mnitmid=mi.mnitmid) as mapItmPriceType, ISNULL((select Top 1 mncatid from TMapItmCat where mnitmid=mi.mnitmid AND ktnid=mi.ktnid),0) as mncatid,(select count(*)   from TMapItmProp where mnitmid=mi.mnitmid) as countProp from VMnItem mi where mnitmid=" & mnitmid & " "
        ElseIf stoitmid > 0 Then
            szSQL = " Select * from VStoItmAcc where stoitmid=" & stoitmid & " "
        Else
            Return tbl
        End If
        mdSQLFillData(szSQL, ds, Nothing)
        dtItem = ds.Tables(0)
        If dtItem.Rows.Count = 0 OrElse dtItem.Columns.Count = 1 Then
            Return tbl
        Else
            Return ds.Tables(0)
        End If
    End Function

    ''' <summary>
    ''' Display name of an active customer, or an empty string when none matches the id.
    ''' </summary>
    Public Shared Function GetCustomerName(cstid As Integer) As String
        Dim szName = ""
        Dim dt As New DataTable
        Dim szSQL = " Select * from TCst where cstActive=1 AND cstid=" & cstid & " "
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return szName
        Else
            Return dt.Rows(0)("cstDispName")
        End If
    End Function
End Class
