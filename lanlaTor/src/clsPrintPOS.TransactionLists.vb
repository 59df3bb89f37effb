' Renders three point-of-sale reports onto a PrintPageEventArgs page with GDI+: a sales item list,
' a transaction listing and a generic table dump. All three read the class's shared report state:
' _dtCompInfo for the company name, _dtPnt or _dsPnt for the data, and _szFontRptName and
' _szPrintTitle. That state must be loaded before printing starts. Layout keeps a running vertical
' position that grows by each measured text height plus a small gap, and right-aligned values are
' placed by subtracting the measured width from a right edge. The two Sub handlers draw everything
' on one page and end with HasMorePages False, while PrintDtl_TransactionList draws at the
' caller's position with the caller's fonts and consults DoPage after each line, leaving early
' when it returns True.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Prints _dtPnt as a sales item list: company name, a bold title, the report title and a
    ''' dashed rule. Then, for each row, it prints the quantity at the left margin, the item 20
    ''' units in, the amount right-aligned and an optional description line. It ends with a total of
    ''' the Amount column. No row checks the bottom margin, so all rows are drawn on this one page.
    ''' </summary>
    Private Sub PrintDoc_TrnHdrSalesItem(e As System.Drawing.Printing.PrintPageEventArgs)
        Dim dAmt As Decimal
        Dim font As System.Drawing.Font
        Dim fontB As System.Drawing.Font
        Dim fontL As System.Drawing.Font
        Dim i As Integer
        Dim nPrntLeft As Integer
        Dim nPrntTop As Integer
        Dim estimateSizeText As SizeF

        nPrntTop = e.MarginBounds.Top
        nPrntLeft = e.MarginBounds.Left
        ' A negative margin height means the paper is smaller than its margins, so the job is
        ' cancelled before any drawing and the fonts below are never created.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If


        font = New System.Drawing.Font(_szFontRptName, 7, FontStyle.Regular)
        fontL = New System.Drawing.Font(_szFontRptName, 11, FontStyle.Regular)
        fontB = New System.Drawing.Font(_szFontRptName, 13, FontStyle.Bold)

        i = 0
        nPrntTop = e.MarginBounds.Top

        '========================================
        '   Start Print Title
        '========================================
        Dim cmpNameReg As String


        ' Row 0 of _dtCompInfo must exist; an empty company table throws here.
        cmpNameReg = _dtCompInfo.Rows(0)("cmpName")
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontL)
        DrawCentre(cmpNameReg, fontL, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, e, "")
        ' Each block advances the running top by its measured height plus a gap: 10 after the two
        ' headings and 2 between body lines.
        nPrntTop += estimateSizeText.Height + 10

        cmpNameReg = "Sales Item List"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontB)
        ' X is the left margin plus half of (margin width minus text width). For example, Left = 50,
        ' Width = 700 and a text width of 200 give x = 300.
        e.Graphics.DrawString(cmpNameReg, fontB, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - estimateSizeText.Width) / 2, nPrntTop)
        nPrntTop += estimateSizeText.Height + 10

        cmpNameReg = _szPrintTitle
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontL)
        e.Graphics.DrawString(cmpNameReg, fontL, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - estimateSizeText.Width) / 2, nPrntTop)
        nPrntTop += estimateSizeText.Height + 2

        'Draw Line
        cmpNameReg = "-"
        ' The first pass already makes two dashes, so the drawn rule is never shorter than two
        ' dashes even on a very narrow margin.
        Do
            cmpNameReg = cmpNameReg & "-"
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
            ' The rule keeps growing one dash at a time until its measured width reaches the
            ' width between the margins.
            If e.MarginBounds.Width <= estimateSizeText.Width Then
                Exit Do
            End If
        Loop
        e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Left, nPrntTop)
        dAmt = 0
        nPrntTop += estimateSizeText.Height + 2

        For i = 0 To _dtPnt.Rows.Count - 1
            ' Quantity keeps up to four optional decimals, so 3 prints as "3" and 1.25 as "1.25".
            cmpNameReg = CDec(_dtPnt.Rows(i).Item("Qty")).ToString("##0.####")
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
            e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Left _
                                  , nPrntTop)

            cmpNameReg = _dtPnt.Rows(i).Item("Item")
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
            e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Left + 20 _
                                  , nPrntTop)

            ' Amounts use thousands separators and two decimals; for example, 1234.5 prints as
            ' "1,234.50" and -12 as "-12.00".
            cmpNameReg = CDec(_dtPnt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
            e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Right - estimateSizeText.Width _
                                  , nPrntTop)

            ' Only a description that is neither empty nor a single dash gets its own line. The
            ' top moves down once here and again at the end of the row, so a row with a
            ' description takes two lines.
            If _dtPnt.Rows(i).Item("Description") <> "" AndAlso _dtPnt.Rows(i).Item("Description") <> "-" Then
                nPrntTop += estimateSizeText.Height + 2
                cmpNameReg = _dtPnt.Rows(i).Item("Description")
                estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
                e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Left + 20 _
                                          , nPrntTop)
            End If

            ' The total adds the Amount of every row in the loop and is printed after it.
            dAmt += _dtPnt.Rows(i).Item("Amount")
            nPrntTop += estimateSizeText.Height + 2
        Next

        ' A short dashed rule is right-aligned under the amount column to separate the items from
        ' the total.
        cmpNameReg = "----------------------"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
        e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Right - estimateSizeText.Width _
                              , nPrntTop)

        nPrntTop += estimateSizeText.Height + 2

        cmpNameReg = "      Total:"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
        e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Left _
                              , nPrntTop)

        ' Uses the same format as the row amounts so the total lines up at the right margin with
        ' them.
        cmpNameReg = dAmt.ToString("#,##0.00;-#,##0.00")
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, font)
        e.Graphics.DrawString(cmpNameReg, font, Brushes.Black, e.MarginBounds.Right - estimateSizeText.Width _
                              , nPrntTop)

        ' Three line breaks followed by a dot, drawn from the total's top, put ink a few lines
        ' below the last printed line.
        cmpNameReg = " " & vbCrLf & vbCrLf & vbCrLf & "."
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontL)
        e.Graphics.DrawString(cmpNameReg, fontL, Brushes.Black, e.MarginBounds.Left _
                              , nPrntTop)

        'Cleanup
        font.Dispose()
        fontL.Dispose()
        fontB.Dispose()

        ' Assigning 0 converts to False, so the print job ends after this page.
        e.HasMorePages = 0

    End Sub

    ''' <summary>
    ''' Draws the transaction listing starting at nPntTop, which it advances in place so the caller
    ''' sees the final position. It returns True only after the closing double rule; every early
    ''' exit taken when DoPage or DrawOut returns True leaves the function with the False set below.
    ''' </summary>
    Private Function PrintDtl_TransactionList(e As System.Drawing.Printing.PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean
        Dim nMaxLen As Integer
        Dim AmtTot As Decimal, dtTran As DataTable, i As Integer, TopFirst As Integer, n As Integer, nPrtW As Integer
        PrintDtl_TransactionList = False

        nPrtW = 0
        i = 0

        Dim cmpNameReg As String = "Transaction Listing"
        Dim estimateSizeText As SizeF = e.Graphics.MeasureString(cmpNameReg, fontM)
        DrawCentre(cmpNameReg, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop += estimateSizeText.Height + 2

        If DoPage(nPntTop, _bDraw, e) = True Then
            Exit Function
        End If
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        ' Rows of the "Tranaction" table feed the cash sales section; the invoice and credit note
        ' rows are picked out of this same table later.
        dtTran = _dsPnt.Tables("Tranaction")

        Dim bPayCode As Boolean
        Dim AmtTmp As Decimal
        Dim RcpNumTr As String

        cmpNameReg = "void"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
        nMaxLen = estimateSizeText.Width

        bPayCode = False
        AmtTot = 0

        RcpNumTr = ""

        cmpNameReg = "Cash Sales"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
        DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
        nPntTop += estimateSizeText.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        Dim r As DataRow

        For n = 0 To dtTran.Rows.Count - 1
            r = dtTran.Rows(n)

            ' Invoice and credit note rows are left for the invoice section, so the two sections
            ' take disjoint sets of rows.
            Select Case r.Item("trnhdrType")
                Case mdConst.enumTrnHdrLineType.HdrLineInvoice
                    Continue For
                Case mdConst.enumTrnHdrLineType.HdrLineCreditNote
                    Continue For
            End Select

            ' Only the previous receipt number is remembered, so adjacent rows of one receipt
            ' print once. For example, receipts R1, R1, R2, R1 print three lines: R1, R2, R1.
            If RcpNumTr = r("RcpNum") Then Continue For

            RcpNumTr = r("RcpNum")
            cmpNameReg = CDate(r("trnhdrCreateDate")).ToString(mdConst.gszDateTimeShortSimpleFormat)
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
            If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Exit Function

            ' The date's width sets the receipt column: a date 60 units wide puts the receipt
            ' number at Left + 68.
            TopFirst = estimateSizeText.Width

            ' A non-empty void text is appended after the receipt number and flags the row, so its
            ' amount is left out of the section total.
            If r("void") = "" Then
                bPayCode = False
                cmpNameReg = r("RcpNum")

            Else
                bPayCode = True
                cmpNameReg = r("RcpNum") & "   " & r("void")
            End If
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
            If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left + TopFirst + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Exit Function

            AmtTmp = r.Item("trnhdrRoundAmt")
            cmpNameReg = AmtTmp.ToString("#,##0.00;-#,##0.00")
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)

            ' Right-aligned 5 units inside the right margin, the same offset used for the section
            ' totals.
            If DrawOut(cmpNameReg, fontS, e.MarginBounds.Right - estimateSizeText.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Exit Function

            ' Voided rows still print their amount but do not add to AmtTot.
            If bPayCode Then
            Else
                AmtTot += CDec(r.Item("trnhdrRoundAmt"))
            End If

            nPntTop += estimateSizeText.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
        Next n

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        cmpNameReg = "Total Cash Sales:"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
        If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS cl", True) Then Exit Function

        cmpNameReg = AmtTot.ToString("#,##0.00;-#,##0.00")
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)

        If DrawOut(cmpNameReg, fontS, e.MarginBounds.Right - estimateSizeText.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Exit Function

        nPntTop += estimateSizeText.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        'Invoice
        Dim rowsPay() As DataRow
        ' Builds an IN filter from the two enum values, selecting exactly the row types the cash
        ' loop skipped.
        rowsPay = dtTran.Select("trnhdrType IN (" & mdConst.enumTrnHdrLineType.HdrLineInvoice & "," & mdConst.enumTrnHdrLineType.HdrLineCreditNote & ")")

        ' The invoice section, with its heading and total, is drawn only when such rows exist.
        If rowsPay.Length > 0 Then
            ' Both values are reset so the invoice total starts at zero, and so the first invoice
            ' is not dropped when its receipt number equals the last cash row's.
            AmtTot = 0
            RcpNumTr = ""


            cmpNameReg = "Invoice"
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
            DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
            nPntTop += estimateSizeText.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            ' Uses the same per-row layout, adjacent-duplicate skip and void rule as the cash
            ' loop.
            For n = 0 To rowsPay.Length - 1
                If RcpNumTr = rowsPay(n)("RcpNum") Then Continue For
                RcpNumTr = rowsPay(n)("RcpNum")

                cmpNameReg = CDate(rowsPay(n)("trnhdrCreateDate")).ToString(mdConst.gszDateTimeShortSimpleFormat)
                estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
                If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True) Then Exit Function

                TopFirst = estimateSizeText.Width

                If rowsPay(n)("void") = "" Then
                    bPayCode = False
                    cmpNameReg = rowsPay(n)("RcpNum")

                Else
                    bPayCode = True
                    cmpNameReg = rowsPay(n)("RcpNum") & "   " & rowsPay(n)("void")
                End If
                estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
                If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left + TopFirst + 8, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True) Then Exit Function

                AmtTmp = rowsPay(n).Item("trnhdrRoundAmt")
                cmpNameReg = AmtTmp.ToString("#,##0.00;-#,##0.00")
                estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)

                If DrawOut(cmpNameReg, fontS, e.MarginBounds.Right - estimateSizeText.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Exit Function

                If bPayCode Then
                Else
                    AmtTot += CDec(rowsPay(n).Item("trnhdrRoundAmt"))
                End If

                nPntTop += estimateSizeText.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

            'tot print
            cmpNameReg = "Total Invoice:"
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
            If DrawOut(cmpNameReg, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS cl", True) Then Exit Function

            cmpNameReg = AmtTot.ToString("#,##0.00;-#,##0.00")
            estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontS)
            If DrawOut(cmpNameReg, fontS, e.MarginBounds.Right - estimateSizeText.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True) Then Exit Function

            nPntTop += estimateSizeText.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        End If


        ' The grand total is read from the first row of "TrnHdrSumAmount" rather than added up
        ' from the section totals above; that table needs at least one row.
        dtTran = _dsPnt.Tables("TrnHdrSumAmount")
        cmpNameReg = "Total Sales:"
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontM)
        If DrawOut(cmpNameReg, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM cl", True) Then Exit Function

        AmtTmp = dtTran.Rows(0).Item("TotaltrnhdrRoundAmt")
        cmpNameReg = AmtTmp.ToString("#,##0.00;-#,##0.00")
        estimateSizeText = e.Graphics.MeasureString(cmpNameReg, fontM)
        If DrawOut(cmpNameReg, fontM, e.MarginBounds.Right - estimateSizeText.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM c33", True) Then Exit Function

        nPntTop += estimateSizeText.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Exit Function


        'bottom line
        TopFirst = nPntTop
        ' Two rules 4 units apart close the report, with DoPage consulted after each step.
        DrawLine(fontS, e.MarginBounds.Left, TopFirst, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        nPntTop += 4
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        ' Reaching here means the whole listing was drawn.
        Return True
    End Function


    ''' <summary>
    ''' Prints the rows handed to TrnWorkerPrint on one page like the sales item list: company
    ''' name and title, a header of column names, then one line per row with the first column at
    ''' the left and the others right-aligned in equal columns. Numbers print as amounts and
    ''' dates in the short date-time format.
    ''' </summary>
    Private Sub PrintDoc_TrnWorker(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nPrntTop As Integer = e.MarginBounds.Top
        Dim nColWidth As Integer
        Dim nCol As Integer
        Dim szText As String
        Dim estimateSizeText As SizeF
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If

        Dim font As New System.Drawing.Font(_szFontRptName, 7, FontStyle.Regular)
        Dim fontL As New System.Drawing.Font(_szFontRptName, 11, FontStyle.Regular)
        ' Sets the shared _bDraw flag, the same field PrintDtl_TransactionList hands to DoPage.
        _bDraw = True
        DrawCentre(_dtCompInfo.Rows(0)("cmpName"), fontL, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, e, "")
        ' Measuring "A" gives a single-line height that does not depend on the printed text.
        nPrntTop += e.Graphics.MeasureString("A", fontL).Height + 10
        DrawCentre(_szPrintTitle, fontL, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, e, "")
        nPrntTop += e.Graphics.MeasureString("A", fontL).Height + 2
        DrawLine(font, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, False)

        ' Columns share the margin width equally, and Math.Max keeps a table without columns from
        ' dividing by zero. With a 700-wide margin and 4 columns, each column is 175 wide.
        nColWidth = (e.MarginBounds.Right - e.MarginBounds.Left) / Math.Max(_dtPnt.Columns.Count, 1)
        ' Row -1 is the header of column names.
        For nRow As Integer = -1 To _dtPnt.Rows.Count - 1
            For nCol = 0 To _dtPnt.Columns.Count - 1
                If nRow < 0 Then
                    szText = _dtPnt.Columns(nCol).ColumnName
                ElseIf IsDBNull(_dtPnt.Rows(nRow)(nCol)) Then
                    szText = ""
                ElseIf TypeOf _dtPnt.Rows(nRow)(nCol) Is Date Then
                    szText = CDate(_dtPnt.Rows(nRow)(nCol)).ToString(gszDateTimeShortFormat)
                ElseIf IsNumeric(_dtPnt.Rows(nRow)(nCol)) AndAlso Not TypeOf _dtPnt.Rows(nRow)(nCol) Is String Then
                    szText = CDec(_dtPnt.Rows(nRow)(nCol)).ToString("#,##0.00;-#,##0.00")
                Else
                    szText = _dtPnt.Rows(nRow)(nCol).ToString
                End If
                estimateSizeText = e.Graphics.MeasureString(szText, font)
                If nCol = 0 Then
                    e.Graphics.DrawString(szText, font, Brushes.Black, e.MarginBounds.Left, nPrntTop)
                Else
                    ' Column nCol ends at Left + nColWidth × (nCol + 1). With 175-wide columns,
                    ' column 1 is right-aligned at Left + 350 and the last column near the right
                    ' margin.
                    e.Graphics.DrawString(szText, font, Brushes.Black, e.MarginBounds.Left + nColWidth * (nCol + 1) - estimateSizeText.Width, nPrntTop)
                End If
            Next
            nPrntTop += e.Graphics.MeasureString("A", font).Height + 2
            ' Only the header row gets a rule under it; the rule after the loop closes the table.
            If nRow < 0 Then DrawLine(font, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, False)
        Next
        DrawLine(font, e.MarginBounds.Left, nPrntTop, e.MarginBounds.Right, e.Graphics, False)

        font.Dispose()
        fontL.Dispose()
        ' All rows go on this page, since no row checks the bottom margin.
        e.HasMorePages = False
    End Sub


End Class
