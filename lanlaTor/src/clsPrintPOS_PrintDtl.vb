' Prints listing sections of a report (discount, extra-charge, deposit and knock-off documents)
' onto the page in a PrintPageEventArgs, each as a centred heading, one line per document with its
' date, number and right-aligned amount, then a total and a closing double rule. Each method reads
' its rows from a table of the shared _dsPnt dataset, draws with DrawCentre, DrawOut and DrawLine,
' and moves the shared ByRef nPntTop cursor down after every printed line. After each advance
' DoPage is consulted with _bDraw, and whenever it or DrawOut reports True the method returns
' False at once. The caller therefore gets True only when a whole section was drawn, or when an
' empty table made a section print nothing.
Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Lists discount transactions in creation-date order, one line per receipt number. The total
    ''' covers only lines whose void column is empty, and an empty table prints nothing and returns
    ''' True.
    ''' </summary>
    Private Function PrintDtl_DiscountList(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef nPntTop As Integer, _
                               ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean


        Dim nLogoHt As Integer
        Dim nSpacing As Single, nTextWidth As Integer

        Dim nMarginBot As Integer = 0
        Dim nVoidPnt As Integer = 0

        Dim dt As DataTable
        Dim nAmount As Decimal
        Dim sRcpNum, sString As String
        Dim bVoid As Boolean
        Dim nPrevRcpNum, nCurRcpNum As Integer

        Dim nMarginStep As Integer = 0
        Dim nMarginBot_MT As Integer = 0
        Dim nPntTop_MT As Integer = 0

        'Grid Contents
        Dim nRow As Integer
        Dim nCol As Integer
        nPrevRcpNum = 0

        dt = _dsPnt.Tables("DiscountTransactions")
        ' Setting Sort on DefaultView changes the view of the dataset's own table, and ToTable
        ' then copies the rows in that order into a new table, so the loop below works on a sorted
        ' copy.
        dt.DefaultView.Sort = "trnhdrCreateDate"

        dt = dt.DefaultView.ToTable

        ' Returning before the heading is drawn means an empty table leaves both nPntTop and the
        ' page untouched.
        If dt.Rows.Count = 0 Then Return True


        Dim sizeFL As SizeF
        Dim sText As String
        sText = "Discount Listing"

        sizeFL = e.Graphics.MeasureString(sText, fontM)
        DrawCentre(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        ' Adding a Single to the Integer cursor rounds to the nearest whole unit, e.g. 100 + 13.6
        ' + 2 = 115.6 is stored as 116.
        nPntTop += sizeFL.Height + 2

        ' A True from DoPage ends the section here with False, and nPntTop keeps its advanced
        ' value for the caller.
        If DoPage(nPntTop, _bDraw, e) Then Return False


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "void"
        sizeFL = e.Graphics.MeasureString(sText, fontS)
        nVoidPnt = sizeFL.Width

        Dim sz As SizeF
        Dim bCancel As Boolean

        bCancel = False

        nAmount = 0
        ' sRcpNum starts empty, so the first row is printed whenever its RcpNum is not empty.
        sRcpNum = ""

        For nRow = 0 To dt.Rows.Count - 1
            ' Only the first of consecutive rows sharing an RcpNum is printed and counted. Later
            ' rows with the same number are skipped, but rows of one receipt that are not adjacent
            ' after the date sort each print again.
            If sRcpNum <> dt.Rows(nRow).Item("RcpNum") Then
                sRcpNum = dt.Rows(nRow).Item("RcpNum")

                ' The create date is shown in the shared short date-time format and becomes the
                ' left-hand column.
                sText = CDate(dt.Rows(nRow).Item("trnhdrCreateDate")).ToString(gszDateTimeShortSimpleFormat)
                sizeFL = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Return False

                ' The date text's width, rounded to an Integer, places the receipt-number column 8
                ' units to its right, e.g. a 62.4-wide date puts the number at Left + 70.
                nTextWidth = sizeFL.Width

                ' An empty void column means the receipt counts toward the total. Any other text
                ' is printed after the number, three spaces apart, and marks the line as
                ' cancelled.
                If dt.Rows(nRow).Item("void") = "" Then
                    bCancel = False
                    sText = dt.Rows(nRow).Item("RcpNum")
                Else
                    bCancel = True
                    sText = dt.Rows(nRow).Item("RcpNum") & "   " & dt.Rows(nRow).Item("void")
                End If

                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left + nTextWidth + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Return False

                ' Thousands separators, two decimals and a leading minus: 1234.5 prints as
                ' 1,234.50 and -3 as -3.00.
                sText = CDec(dt.Rows(nRow).Item("trndtlRcpLineAmt")).ToString("#,##0.00;-#,##0.00")
                sz = e.Graphics.MeasureString(sText, fontS)
                ' The amount is right-aligned 5 units inside the right margin: with Right = 280
                ' and a 40-wide amount, the text starts at 235.
                If DrawOut(sText, fontS, e.MarginBounds.Right - sz.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Return False


                ' Cancelled receipts are still listed but left out of the total: lines of 10.00
                ' and 5.00 with the second voided give a total of 10.00.
                If Not bCancel Then
                    nAmount += CDec(dt.Rows(nRow).Item("trndtlRcpLineAmt"))
                End If

                ' The row advance uses the amount's height, the last value measured into sz, plus
                ' 2 units of spacing.
                nPntTop += sz.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Return False
            End If
        Next


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "Total Discount:"
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        ' The total label sits at the left margin in the medium font, on the same top as the total
        ' amount drawn next.
        If DrawOut(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM cl", True) Then Return False

        ' Same number format as the rows, so a zero total prints as 0.00.
        sText = nAmount.ToString("#,##0.00;-#,##0.00")
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Right - sizeFL.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM c33", True) Then Return False

        nPntTop += sizeFL.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Return False

        '----------------------------------------------------------------------------
        '2nd part
        Dim nPntTop_sl As Integer = nPntTop

        ' Closing double rule: one line at the current position and a second 4 units lower, with
        ' DoPage checked after each step.
        DrawLine(fontS, e.MarginBounds.Left, nPntTop_sl, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        nPntTop = nPntTop + 4
        If DoPage(nPntTop, _bDraw, e) Then Return False

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Same layout and rules as the discount listing, reading ExtraChargesTransactions sorted by
    ''' create date. The total again excludes rows whose void column holds text.
    ''' </summary>
    Private Function PrintDtl_ExtraChargesList(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef nPntTop As Integer, _
                               ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean


        Dim nLogoHt As Integer
        Dim nSpacing As Single, nTextWidth As Integer

        Dim nMarginBot As Integer = 0
        Dim nVoidPnt As Integer = 0

        Dim dt As DataTable
        Dim nAmount As Decimal
        Dim sRcpNum, sString As String
        Dim bVoid As Boolean
        Dim nPrevRcpNum, nCurRcpNum As Integer

        Dim nMarginStep As Integer = 0
        Dim nMarginBot_MT As Integer = 0
        Dim nPntTop_MT As Integer = 0

        'Grid Contents
        Dim nRow As Integer
        Dim nCol As Integer
        nPrevRcpNum = 0

        dt = _dsPnt.Tables("ExtraChargesTransactions")
        dt.DefaultView.Sort = "trnhdrCreateDate"

        dt = dt.DefaultView.ToTable

        ' An empty table skips the whole section, heading included.
        If dt.Rows.Count = 0 Then Return True


        Dim sizeFL As SizeF
        Dim sText As String
        sText = "Extra Charges Listing"

        sizeFL = e.Graphics.MeasureString(sText, fontM)
        DrawCentre(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop += sizeFL.Height + 2

        If DoPage(nPntTop, _bDraw, e) Then Return False


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "void"
        sizeFL = e.Graphics.MeasureString(sText, fontS)
        nVoidPnt = sizeFL.Width

        Dim sz As SizeF
        Dim bCancel As Boolean

        bCancel = False

        nAmount = 0
        sRcpNum = ""

        For nRow = 0 To dt.Rows.Count - 1
            ' Consecutive rows with one RcpNum collapse to a single printed and counted line.
            If sRcpNum <> dt.Rows(nRow).Item("RcpNum") Then
                sRcpNum = dt.Rows(nRow).Item("RcpNum")

                sText = CDate(dt.Rows(nRow).Item("trnhdrCreateDate")).ToString(gszDateTimeShortSimpleFormat)
                sizeFL = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Return False

                nTextWidth = sizeFL.Width

                ' Any non-empty void text is appended to the receipt number and keeps the line out
                ' of the total.
                If dt.Rows(nRow).Item("void") = "" Then
                    bCancel = False
                    sText = dt.Rows(nRow).Item("RcpNum")
                Else
                    bCancel = True
                    sText = dt.Rows(nRow).Item("RcpNum") & "   " & dt.Rows(nRow).Item("void")
                End If

                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left + nTextWidth + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Return False

                sText = CDec(dt.Rows(nRow).Item("trndtlRcpLineAmt")).ToString("#,##0.00;-#,##0.00")
                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Right - sz.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Return False


                ' Only non-void lines add trndtlRcpLineAmt to the running total.
                If Not bCancel Then
                    nAmount += CDec(dt.Rows(nRow).Item("trndtlRcpLineAmt"))
                End If

                nPntTop += sz.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Return False
            End If
        Next


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "Total Extra Charges:"
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM cl", True) Then Return False

        sText = nAmount.ToString("#,##0.00;-#,##0.00")
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Right - sizeFL.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM c33", True) Then Return False

        nPntTop += sizeFL.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Return False

        '----------------------------------------------------------------------------
        '2nd part
        Dim nPntTop_sl As Integer = nPntTop

        DrawLine(fontS, e.MarginBounds.Left, nPntTop_sl, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        nPntTop = nPntTop + 4
        If DoPage(nPntTop, _bDraw, e) Then Return False

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Lists deposit transactions in the table's existing row order and totals trnhdrRoundAmt for
    ''' receipts that are not void. Unlike the other listings it has no empty-table check, so the
    ''' heading, rules and a 0.00 total are printed even when there are no rows.
    ''' </summary>
    Private Function PrintDtl_DepositList(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef nPntTop As Integer, _
                                  ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean

        Dim nLogoHt As Integer
        Dim nSpacing As Single, nTextWidth As Integer

        Dim nMarginBot As Integer = 0
        Dim nVoidPnt As Integer = 0

        Dim dt As DataTable
        Dim nAmount As Decimal
        Dim sRcpNum, sString As String
        Dim bVoid As Boolean
        Dim nPrevRcpNum, nCurRcpNum As Integer

        Dim nMarginStep As Integer = 0
        Dim nMarginBot_MT As Integer = 0
        Dim nPntTop_MT As Integer = 0

        'Grid Contents
        Dim nRow As Integer
        Dim nCol As Integer
        nPrevRcpNum = 0

        Dim sizeFL As SizeF
        Dim sText As String
        sText = "Deposit Listing"

        sizeFL = e.Graphics.MeasureString(sText, fontM)
        ' The heading is drawn before the table is read, so it appears whatever the table holds.
        DrawCentre(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop += sizeFL.Height + 2

        If DoPage(nPntTop, _bDraw, e) Then Return False

        ' No sort is applied here; rows are visited in the stored order of DepositTransaction.
        dt = _dsPnt.Tables("DepositTransaction")

        sText = "void"
        sizeFL = e.Graphics.MeasureString(sText, fontS)
        nVoidPnt = sizeFL.Width

        Dim sz As SizeF
        Dim bCancel As Boolean

        bCancel = False

        nAmount = 0
        sRcpNum = ""

        For nRow = 0 To dt.Rows.Count - 1
            ' The same consecutive-RcpNum rule as the other listings decides which rows print.
            If sRcpNum <> dt.Rows(nRow).Item("RcpNum") Then
                sRcpNum = dt.Rows(nRow).Item("RcpNum")

                sText = CDate(dt.Rows(nRow).Item("trnhdrCreateDate")).ToString(gszDateTimeShortSimpleFormat)
                sizeFL = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Return False

                nTextWidth = sizeFL.Width

                If dt.Rows(nRow).Item("void") = "" Then
                    bCancel = False
                    sText = dt.Rows(nRow).Item("RcpNum")
                Else
                    bCancel = True
                    sText = dt.Rows(nRow).Item("RcpNum") & "   " & dt.Rows(nRow).Item("void")
                End If

                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left + nTextWidth + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Return False

                ' This listing prints and sums the header-level trnhdrRoundAmt rather than a line
                ' amount.
                sText = CDec(dt.Rows(nRow).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Right - sz.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Return False


                ' Voided deposits are shown with their void text but are not added to the total.
                If Not bCancel Then
                    nAmount += CDec(dt.Rows(nRow).Item("trnhdrRoundAmt"))
                End If

                nPntTop += sz.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Return False
            End If
        Next


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "Total Deposit:"
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM cl", True) Then Return False

        sText = nAmount.ToString("#,##0.00;-#,##0.00")
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Right - sizeFL.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM c33", True) Then Return False

        nPntTop += sizeFL.Height + 2
        ' The cursor advance after the total follows the same rounding as the rows.
        If DoPage(nPntTop, _bDraw, e) Then Return False

        '----------------------------------------------------------------------------
        '2nd part
        Dim nPntTop_sl As Integer = nPntTop

        DrawLine(fontS, e.MarginBounds.Left, nPntTop_sl, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        nPntTop = nPntTop + 4
        If DoPage(nPntTop, _bDraw, e) Then Return False

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Lists knock-off documents sorted by trnknkoffDocDate, one line per document number, showing
    ''' its create date and trnknkoffTotalAmt. There is no void column here, so every printed line
    ''' is added to the total.
    ''' </summary>
    Private Function PrintDtl_KnockOffList(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef nPntTop As Integer, _
                               ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean

        Dim nLogoHt As Integer
        Dim nSpacing As Single, nTextWidth As Integer

        Dim nMarginBot As Integer = 0
        Dim nVoidPnt As Integer = 0

        Dim dt As DataTable
        Dim nAmount As Decimal
        Dim sRcpNum, sString As String
        Dim bVoid As Boolean
        Dim nPrevRcpNum, nCurRcpNum As Integer

        Dim nMarginStep As Integer = 0
        Dim nMarginBot_MT As Integer = 0
        Dim nPntTop_MT As Integer = 0

        'Grid Contents
        Dim nRow As Integer
        Dim nCol As Integer
        nPrevRcpNum = 0

        dt = _dsPnt.Tables("VTrnKnkOff")
        ' Sorting uses the document date while the printed date is the create date, so printed
        ' dates need not appear in ascending order.
        dt.DefaultView.Sort = "trnknkoffDocDate"

        dt = dt.DefaultView.ToTable

        ' An empty knock-off table prints nothing and reports success.
        If dt.Rows.Count = 0 Then Return True


        Dim sizeFL As SizeF
        Dim sText As String
        sText = "Knock Off Listing"

        sizeFL = e.Graphics.MeasureString(sText, fontM)
        DrawCentre(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop += sizeFL.Height + 2

        If DoPage(nPntTop, _bDraw, e) Then Return False


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        Dim sz As SizeF

        nAmount = 0
        sRcpNum = ""

        For nRow = 0 To dt.Rows.Count - 1
            ' Grouping is by trnknkoffDocNo: only the first of consecutive rows with one document
            ' number is printed and counted.
            If sRcpNum <> dt.Rows(nRow).Item("trnknkoffDocNo") Then
                sRcpNum = dt.Rows(nRow).Item("trnknkoffDocNo")

                sText = CDate(dt.Rows(nRow).Item("trnknkoffCreateDate")).ToString(gszDateTimeShortSimpleFormat)
                sizeFL = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Return False

                nTextWidth = sizeFL.Width

                ' The document number is printed alone, with no void suffix.
                sText = dt.Rows(nRow).Item("trnknkoffDocNo")

                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Left + nTextWidth + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Return False

                sText = CDec(dt.Rows(nRow).Item("trnknkoffTotalAmt")).ToString("#,##0.00;-#,##0.00")
                sz = e.Graphics.MeasureString(sText, fontS)
                If DrawOut(sText, fontS, e.MarginBounds.Right - sz.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Return False


                ' Every printed document adds to the total, e.g. documents of 20.00 and -5.00 give
                ' 15.00.
                nAmount += CDec(dt.Rows(nRow).Item("trnknkoffTotalAmt"))

                nPntTop += sz.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Return False
            End If
        Next


        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        '-------------------------------------------------------------------------------------------------  
        sText = "Total Knock Off:"
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        If DrawOut(sText, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM cl", True) Then Return False

        sText = nAmount.ToString("#,##0.00;-#,##0.00")
        sizeFL = e.Graphics.MeasureString(sText, fontM)
        ' The total is right-aligned with the same 5-unit inset as the row amounts.
        If DrawOut(sText, fontM, e.MarginBounds.Right - sizeFL.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM c33", True) Then Return False

        nPntTop += sizeFL.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Return False

        '----------------------------------------------------------------------------
        '2nd part
        Dim nPntTop_sl As Integer = nPntTop

        ' Two rules 4 units apart close the section, matching the other listings.
        DrawLine(fontS, e.MarginBounds.Left, nPntTop_sl, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        nPntTop = nPntTop + 4
        If DoPage(nPntTop, _bDraw, e) Then Return False

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Return False

        ' Reaching the end means every line of the section was drawn, so True is returned.
        Return True

    End Function

End Class
