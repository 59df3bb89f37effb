' Prints a cash-close or end-of-day summary as a sequence of centred, positioned and ruled lines,
' passing szDevIP to every DrawCentre, DrawOut, DrawRight, DrawLine and DrawEnd call and finishing
' with DrawEnd. Captions and charge flags come from one batched TCommon query. Every other figure
' is read from tables already loaded into _dsPnt and from _dtCompInfo, so those must be filled
' before this method runs. After the company header, the report prints either an EOD period and
' cashier list or a cash count with coin breakdown, depending on bEOD and the last VChrTrn row. It
' then prints sales and cash audits whose running total, dblGrandTot, carries from block to block
' into the over/short figure, followed by audit-trail counts and sales totals.
Imports lanlaTor.mdConst

Partial Public Class clsPrintESCPOS

    ''' <summary>
    ''' Builds the whole report in one pass. It reads _dsPnt and also changes it: when the last
    ''' VChrTrn row is an EOD row and bEOD is False, that row is removed from the table.
    ''' </summary>
    Private Sub PrintDoc_CashClose(ByVal szDevIP As String,
                                ByVal szPrintTitle As String,
                                ByVal bEOD As Boolean)

        ' A Dim list with one trailing As Decimal makes every name in it Decimal. A name never
        ' assigned keeps its default of 0, and dblCashBal relies on this when no close row exists.
        Dim dblTot, dblCashBal, dblamt, dblSubTot,
            dblSvcChgAmt, dblTaxAmt, dblRndAmt, dblGrandTot,
            dblMinusAmtBeforeTax, dblMinusAmtAfterTax, dblQTY, dblTotalNettCash As Decimal
        Dim dt As DataTable
        Dim dsTmp As System.Data.DataSet
        Dim dtRec As DataTable
        Dim szSQL, szFlName, szTmp As String
        Dim i As Integer
        Dim bServiceCharged As Boolean
        Dim bTaxCharged As Boolean
        Dim bHasInvoice As Boolean
        Dim dblInvRndAmt As Decimal

        szFlName = ""
        szSQL = ""

        bServiceCharged = False
        bTaxCharged = False

        Dim szTransDateTimeFormat As String
        ' Transaction times in the cash-count list use the time-only format unless the
        ' ReportFullDate machine setting is "1". Only the per-row loop further down uses
        ' szTransDateTimeFormat.
        szTransDateTimeFormat = gszTimeFormat
        If mdRegistry.mdRegGetLocalMachineString("ReportFullDate", "0") = "1" Then
            szTransDateTimeFormat = gszDateTimeShortFormat
        End If

        dsTmp = New DataSet
        ' Four SELECTs go out as one batch, and mdSQLFillData is expected to load them as
        ' Tables(0) to Tables(3) in this same order. Each lookup below reads Rows(0), so every
        ' comid must have a TCommon row.
        szSQL = " Select comFloat,comString " _
                & " from TCommon where comid=" & enumComID.comID_Svc_Caption & "; " 'svc chg
        szSQL = szSQL & " Select comFloat,comString " _
                & " from TCommon where comid=" & enumComID.comID_Tax_Caption & "; " 'tax chg
        szSQL = szSQL & " Select comInt32 " _
                & " from TCommon where comid=" & enumComID.comID_InclServiceCharge & "; " 'service chg charge
        szSQL = szSQL & " Select comInt32" _
                & " from TCommon where comid=" & enumComID.comID_InclGST & "; " 'gst charge
        Call mdSQLFillData(szSQL, dsTmp, Nothing)
        ' A null or empty caption falls back to "Svc Chg" for service charge (szFlName) and "Tax"
        ' for tax (szTmp). These captions label the "+ ...:" lines in the sales audit.
        szFlName = If(dsTmp.Tables(0).Rows(0).Item("comString") Is DBNull.Value OrElse dsTmp.Tables(0).Rows(0).Item("comString") = "", "Svc Chg", dsTmp.Tables(0).Rows(0).Item("comString"))
        szTmp = If(dsTmp.Tables(1).Rows(0).Item("comString") Is DBNull.Value OrElse dsTmp.Tables(1).Rows(0).Item("comString") = "", "Tax", dsTmp.Tables(1).Rows(0).Item("comString"))
        ' A null or zero comInt32 leaves the flag False and any other value makes it True. The
        ' flags only choose how the Gross Sales subtotal is derived.
        bServiceCharged = If(dsTmp.Tables(2).Rows(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(2).Rows(0).Item("comInt32") = 0, 0, 1)
        bTaxCharged = If(dsTmp.Tables(3).Rows(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(3).Rows(0).Item("comInt32") = 0, 0, 1)
        '------------------------------------------------------------------------

        'line 1
        Dim szCompName As String
        ' Company name, address, optional SST number and optional branch form the header.
        ' _dtCompInfo must hold at least one row.
        szCompName = Me._dtCompInfo.Rows(0).Item("cmpActComName")
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        'line 2 - Add & Phone
        szCompName = Me._dtCompInfo.Rows(0).Item("cmpFullAddr")
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        'line 3 - SST No
        If Not Me._dtCompInfo.Rows(0).Item("cmpSSTNo") Is DBNull.Value AndAlso Me._dtCompInfo.Rows(0).Item("cmpSSTNo") <> "" Then
            szCompName = "(SST ID No : " & Me._dtCompInfo.Rows(0).Item("cmpSSTNo") & ")"
            DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
        End If

        'branch
        If Not Me._dtCompInfo.Rows(0).Item("cmpBchName") Is DBNull.Value AndAlso Me._dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
            szCompName = Me._dtCompInfo.Rows(0).Item("cmpBchName")
            DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
        End If

        'report title (client request)
        szCompName = szPrintTitle
        ' The caller-supplied title is printed as given, below the company block.
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        'prepare data
        dtRec = _dsPnt.Tables("VChrTrn")

        If bEOD Then 'print eod
            ' The EOD block prints only when the newest VChrTrn row is of type EOD. Otherwise
            ' nothing is added here and the report goes straight to the sales audit.
            If dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnType") = enumChrType.TypeEOD Then
                szCompName = "Closing End Of Day"
                DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)

                szCompName = "Closing by: " + dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnUserName")
                DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szCompName = ""
                'Display Period From and To EOD (Report Period)
                If _dsPnt.Tables("LastEODRecord").Rows.Count > 0 AndAlso _dsPnt.Tables("LastEODRecord").Columns.Count > 1 Then
                    szCompName = " From : " & CDate(_dsPnt.Tables("LastEODRecord").Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat) & vbCrLf
                    szCompName = szCompName & " To     : "
                End If
                szCompName = szCompName & CDate(dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
                DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)

                szCompName = "Cashier"
                DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                ' Only open-type rows are listed, each with its time, user and, when present,
                ' machine name, so every shift opened in the period appears once.
                For i = 0 To dtRec.Rows.Count - 1

                    If dtRec.Rows(i).Item("chrtrnType") <> enumChrType.TypeOpen Then Continue For

                    szCompName = CDate(dtRec.Rows(i).Item("chrtrnCreateTime")).ToString(gszDateTimeShortSimpleFormat)
                    szCompName += "     " & dtRec.Rows(i).Item("chrtrnUserName")
                    If Not dtRec.Rows(i).Item("MachineName") Is DBNull.Value AndAlso dtRec.Rows(i).Item("MachineName") <> "" Then
                        szCompName += " : " + dtRec.Rows(i).Item("MachineName")
                    End If
                    DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                Next
            End If

        Else

            ' Or does not short-circuit, so both comparisons run, and CBool makes the test
            ' explicit. The cash-count block runs when the last row is a close or an EOD.
            If CBool(dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnType") = enumChrType.TypeClose _
                    Or dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnType") = enumChrType.TypeEOD) Then 'print close

                ' When an EOD row sits after the close, it is dropped so that the close row
                ' becomes the last row. The "Closing by", "To", coin breakdown and Cash In Drawer
                ' lines all read the last row and would otherwise use the EOD row.
                If dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnType") = enumChrType.TypeEOD Then
                    dtRec.Rows.RemoveAt(dtRec.Rows.Count - 1)
                End If

                szCompName = "Closing Cash"
                DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)

                szCompName = "Closing by: " + dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnUserName")
                DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                ' The period start is the first open-type row returned by Select. At least one
                ' open row must exist, or indexing the empty result raises an exception.
                szCompName = "From : " & CDate(dtRec.Select("chrtrnType=" & enumChrType.TypeOpen)(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
                DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szCompName = "To   : " & CDate(dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
                DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)

                dblTotalNettCash = 0
                ' Every row except the last (the close row) is listed and summed into
                ' dblTotalNettCash using its stored sign. For example, open 200.00 and expense
                ' -30.00 give 170.00.
                For i = 0 To dtRec.Rows.Count - 2
                    ' Each row prints its time, its type name (with memo when present) and its
                    ' amount, with the amount ending the line.
                    szCompName = CDate(dtRec.Rows(i).Item("chrtrnCreateTime")).ToString(szTransDateTimeFormat)
                    DrawOut(szCompName, szDevIP, 11, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szCompName = mdGetChrType(dtRec.Rows(i).Item("chrtrnType"))
                    If Not dtRec.Rows(i).Item("chrtrnMemo") Is DBNull.Value AndAlso dtRec.Rows(i).Item("chrtrnMemo") <> "" Then
                        szCompName += " : " + dtRec.Rows(i).Item("chrtrnMemo")
                    End If

                    DrawOut(szCompName, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    dblamt = dtRec.Rows(i).Item("chrtrnAmount")
                    szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                    DrawOut(szCompName, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    dblTotalNettCash = dblTotalNettCash + CDec(dtRec.Rows(i).Item("chrtrnAmount"))
                Next

                szCompName = "Cash Sales"
                DrawOut(szCompName, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                ' Cash sales from VTrnPymTotalCash are added to the running cash total and
                ' printed. For example, 170.00 plus sales of 310.00 gives 480.00.
                dblTotalNettCash += _dsPnt.Tables("VTrnPymTotalCash").Rows(0).Item(0)

                dblamt = _dsPnt.Tables("VTrnPymTotalCash").Rows(0).Item(0)
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                ' A cash deposit line appears and joins the total only when the deposit cash sum
                ' is non-zero.
                If _dsPnt.Tables("DepositVTrnPymTotalCash").Rows(0).Item(0) <> 0 Then
                    szCompName = "Cash Deposit"
                    DrawOut(szCompName, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    dblTotalNettCash = dblTotalNettCash + _dsPnt.Tables("DepositVTrnPymTotalCash").Rows(0).Item(0)

                    dblamt = _dsPnt.Tables("DepositVTrnPymTotalCash").Rows(0).Item(0)
                    szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                    DrawOut(szCompName, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If


                szCompName = "------------------"
                DrawRight(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                szCompName = "Total Cash:"
                DrawOut(szCompName, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                szCompName = dblTotalNettCash.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szCompName = "------------------"
                DrawRight(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                '   Add Coin Breakdown

                Dim arrCoinfield() As String
                Dim arrCoinTitle() As String
                Dim k As Integer
                ' The two arrays run in parallel: index k pairs a VChrTrn count column with its
                ' face-value caption, from 100.00 down to 0.01, twelve entries each. They must be
                ' kept in step when a denomination is added or removed.
                ReDim arrCoinfield(11)
                ReDim arrCoinTitle(11)

                arrCoinfield(0) = "chrtrn100d00"
                arrCoinfield(1) = "chrtrn50d00"
                arrCoinfield(2) = "chrtrn20d00"
                arrCoinfield(3) = "chrtrn10d00"
                arrCoinfield(4) = "chrtrn5d00"
                arrCoinfield(5) = "chrtrn2d00"
                arrCoinfield(6) = "chrtrn1d00"
                arrCoinfield(7) = "chrtrn0d50"
                arrCoinfield(8) = "chrtrn0d20"
                arrCoinfield(9) = "chrtrn0d10"
                arrCoinfield(10) = "chrtrn0d05"
                arrCoinfield(11) = "chrtrn0d01"


                '------------------------
                arrCoinTitle(0) = "100.00"
                arrCoinTitle(1) = "50.00"
                arrCoinTitle(2) = "20.00"
                arrCoinTitle(3) = "10.00"
                arrCoinTitle(4) = "5.00"
                arrCoinTitle(5) = "2.00"
                arrCoinTitle(6) = "1.00"
                arrCoinTitle(7) = "0.50"
                arrCoinTitle(8) = "0.20"
                arrCoinTitle(9) = "0.10"
                arrCoinTitle(10) = "0.05"
                arrCoinTitle(11) = "0.01"


                For k = 0 To arrCoinfield.Length - 1
                    szCompName = gszCurrencySymbol & " " & arrCoinTitle(k)
                    DrawOut(szCompName, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    ' Counts come from the close row, now the last row. A null count prints "x 0",
                    ' and any other value is converted with CInt before printing.
                    If IsDBNull(dtRec.Rows(dtRec.Rows.Count - 1).Item(arrCoinfield(k))) Then
                        szCompName = "x " & "0"
                    Else
                        szCompName = "x " & CStr(CInt(dtRec.Rows(dtRec.Rows.Count - 1).Item(arrCoinfield(k))))
                    End If
                    DrawOut(szCompName, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                Next

                '-----

                szCompName = "------------------"
                DrawRight(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                szCompName = "Cash In Drawer:"
                DrawOut(szCompName, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                ' The close row's amount is negated for display, so a close stored as -500.00
                ' prints 500.00 as Cash In Drawer.
                dblamt = -dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnAmount")
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szCompName = "------------------"
                DrawRight(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                szCompName = "Cash Different:"
                DrawOut(szCompName, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                ' The difference is drawer minus expected cash. For example, a close stored as
                ' -500.00 with a total cash of 480.00 gives 500.00 - 480.00 = 20.00.
                dblamt = -dtRec.Rows(dtRec.Rows.Count - 1).Item("chrtrnAmount") - dblTotalNettCash
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szCompName = "------------------"
                DrawRight(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            End If
        End If

        'cash sales audit
        szCompName = " "
        DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        szCompName = " "
        DrawOut(szCompName, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        DrawLine(szDevIP)

        dt = _dsPnt.Tables("TrnHdrSumAmount")


        dblMinusAmtBeforeTax = 0
        dblSvcChgAmt = dt.Rows(0).Item("TotaltrnhdrServiceFee")
        ' Rounding is the rounded total minus the unrounded total. For example, 100.00 - 99.98
        ' gives +0.02, and the rounding line prints only when this is non-zero.
        dblRndAmt = dt.Rows(0).Item("TotaltrnhdrRoundAmt") - dt.Rows(0).Item("TotaltrnhdrTotalAmt")
        dblTaxAmt = dt.Rows(0).Item("TotaltrnhdrTaxFee")

        dblTot = 0
        dblQTY = dt.Rows(0).Item("Qty")
        dblMinusAmtBeforeTax = dt.Rows(0).Item("MinusAmtBeforeTax")
        dblMinusAmtAfterTax = dt.Rows(0).Item("MinusAmtAfterTax")


        ' With tax charged, or with neither charge, Gross Sales is the stored gross amount. With
        ' only service charge, it is derived as total minus tax minus service. For example, 110.00
        ' - 0.00 - 10.00 gives 100.00.
        If bTaxCharged Then 'we have tax charge
            dblSubTot = dt.Rows(0).Item("TotaltrnhdrGrossAmt")
        ElseIf bServiceCharged Then 'we only have service charge
            dblSubTot = CDec(dt.Rows(0).Item("TotaltrnhdrTotalAmt")) - dblTaxAmt - dblSvcChgAmt
        Else
            dblSubTot = dt.Rows(0).Item("TotaltrnhdrGrossAmt")
        End If

        szCompName = "Gross Sales"
        ' In the audit sections, labels go to position code 31, quantities to 32 and amounts to
        ' 33.
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = Convert.ToInt32(dblQTY)
        DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = dblSubTot.ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        ' The running total starts from the Gross Sales text as printed, through mdVal.
        dblGrandTot = mdVal(szCompName)
        dt = _dsPnt.Tables("VTrnPymGroup")


        If dt.Rows.Count > 0 Then

            ' Only payment types flagged as expenses are listed here. Null or zero flags jump to
            ' SKIPIT. Each listed amount is negated and added, so an expense payment of 15.00
            ' lowers the total by 15.00.
            For i = 0 To dt.Rows.Count - 1

                If dt.Rows(i).Item("pymtypeExpenses") Is DBNull.Value Then
                    GoTo SKIPIT
                End If

                If dt.Rows(i).Item("pymtypeExpenses") = 0 Then
                    GoTo SKIPIT
                End If

                szCompName = "- " & dt.Rows(i).Item("pymtypeName")
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                szCompName = CInt(dt.Rows(i).Item("Qty"))
                DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                dblamt = -dt.Rows(i).Item("Amount")
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                dblGrandTot = dblGrandTot + mdVal(szCompName)
SKIPIT:
            Next
        End If
        If Not dblRndAmt = 0 Then

            szCompName = "+ Rounding"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblRndAmt.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            dblGrandTot = dblGrandTot + mdVal(szCompName)

        End If


        ' Nett Sales is printed only when service charge or tax is non-zero. Service is then added
        ' before tax, so the printed subtotals build up in that order.
        If Not dblSvcChgAmt = 0 Or Not dblTaxAmt = 0 Then

            szCompName = "= Nett Sales:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            If Not dblSvcChgAmt = 0 Then 'this part we first do svc charge first

                szCompName = "+ " & szFlName & ":"
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                szCompName = dblSvcChgAmt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                dblGrandTot = dblGrandTot + mdVal(szCompName)


            End If


            If Not dblTaxAmt = 0 Then 'next this part we for tax

                szCompName = "+ " & szTmp & ":"
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                szCompName = dblTaxAmt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                dblGrandTot = dblGrandTot + mdVal(dblTaxAmt)


            End If
        End If

        '------------------------------------------------------------------
        szCompName = "= Total Sales:"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        ' Total Sales is gross less expense payments plus rounding, service charge and tax, as
        ' accumulated above.
        szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        '------------------------------------------------------------------
        bHasInvoice = False
        dblInvRndAmt = 0

        dt = _dsPnt.Tables("InvoiceTrnHdrSumAmount")
        ' A non-zero invoice rounded total is subtracted and followed by a Total Cash Sales line.
        ' When it is zero, both lines are left out and dblGrandTot is unchanged.
        dblInvRndAmt = dt.Rows(0).Item("TotaltrnhdrRoundAmt")

        If dblInvRndAmt <> 0 Then
            bHasInvoice = True
            szCompName = "- Invoice:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblInvRndAmt.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            dblGrandTot = dblGrandTot - mdVal(dblInvRndAmt)
        End If

        If bHasInvoice Then
            szCompName = "= Total Cash Sales:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If

        '--------------------------'knock off
        dblSubTot = dblGrandTot
        szCompName = "Cash Sales Audit"
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        szCompName = "Total Sales:"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = dblSubTot.ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        dblGrandTot = mdVal(szCompName)
        '--------------------------
        dt = _dsPnt.Tables("VTrnPymGroup")

        If dt.Rows.Count > 0 Then

            For i = 0 To dt.Rows.Count - 1


                ' Expense-flagged payment types and the type named exactly "Cash" are skipped.
                ' Every other payment type is subtracted, which leaves only the cash share of
                ' sales. For example, 400.00 in sales with card 90.00 leaves 310.00.
                If Not dt.Rows(i).Item("pymtypeExpenses") Is DBNull.Value AndAlso dt.Rows(i).Item("pymtypeExpenses") Then


                    GoTo SKIP_ROW1

                ElseIf dt.Rows(i).Item("pymtypeName") = "Cash" Then
                    GoTo SKIP_ROW1

                End If

                szCompName = "- " & dt.Rows(i).Item("pymtypeName")
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                szCompName = CInt(dt.Rows(i).Item("Qty"))
                DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                'Negative row amount
                dblamt = -dt.Rows(i).Item("Amount")
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                dblGrandTot = dblGrandTot + mdVal(-1 * dt.Rows(i).Item("Amount"))
SKIP_ROW1:
            Next
        End If

        dt = _dsPnt.Tables("VKnkOffTotalCash")
        ' Knock-off cash is added only when VKnkOffTotalCash has a row whose TotalAmount is
        ' non-zero.
        If dt.Rows.Count > 0 AndAlso mdVal(dt.Rows(0).Item("TotalAmount")) <> 0 Then

            szCompName = "+ Knock Off"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            dblamt = dt.Rows(0).Item("TotalAmount")
            szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            dblGrandTot = dblGrandTot + CDec(dt.Rows(0).Item("TotalAmount"))
        End If

        szCompName = "= Cash Sales:"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        dt = _dsPnt.Tables("DepositTrnHdrSumAmount")
        ' The deposit audit appears only when the deposit rounded total is non-zero. Its non-cash,
        ' non-expense payments are subtracted from dblRndAmt, which is reused here as the cash
        ' deposit figure.
        dblRndAmt = dt.Rows(0).Item("TotaltrnhdrRoundAmt")
        If Not dblRndAmt = 0 Then

            szCompName = "Cash Deposit Audit"
            DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            szCompName = "Total Deposit:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CInt(dt.Rows(0).Item("Qty"))
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblRndAmt.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            'Payments
            dt = _dsPnt.Tables("DepositVTrnPymGroup")
            If dt.Rows.Count > 0 Then

                For i = 0 To dt.Rows.Count - 1

                    If (Not dt.Rows(i).Item("pymtypeExpenses") Is DBNull.Value) AndAlso dt.Rows(i).Item("pymtypeExpenses") Then
                        GoTo SKIP_ROW_PYM
                    ElseIf dt.Rows(i).Item("pymtypeName") = "Cash" Then
                        GoTo SKIP_ROW_PYM
                    End If

                    szCompName = "- " & dt.Rows(i).Item("pymtypeName")
                    DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    szCompName = CInt(dt.Rows(i).Item("Qty"))
                    DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    dblamt = -dt.Rows(i).Item("Amount")
                    szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                    DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    dblRndAmt = dblRndAmt + mdVal(-1 * dt.Rows(i).Item("Amount"))
SKIP_ROW_PYM:
                Next
            End If

            szCompName = "= Cash Deposit:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblRndAmt.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            DrawLine(szDevIP)
            szCompName = "= Total Cash:"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            ' The cash deposit joins dblGrandTot, so it feeds the over/short result below.
            dblGrandTot = dblGrandTot + dblRndAmt
            szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If

        '----------------------------------------------------------------
        dt = _dsPnt.Tables("ChrTrnGroupByType")

        ' Drawer movements grouped by type are added to the running total with their stored sign.
        ' EOD and pending-close groups are skipped. The close group is held back as the Till Out
        ' amount.
        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("chrtrnType") = enumChrType.TypeEOD Then
                GoTo SKIP_TRNGRP
            End If
            If dt.Rows(i).Item("chrtrnType") = enumChrType.TypePendingClose Then
                GoTo SKIP_TRNGRP
            End If

            If dt.Rows(i).Item("chrtrnType") = enumChrType.TypeClose Then
                dblCashBal = dt.Rows(i).Item("Amount")
            Else
                szCompName = mdGetChrType(dt.Rows(i).Item("chrtrnType"))
                ' Open and additional-cash groups get a "+" label, expense and bank-in groups get
                ' a "-" label, and any other type keeps its plain name. The amount added is the
                ' same whatever the label.
                If dt.Rows(i).Item("chrtrnType") = enumChrType.TypeOpen Or dt.Rows(i).Item("chrtrnType") = enumChrType.TypeAdditionalCash Then
                    szCompName = "+ " & szCompName
                ElseIf dt.Rows(i).Item("chrtrnType") = enumChrType.TypeExpenses Or dt.Rows(i).Item("chrtrnType") = enumChrType.TypeBankIn Then
                    szCompName = "- " & szCompName
                End If
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                szCompName = CInt(dt.Rows(i).Item("Qty"))
                DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                dblamt = dt.Rows(i).Item("Amount")
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                dblGrandTot = dblGrandTot + CDec(dt.Rows(i).Item("Amount"))
            End If
SKIP_TRNGRP:
        Next

        szCompName = "- Till Out"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = dblCashBal.ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        ' Till Out adds the close amount, for example -500.00, and the sum is printed negated.
        ' With cash sales 310.00, open 200.00 and expenses -30.00, the sum is -20.00, which prints
        ' 20.00 over.
        dblGrandTot = dblGrandTot + dblCashBal

        szCompName = "= Cash Over (+) / Short (-)"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = (-dblGrandTot).ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        dt = _dsPnt.Tables("VKnkOffPymOthers")
        If dt.Rows.Count > 0 Then

            szCompName = "Knock Off Payment"
            DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ' dblGrandTot is reset here and reused for the knock-off payment total, after the
            ' over/short figure has already been printed.
            dblGrandTot = 0
            For i = 0 To dt.Rows.Count - 1
                szCompName = dt.Rows(i).Item("pymtypeName")
                DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                dblamt = dt.Rows(i).Item("amount")
                szCompName = dblamt.ToString("#,##0.00;-#,##0.00")
                DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                dblGrandTot = dblGrandTot + mdVal(szCompName)
            Next

            DrawLine(szDevIP)
            szCompName = "Total Knock Off Payment"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = dblGrandTot.ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            DrawLine(szDevIP)

        End If

        DrawLine(szDevIP)
        szCompName = "Audit Trail"
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        dt = _dsPnt.Tables("LogTotalDeleteItem")
        ' Each audit-trail table must hold a row. A line prints only when its TotalCount is
        ' non-zero. Counts use "##0.####", so whole numbers show no decimals.
        If dt.Rows(0).Item("TotalCount") <> 0 Then
            szCompName = "Deleted Item"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalCount")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalDeleteItem")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If


        dt = _dsPnt.Tables("LogTotalModifyItem")
        If dt.Rows(0).Item("TotalCount") <> 0 Then
            szCompName = "Modified Item"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalCount")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalModifyItem")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If


        dt = _dsPnt.Tables("LogTotalDeleteTable")
        If dt.Rows(0).Item("TotalCount") <> 0 Then
            szCompName = "Deleted Table"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalCount")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalDeleteTable")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If


        dt = _dsPnt.Tables("LogTotalVoid")
        If dt.Rows(0).Item("TotalCount") <> 0 Then
            szCompName = "Voided"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalCount")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("TotalVoid")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If

        '----------------------------------------------------------------------------------------

        DrawLine(szDevIP)
        szCompName = "Sales"
        DrawCentre(szCompName, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
        DrawLine(szDevIP)

        szCompName = "Qty"
        DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = "Amount"
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        ' The Total Transaction line is always printed and requires a row. Total Property and
        ' Total Round print only when their tables have rows.
        dt = _dsPnt.Tables("TotalSalesByTranaction")
        szCompName = "Total Transaction"
        DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = CDec(dt.Rows(0).Item("Qty")).ToString("##0.####")
        DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
        szCompName = CDec(dt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
        DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

        dt = _dsPnt.Tables("TotalProperty")
        If dt.Rows.Count > 0 Then
            szCompName = "Total Property"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("Qty")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If

        dt = _dsPnt.Tables("RoundAmount")
        If dt.Rows.Count > 0 Then
            szCompName = "Total Round"
            DrawOut(szCompName, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("Qty")).ToString("##0.####")
            DrawOut(szCompName, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
            szCompName = CDec(dt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            DrawOut(szCompName, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If
        DrawLine(szDevIP)
        ' DrawEnd is called once, after the last line, to end the document.
        DrawEnd(szDevIP)

    End Sub

End Class
