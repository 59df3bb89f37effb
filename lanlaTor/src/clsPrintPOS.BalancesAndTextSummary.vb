' Lays out two report sections for the POS printout and builds a plain-text close summary. The two
' PrintDtl routines read tables from the class's _dsPnt dataset and draw them on the print page.
' As they draw, they move the ByRef nPntTop cursor down the page. After a header or row they call
' DoPage, and they return False through PageOut as soon as DrawOut or DoPage returns True. They
' return True once the section is finished. TextMsg is Shared and reads only the dataset passed to
' it, then builds the summary with one running total, dTotalSalesinclTax, carried from gross sales
' through the cash audit to the cash over/short figure.
Imports System.Drawing.Printing
Imports CtrlLock
Imports System.Windows.Forms
Imports CtrlLlsen

Partial Public Class clsPrintPOS

#Region "Print - Stock Balance Report"
    ''' <summary>
    ''' Draws the table from StockPhyWorksheet as right-aligned number columns next to a left item
    ''' column. The item name is clipped at MarginBounds.Right minus the two reserved number widths.
    ''' On PageOut, nPntTop keeps the position where drawing stopped.
    ''' </summary>
    Private Function PrintDtl_StockBalance(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByRef nPntTop As Integer, _
                                ByVal fontS As System.Drawing.Font, _
                                ByVal fontM As System.Drawing.Font, _
                                ByVal fontL As System.Drawing.Font) As Boolean

        Dim sTxtM As String
        Dim dRowPnt As DataRow
        Dim dt As DataTable
        Dim szPnt As SizeF
        Dim ri As DataRow
        Dim nStockBalance As Decimal
        Dim nWidth_SdBL As Integer = 0, nWidth_TotalBL As Integer = 0, nWidth_BL As Integer = 0

        'stock balance max is only 999999
        If (gModuleType And enumModuleType.StockDeposit) <> 0 Then
            ' Sizing from "000000" keeps the SdBL column six digits wide. When the StockDeposit
            ' module bit is off, nWidth_SdBL stays 0 and the item column widens into that space.
            sTxtM = "000000"
            szPnt = e.Graphics.MeasureString(sTxtM, fontS)
            ' The Single width is converted to Integer when assigned. For example, a measured
            ' width of 40.3 gives 40.3 + 5 = 45.3, which is stored as 45.
            nWidth_SdBL = szPnt.Width + 5
        End If

        ' The BL column reserves the width of six digits plus the same 5-pixel gap that the SdBL
        ' column adds.
        sTxtM = "000000"
        szPnt = e.Graphics.MeasureString(sTxtM, fontS)
        nWidth_BL = szPnt.Width + 5

        ' With no rows, nothing is drawn and the function returns True with nPntTop unchanged.
        dt = _dsPnt.Tables("StockPhyWorksheet")

        If dt.Rows.Count > 0 Then
            sTxtM = "Stock Balance Report"
            szPnt = e.Graphics.MeasureString(sTxtM, fontM)
            DrawCentre(sTxtM, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
            nPntTop += szPnt.Height + 2
            ' If the title does not fit, the section stops here with False, before any column
            ' header is drawn.
            If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut

            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

            sTxtM = "Item"
            szPnt = e.Graphics.MeasureString(sTxtM, fontS)
            If DrawOut(sTxtM, fontS, e.MarginBounds.Left, _
               nPntTop, _
               e.MarginBounds.Right - nWidth_SdBL - nWidth_BL, _
               e.Graphics, e, "fontS c21", True) Then GoTo PageOut


            If (gModuleType And enumModuleType.StockDeposit) <> 0 Then
                sTxtM = "SdBL"
                szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                ' The SdBL header's right edge is placed at the left edge of the BL column, so the
                ' two columns sit side by side.
                If DrawOut(sTxtM, fontS, e.MarginBounds.Right - nWidth_BL - szPnt.Width, _
                   nPntTop, _
                   e.MarginBounds.Right, _
                   e.Graphics, e, "fontS c22", True) Then GoTo PageOut
            End If

            sTxtM = "BL"
            szPnt = e.Graphics.MeasureString(sTxtM, fontS)
            If DrawOut(sTxtM, fontS, e.MarginBounds.Right - szPnt.Width - 5, _
               nPntTop, _
               e.MarginBounds.Right, _
               e.Graphics, e, "fontS c23", True) Then GoTo PageOut

            nPntTop += szPnt.Height + 1
            If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut

            For Each ri In dt.Rows
                sTxtM = ri.Item("stoitmName")
                szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                If DrawOut(sTxtM, fontS, e.MarginBounds.Left, _
                   nPntTop, _
                   e.MarginBounds.Right - nWidth_SdBL - nWidth_BL, _
                   e.Graphics, e, "fontS c21", True) Then GoTo PageOut


                If (gModuleType And enumModuleType.StockDeposit) <> 0 Then
                    ' "##0.#" shows at most one decimal place and at least one integer digit.
                    sTxtM = Format(ri.Item("SdBL"), "##0.#")
                    szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                    If DrawOut(sTxtM, fontS, e.MarginBounds.Right - nWidth_BL - szPnt.Width, _
                       nPntTop, _
                       e.MarginBounds.Right, _
                       e.Graphics, e, "fontS c22", True) Then GoTo PageOut
                End If

                ' The BL column prints the TotalBL field under the "BL" heading.
                sTxtM = Format(ri.Item("TotalBL"), "##0.#")
                szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                If DrawOut(sTxtM, fontS, e.MarginBounds.Right - szPnt.Width - 5, _
                   nPntTop, _
                   e.MarginBounds.Right, _
                   e.Graphics, e, "fontS c23", True) Then GoTo PageOut

                ' The row advance uses the height of the last string measured on the row, the
                ' TotalBL value.
                nPntTop += szPnt.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut
            Next
        End If

        Return True

PageOut:
        Return False

    End Function
#End Region

#Region "Print - Director Report"
    ''' <summary>
    ''' Prints the "Company Assets" block: invoice outstanding first, then stock balance. It returns
    ''' True with no output when InvOutstandingAmt has no rows or its Amt is zero by mdVal. The
    ''' stock balance line appears only when StockBalanceAmt has rows.
    ''' </summary>
    Private Function PrintDtl_DirectorReport(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByRef nPntTop As Integer, _
                                ByVal fontS As System.Drawing.Font, _
                                ByVal fontM As System.Drawing.Font, _
                                ByVal fontL As System.Drawing.Font) As Boolean

        Dim sTxtM As String
        Dim dRowPnt As DataRow
        Dim dt As DataTable
        Dim szPnt As SizeF
        Dim ri As DataRow
        Dim nStockBalance As Decimal
        Dim nWidth_SdBL As Integer = 0, nWidth_TotalBL As Integer = 0, nWidth_BL As Integer = 0

        dt = _dsPnt.Tables("InvOutstandingAmt")
        If dt.Rows.Count > 0 Then
            If mdVal(dt.Rows(0).Item("Amt")) = 0 Then Return True

            sTxtM = "Company Assets"
            szPnt = e.Graphics.MeasureString(sTxtM, fontM)
            DrawCentre(sTxtM, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
            nPntTop += szPnt.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut

            sTxtM = "Invoice Outstanding as at " & Format(dt.Rows(0).Item("DateAsAt"), gszDateTimeShortFormat)
            szPnt = e.Graphics.MeasureString(sTxtM, fontS)
            ' The label's DrawOut result is not checked, so a page break is detected only by the
            ' amount drawn on the same line.
            DrawOut(sTxtM, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c41", True)
            ' With this format, 1234.5 gives "1,234.50" and -1234.5 gives "-1,234.50".
            sTxtM = CDec(dt.Rows(0).Item("Amt")).ToString("#,##0.00;-#,##0.00")
            szPnt = e.Graphics.MeasureString(sTxtM, fontS)
            If DrawOut(sTxtM, fontS, e.MarginBounds.Right - szPnt.Width - 5, _
               nPntTop, _
               e.MarginBounds.Right, _
               e.Graphics, e, "fontS c43", True) Then GoTo PageOut
            nPntTop += szPnt.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut

            dt = _dsPnt.Tables("StockBalanceAmt")
            If dt.Rows.Count > 0 Then
                sTxtM = "Stock Balance as at " & Format(dt.Rows(0).Item("DateAsAt"), gszDateTimeShortFormat)
                szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                DrawOut(sTxtM, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c41", True)

                ' A DBNull stock amount prints as "0.00", so the CDec conversion never sees a
                ' null.
                If dt.Rows(0).Item("Amt") Is DBNull.Value Then
                    sTxtM = "0.00"
                Else
                    sTxtM = CDec(dt.Rows(0).Item("Amt")).ToString("#,##0.00;-#,##0.00")
                End If
                szPnt = e.Graphics.MeasureString(sTxtM, fontS)
                If DrawOut(sTxtM, fontS, e.MarginBounds.Right - szPnt.Width - 5, _
                   nPntTop, _
                   e.MarginBounds.Right, _
                   e.Graphics, e, "fontS c43", True) Then GoTo PageOut

                nPntTop += szPnt.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then GoTo PageOut
            End If
        End If

        Return True

PageOut:
        Return False

    End Function
#End Region

#Region "TextMsg"
    ''' <summary>
    ''' Builds the close-cashier or EOD text from the TCompany, VChrTrn, TrnHdrSumAmount,
    ''' VTrnPymGroup and ChrTrnGroupByType tables. TCompany, VChrTrn and TrnHdrSumAmount are indexed
    ''' at row 0 with no count check, so each needs at least one row.
    ''' </summary>
    Public Shared Function TextMsg(ByVal dsPnt As DataSet) As String

        Dim dt As DataTable
        Dim bCloseDay As Boolean
        Dim dCashAmount As Decimal
        Dim dCashTillOut As Decimal
        Dim dCashTotal As Decimal
        Dim cashTotalVerification As Decimal
        Dim nGovTax As Decimal
        Dim nServiceChrg As Decimal
        Dim nRounding As Decimal
        Dim dGrossSales As Decimal
        Dim dTotalSalesinclTax As Decimal
        Dim dTotalRemoveQty As Decimal
        Dim totalRemove As Decimal
        Dim i, j, k As Integer
        Dim nTab As Integer = 0
        Dim nWidth_Val As Integer = 0
        Dim nWidth_Qty As Integer = 0
        Dim nGrossAmount As Decimal
        Dim nQty As Decimal
        Dim nWidth_Pym As Integer = 0

        Dim sAns As String

        Dim sTxt As String


        dt = dsPnt.Tables("TCompany")

        ' Row 0 supplies the company name. A second row, when present, supplies a branch name,
        ' which is printed only if it is neither null nor empty.
        sAns = dt.Rows(0).Item("cmpName")
        sAns += vbCrLf
        If gbSalesItemTransEOD Then
            sAns += "-EOD- "
        Else
            sAns += "-Close Cashier-"
        End If
        sAns += vbCrLf
        sAns += vbCrLf
        If dt.Rows.Count > 1 Then 'If BCH. ADDRESS 1 or 2
            If dt.Rows(1).Item("cmpBchName") IsNot DBNull.Value AndAlso dt.Rows(1).Item("cmpBchName") <> "" Then
                sAns += dt.Rows(1).Item("cmpBchName")
                sAns += vbCrLf
            End If
        End If

        dt = dsPnt.Tables("VChrTrn")
        ' if close time found
        If dt.Rows(dt.Rows.Count - 1).Item("chrtrnType") = enumChrType.TypeClose Then
            bCloseDay = False
        Else
            bCloseDay = True
        End If

        If bCloseDay = False Then
            If dt.AsEnumerable()(0).Item("MachineName") IsNot DBNull.Value Then
                If dt.AsEnumerable()(0).Item("MachineName") <> "" Then
                    sAns += "Cashier: " & dt.AsEnumerable()(0).Item("MachineName") & vbCrLf
                End If
            End If
        End If

        ' The closing user and close time come from the last row and the open time from the first,
        ' which relies on the rows being in time order.
        sAns += "Closing by: " + dt.Rows(dt.Rows.Count - 1).Item("chrtrnUserName") & vbCrLf
        sAns += "Open Time: " & CDate(dt.Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat) & vbCrLf
        sAns += "Close Time: " & CDate(dt.Rows(dt.Rows.Count - 1).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat) & vbCrLf
        sAns += "----------" & vbCrLf

        dt = dsPnt.Tables("TrnHdrSumAmount")
        dTotalRemoveQty = 0
        dGrossSales = CDec(dt.Rows(0).Item("TotaltrnhdrGrossAmt"))
        nServiceChrg = CDec(dt.Rows(0).Item("TotaltrnhdrServiceFee"))
        ' Rounding is RoundAmt minus TotalAmt. For example, 100.00 − 99.98 gives +0.02, which is
        ' later added to the running total.
        nRounding = CDec(dt.Rows(0).Item("TotaltrnhdrRoundAmt") - dt.Rows(0).Item("TotaltrnhdrTotalAmt"))
        nGovTax = CDec(dt.Rows(0).Item("TotaltrnhdrTaxFee"))
        totalRemove = 0
        nQty = CDec(dt.Rows(0).Item("Qty"))
        If gbTaxInclusive Then
            dGrossSales = CDec(dt.Rows(0).Item("TotaltrnhdrTotalAmt")) - nGovTax - nServiceChrg
        Else
            dGrossSales = CDec(dt.Rows(0).Item("TotaltrnhdrGrossAmt"))
        End If
        sAns += "Gross Sales:" & dGrossSales.ToString(gszCurrencyFormat) & ", Qty:" & Convert.ToInt32(nQty)
        sAns += vbCrLf

        ' From here on, dTotalSalesinclTax is the single running figure reused by every later
        ' section.
        dTotalSalesinclTax = dGrossSales

        dt = dsPnt.Tables("VTrnPymGroup")

        If dt.Rows.Count > 0 Then
            For m As Integer = 0 To dt.Rows.Count - 1
                ' This first pass lists only expense payment types, those whose flag is non-null
                ' and nonzero. Each amount is negated before it is printed and added.
                If dt.Rows(m).Item("pymtypeExpenses") IsNot DBNull.Value Then
                    If dt.Rows(m).Item("pymtypeExpenses") = 0 Then
                    Else
                        sAns += "- " & dt.Rows(m).Item("pymtypeName")
                        sAns += " :" & CDec(-dt.Rows(m).Item("Amount")).ToString(gszCurrencyFormat) & ", Qty:" & CInt(dt.Rows(m).Item("Qty"))
                        sAns += vbCrLf
                        dTotalSalesinclTax += -dt.Rows(m).Item("Amount")
                    End If
                End If

            Next
        End If

        If nRounding <> 0 Then
            sAns += "+ Rounding: " & nRounding.ToString(gszCurrencyFormat)
            sAns += vbCrLf
            dTotalSalesinclTax += nRounding
        End If

        ' The Nett and Total lines appear only when service charge or tax is nonzero. Otherwise
        ' the running total stays at the nett figure and is not labelled here.
        If nServiceChrg <> 0 Or nGovTax <> 0 Then
            sAns += "= Nett Sales: " & dTotalSalesinclTax.ToString(gszCurrencyFormat)
            sAns += vbCrLf

            If nServiceChrg <> 0 Then
                sAns += "+ Service Charge: " & nServiceChrg.ToString(gszCurrencyFormat)
                sAns += vbCrLf
                dTotalSalesinclTax += nServiceChrg
            End If

            If nGovTax <> 0 Then
                sAns += "+ Gov Tax: " & nGovTax.ToString(gszCurrencyFormat)
                sAns += vbCrLf
                dTotalSalesinclTax += nGovTax
            End If

            sAns += "= Total Sales: " & dTotalSalesinclTax.ToString(gszCurrencyFormat)
            sAns += vbCrLf
        End If

        ' nTotalSales keeps the sales total, because the cash audit below keeps changing
        ' dTotalSalesinclTax.
        Dim nTotalSales As Decimal = dTotalSalesinclTax
        sAns += vbCrLf

        sAns += "Cash Audit"
        sAns += vbCrLf
        sAns += "Total Sales: " & nTotalSales.ToString(gszCurrencyFormat)
        sAns += vbCrLf

        dt = dsPnt.Tables("VTrnPymGroup")
        If dt.Rows.Count > 0 Then

            For k = 0 To dt.Rows.Count - 1

                ' This second pass skips expense types and "Cash", then subtracts every other
                ' payment type. Rows with a null expense flag count as non-expense here, whereas
                ' the first pass skipped them. For example, total 500 with a card Amount of 200
                ' adds −200 and leaves Cash Sales at 300.
                If (dt.Rows(k).Item("pymtypeExpenses") IsNot DBNull.Value AndAlso CBool(dt.Rows(k).Item("pymtypeExpenses")) = True) Then
                Else

                    If dt.Rows(k).Item("pymtypeName") = "Cash" Then
                    Else
                        sAns += "- " & dt.Rows(k).Item("pymtypeName") & " " & CDec(-dt.Rows(k).Item("Amount")).ToString(gszCurrencyFormat) & " Qty: " & CInt(dt.Rows(k).Item("Qty"))
                        sAns += vbCrLf
                        ' The negated amount is passed through the currency format and read back
                        ' with mdVal, so the formatted value is the one accumulated.
                        dTotalSalesinclTax += mdVal(CDec(-dt.Rows(k).Item("Amount")).ToString(gszCurrencyFormat))
                    End If
                End If
            Next

        End If

        sAns += "= Cash Sales: " & dTotalSalesinclTax.ToString(gszCurrencyFormat)
        sAns += vbCrLf

        dt = dsPnt.Tables("ChrTrnGroupByType")

        ' The cash movement section and the over/short line are produced only when
        ' ChrTrnGroupByType has more than one column.
        If dt.Columns.Count > 1 Then
            For k = 0 To dt.Rows.Count - 1
                If dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeClose Then
                    ' The TypeClose amount is kept aside for the Till Out line. EOD and
                    ' PendingClose rows are skipped and do not change the total.
                    dCashTillOut = dt.Rows(k).Item("Amount")
                ElseIf dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeEOD OrElse dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypePendingClose Then
                    Continue For
                Else
                    If dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeOpen Or _
                        dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeAdditionalCash Then
                        sAns += "+ "
                    ElseIf dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeExpenses Or _
                        dt.AsEnumerable()(k).Item("chrtrnType") = enumChrType.TypeBankIn Then
                        sAns += "- "
                    End If
                    sAns += mdGetChrType(dt.AsEnumerable()(k).Item("chrtrnType")) & ": " & CDec(dt.Rows(k).Item("Amount")).ToString(gszCurrencyFormat) & ", Qty: " & CInt(dt.Rows(k).Item("Qty"))
                    sAns += vbCrLf

                    dTotalSalesinclTax += CDec(dt.Rows(k).Item("Amount"))
                End If

            Next

            sAns += "- Till Out: " & dCashTillOut.ToString(gszCurrencyFormat)
            sAns += vbCrLf
            dTotalSalesinclTax += dCashTillOut
            ' The final running total is negated for display, so a remaining +5.00 prints as -5.00
            ' under the "Over (-) / Short (+)" label.
            sAns += "= Cash Over (-) / Short (+)" & (-dTotalSalesinclTax).ToString(gszCurrencyFormat)
            sAns += vbCrLf
            sAns += "----------" & vbCrLf
        End If

        Return sAns

    End Function
#End Region

End Class
