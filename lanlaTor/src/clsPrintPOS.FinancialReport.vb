' Builds one printed page of a financial summary report from result tables already held in _dsPnt,
' plus service and government labels read from TCommon. The report runs top to bottom through a
' fixed order of sections: header, sales totals, cashier and creator lists, media, service and
' government fees, discounts, statistics and log counts. Every line is measured and its height
' added to drawHeight, but text is drawn only while _bDraw is True, so the full layout height is
' known either way. After most lines DoPage is consulted, and a True result jumps straight to
' PAGE_BREAK, which records the height reached and disposes the fonts. Labels sit at the left
' margin, quantities are right-aligned 60 units inside the right margin, and amounts are
' right-aligned on it.
Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Handles one page event: e supplies the margins and the Graphics to measure and draw with,
    ''' and receives Cancel when the paper height is negative. The routine reads the shared fields
    ''' _dsPnt, _dtCompInfo, _szPrintTitle, _szFontRptName and gModuleType, and writes _bDraw,
    ''' _nPrevTop and _nDocPageHeight. It has two normal exits: falling through to the end of the
    ''' report, or jumping to PAGE_BREAK from any DoPage or DoIfPaperTooLong check that returns
    ''' True.
    ''' </summary>
    Private Sub PrintDoc_RptFinancial(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim fubody As Font ' font of general text
        Dim fuHead As Font ' font of heading text

        ' Current y position in page units. It is an Integer, while measured heights are Single,
        ' so each step rounds to the nearest whole unit: at 100 with a line height of 12.6 and a
        ' gap of 5, the sum 117.6 is stored as 118.
        Dim drawHeight As Integer

        ' Horizontal offset of the Qty column from the right margin. A quantity's right edge is
        ' placed this far left of the point where amounts end, which keeps the two numeric columns
        ' apart.
        Dim moneypositions As Integer

        'Variables
        Dim rectPrintingArea As Rectangle = e.MarginBounds
        Dim nTopMargin As Integer = rectPrintingArea.Top
        Dim nLeftMargin As Integer = rectPrintingArea.Left
        Dim i As Integer
        ' Nothing assigned to a Decimal or Integer yields 0, so both running totals start at zero.
        ' They are shared by several sections and reset at chosen points further down.
        Dim fTotalAmt As Decimal = Nothing
        Dim nQty As Integer = Nothing
        ' Scratch text for every label and value. Each one is measured and then, when drawing is
        ' on, drawn before the next assignment overwrites it.
        Dim vName As String
        Dim szSQL As String
        Dim dsData As DataSet
        Dim dtRpt As DataTable
        ' Holds the size of whatever text was measured last. Several gap steps below add
        ' sizeName.Height without measuring anything new, so the gap they make is as tall as the
        ' previous line.
        Dim sizeName As New SizeF

        ' Section labels for the service and government fee blocks. They are filled from TCommon
        ' below, with a fixed fallback text.
        Dim VTotalSvc As String = ""
        Dim VTotalGov As String = ""


        'default
        moneypositions = 30

        ' The routine starts each page by reporting no further pages and never sets this to True
        ' itself. e is passed on to DoPage and DoIfPaperTooLong.
        e.HasMorePages = False
        ' The drawing switch starts False on every call. It is passed to every DoPage check, and
        ' each DrawString below runs only while it is True.
        _bDraw = False

        ' A negative margin height means the page size and margins don't fit. The print job is
        ' cancelled before any query runs or any font is created, so this exit has nothing to
        ' dispose.
        If rectPrintingArea.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        dsData = New DataSet

        ' Two SELECT statements are sent as one batch, one per TCommon comid. The reads below
        ' expect the service row in Tables(0) and the government row in Tables(1), in statement
        ' order.
        szSQL = " Select comFloat,comString" _
                & "  from TCommon where comid=" & enumCommon.FNBSvcName & "; "
        szSQL = szSQL & " Select comFloat,comString" _
                & "  from TCommon where comid=" & enumCommon.FNBGovName & "; "

        ' This query runs again every time the routine is called, so each page event reads the
        ' current label text from the database.
        Call mdSqlComm.mdSQLFillData(szSQL, dsData)

        ' AndAlso stops at a DBNull value before the comparison with "" is evaluated. A null or
        ' empty comString therefore gives the fixed label "Svc Chg", while any other text is used
        ' as it is. Only the first row of the first result is read.
        VTotalSvc = If(dsData.Tables(0).Rows(0)("comString") IsNot DBNull.Value AndAlso dsData.Tables(0).Rows(0)("comString") <> "", dsData.Tables(0).Rows(0)("comString"), "Svc Chg")
        ' Same rule applied to the second result table. With no custom text the government block
        ' is headed "Gov Tax", and its total line reads "Total Gov Tax".
        VTotalGov = If(dsData.Tables(1).Rows(0)("comString") IsNot DBNull.Value AndAlso dsData.Tables(1).Rows(0)("comString") <> "", dsData.Tables(1).Rows(0)("comString"), "Gov Tax")

        ' Body text is 8 point regular and headings are 10 point bold, both in the report font.
        ' Both fonts are disposed after PAGE_BREAK, which is reached on both the break path and
        ' the end-of-report path.
        fubody = New Font(_szFontRptName, 8, FontStyle.Regular)
        fuHead = New Font(_szFontRptName, 10, FontStyle.Bold)

        ' Every Qty column below is placed using 60. The 30 assigned earlier is replaced before
        ' any text is measured.
        moneypositions = 60
        i = 0
        ' Layout starts at the top margin on every call. Its progress across pages is left to
        ' DoPage, which receives drawHeight and _bDraw after each line.
        drawHeight = rectPrintingArea.Top
        ' The first page check comes before anything is measured. A True result skips the whole
        ' report and goes straight to PAGE_BREAK.
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' The paper-length check runs once here at the start and once more after the end marker.
        ' Either call can send control to PAGE_BREAK.
        If DoIfPaperTooLong(e, drawHeight) Then
            GoTo PAGE_BREAK
        End If

        ' The company name comes from the first row of _dtCompInfo. CStr will not accept a DBNull
        ' value here, unlike the branch name below, which is checked first.
        vName = CStr(_dtCompInfo.Rows(0).Item("cmpName"))
        ' The company name is centred between the margins, at (Left + Right - width) / 2. With
        ' Left at 10, Right at 290 and a width of 100, it starts at x 100.
        sizeName = e.Graphics.MeasureString(vName, fuHead)

        ' Measurement happens whether or not drawing is on, so drawHeight advances by the same
        ' amount in both modes.
        If _bDraw Then
            e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                       (rectPrintingArea.Left + rectPrintingArea.Right - sizeName.Width) / 2, _
                                      drawHeight)
        End If
        ' Company and branch lines get a 5-unit gap. Later lines use 1, which sets the two header
        ' lines apart from the body.
        drawHeight = drawHeight + sizeName.Height + 5

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' The branch name line is optional. A DBNull or empty cmpBchName skips it, together with
        ' its height and its page check.
        If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot DBNull.Value AndAlso _
                      _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
            vName = CStr(_dtCompInfo.Rows(0).Item("cmpBchName"))
            sizeName = e.Graphics.MeasureString(vName, fuHead)

            If _bDraw Then
                e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                           (rectPrintingArea.Left + rectPrintingArea.Right - sizeName.Width) / 2, _
                                          drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 5

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        ' The report title comes from the shared field _szPrintTitle, so the same layout can print
        ' under whatever title the caller sets.
        vName = _szPrintTitle
        sizeName = e.Graphics.MeasureString(vName, fuHead)

        If _bDraw Then
            ' The title and all section headings use the same (Left + Right - width) / 2. With Left
            ' at 10, Right at 290 and a width of 100, this gives x 100, level with
            ' the company name.
            e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                  (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                                  drawHeight)
        End If
        ' Headings from here on are followed by a 1-unit gap instead of 5.
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' drawHeight is not advanced after DrawLine, so the next text starts at the same y as the
        ' rule. DrawLine is also called without the _bDraw check that guards text.
        DrawLine(fubody, e.MarginBounds.Left, drawHeight, _
                                    e.MarginBounds.Right, e.Graphics)


        'total sales
        vName = "Sales"
        sizeName = e.Graphics.MeasureString(vName, fuHead)

        If _bDraw Then
            e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                  (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                                  drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        DrawLine(fubody, e.MarginBounds.Left, drawHeight, _
                                  e.MarginBounds.Right, e.Graphics)

        'add 03 apr 08
        vName = "Qty"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        ' Column headers share one y. "Qty" ends at Right − 60 and "Amount" ends at Right: with
        ' Right at 290 and a "Qty" width of 15, "Qty" starts at x 215 and ends at x 230.
        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = "Amount"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                                  drawHeight)
        End If
        ' The row advances only after its last column is drawn, using the height of "Amount".
        ' Every three-column row below follows the same pattern: label, then quantity, then
        ' amount, then one advance.
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If


        'total salses
        dtRpt = _dsPnt.Tables("TotalSalesByTranaction")
        ' Only the first row of TotalSalesByTranaction is read, and it is read without a row count
        ' check. This is the one sales total printed before the optional deposit, property and
        ' round rows.
        vName = "Total Transaction"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Left, _
                                  drawHeight)
        End If

        ' "##0.####" prints up to four decimals with no grouping and drops trailing zeros: 3
        ' prints as "3", 2.5 as "2.5" and 0 as "0".
        vName = CDec(dtRpt.Rows(0).Item("Qty")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        ' The money format always shows two decimals with thousands grouping. 1234.5 prints as
        ' "1,234.50" and −20 as "-20.00". It has no zero section, so 0 uses the first pattern and
        ' prints "0.00".
        vName = CDec(dtRpt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                                  drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' gModuleType is tested as bit flags. The deposit total appears when either deposit flag
        ' is set, and the same test gates the Deposit Create By block further down.
        If (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse _
           (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            dtRpt = _dsPnt.Tables("TotalDepositSales")
            ' Unlike the transaction total, the deposit row is guarded by a row count check. An
            ' empty table prints nothing and adds no height.
            If dtRpt.Rows.Count > 0 Then
                vName = "Total Deposit"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Left, _
                                          drawHeight)
                End If

                vName = CDec(dtRpt.Rows(0).Item("Qty")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                vName = CDec(dtRpt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width, _
                                          drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If
            End If
        End If


        ' Printed only when TotalProperty has rows. Only the first row is used, in the same three
        ' columns.
        dtRpt = _dsPnt.Tables("TotalProperty")
        If dtRpt.Rows.Count > 0 Then
            vName = "Total Property"

            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If


        ' Round amounts follow the same single-row rule. When RoundAmount is empty, the sales
        ' block ends with property or deposit.
        dtRpt = _dsPnt.Tables("RoundAmount")
        If dtRpt.Rows.Count > 0 Then
            vName = "Total Round"

            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If


        ' One row per kitchen group comes from TotalSalesByItemGroupByKitchen, and each row gets
        ' its own page check. The rows are printed but not added to any running total.
        dtRpt = _dsPnt.Tables("TotalSalesByItemGroupByKitchen")

        For i = 0 To dtRpt.Rows.Count - 1

            vName = dtRpt.Rows(i).Item("KtnName")

            ' A kitchen with an empty name is labelled "<Non>", so the row still has a visible
            ' label on the left.
            If vName = "" Then
                vName = "<Non>"
            End If

            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        Next

        dtRpt = _dsPnt.Tables("DiscountByItem")
        ' Each DiscountByItem row is labelled "DISCOUNT" when its line type equals
        ' enumTrnDtlLineType.LineDiscount and "EXTRA CHARGES" for any other type. The same table
        ' is listed again in the Discount section. Only there do its rows count toward Total
        ' Discount.
        For i = 0 To dtRpt.Rows.Count - 1

            'disesuaikan dengan laporan fnb discknt.rpt
            If dtRpt.Rows(i).Item("trndtlLineType") = enumTrnDtlLineType.LineDiscount Then
                vName = "DISCOUNT"
            Else
                vName = "EXTRA CHARGES"
            End If

            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        Next

        ' Adds a blank gap as tall as the last measured text. If DiscountByItem was empty, that is
        ' the last line printed before it, such as a kitchen row or a sales total.
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' The cashier block appears only when ChrListGroupByMachine has rows. It has a heading, a
        ' rule and then one line per row, with a machine sub-heading wherever the machine changes.
        dtRpt = _dsPnt.Tables("ChrListGroupByMachine")
        If dtRpt.Rows.Count > 0 Then
            ' Start value for the previous machine name. It differs from any real name except this
            ' exact text, so the first row always prints a machine heading.
            Dim vMachineName As String = "!@#$%"

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Cashier"
            sizeName = e.Graphics.MeasureString(vName, fuHead)

            If _bDraw Then
                e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                      (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            For i = 0 To dtRpt.Rows.Count - 1
                ' A heading is printed each time MachineName differs from the previous row. Rows
                ' of one machine get a single heading only if they arrive next to each other: the
                ' order A, A, B gives two headings, while A, B, A gives three.
                If vMachineName <> dtRpt.Rows(i).Item("MachineName") Then
                    vName = "--- Cashier: " & dtRpt.Rows(i).Item("MachineName") & " ---"
                    sizeName = e.Graphics.MeasureString(vName, fuHead)
                    If _bDraw Then
                        e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                               (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                                               drawHeight)
                    End If
                    drawHeight = drawHeight + sizeName.Height + 1

                    If DoPage(drawHeight, _bDraw, e) Then
                        GoTo PAGE_BREAK
                    End If

                    ' The previous name is updated only after the heading's page check. If that
                    ' check jumps to PAGE_BREAK, the assignment is skipped.
                    vMachineName = dtRpt.Rows(i).Item("MachineName")
                End If

                vName = dtRpt.Rows(i).Item("chrtrnUserName")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Left, _
                                        drawHeight)
                End If
                ' Cashier transaction counts and sales are added to the shared nQty and fTotalAmt.
                ' Both are reset to zero before the Media total, service, government and discount
                ' sums are built.
                nQty += dtRpt.Rows(i).Item("TotalTrans")

                vName = CDec(dtRpt.Rows(i).Item("TotalTrans")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If
                fTotalAmt += CDec(dtRpt.Rows(i).Item("TotalSales"))

                vName = CDec(dtRpt.Rows(i).Item("TotalSales")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If
            Next
        End If

        ' Shown only when TransCreateBy has rows. Each creator gets one line with Totals in the
        ' Qty column and TotalAmt in the Amount column, under its own heading, rule and column
        ' headers.
        dtRpt = _dsPnt.Tables("TransCreateBy")
        If dtRpt.Rows.Count > 0 Then

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Transaction Create By"
            sizeName = e.Graphics.MeasureString(vName, fuHead)

            If _bDraw Then
                e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                      (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Qty"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = "Amount"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            For i = 0 To dtRpt.Rows.Count - 1
                vName = dtRpt.Rows(i).Item("Creator")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Left, _
                                        drawHeight)
                End If
                ' Totals is added straight from the row object into the Integer nQty, with the
                ' same late-bound addition the cashier loop uses.
                nQty += dtRpt.Rows(i).Item("Totals")

                vName = CDec(dtRpt.Rows(i).Item("Totals")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If
                fTotalAmt += CDec(dtRpt.Rows(i).Item("TotalAmt"))

                vName = CDec(dtRpt.Rows(i).Item("TotalAmt")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If
            Next
        End If

        ' Repeats the creator layout for deposits, and only under the same deposit flags as the
        ' Total Deposit line.
        If (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse _
                     (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            dtRpt = _dsPnt.Tables("DepositCreateBy")
            If dtRpt.Rows.Count > 0 Then

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

                vName = "Deposit Create By"
                sizeName = e.Graphics.MeasureString(vName, fuHead)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                          (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

                vName = "Qty"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                vName = "Amount"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width, _
                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                For i = 0 To dtRpt.Rows.Count - 1
                    vName = dtRpt.Rows(i).Item("Creator")
                    sizeName = e.Graphics.MeasureString(vName, fubody)

                    If _bDraw Then
                        e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Left, _
                                            drawHeight)
                    End If
                    nQty += dtRpt.Rows(i).Item("Totals")

                    vName = CDec(dtRpt.Rows(i).Item("Totals")).ToString("##0.####")
                    sizeName = e.Graphics.MeasureString(vName, fubody)

                    If _bDraw Then
                        e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                              e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                              drawHeight)
                    End If
                    fTotalAmt += CDec(dtRpt.Rows(i).Item("TotalAmt"))

                    vName = CDec(dtRpt.Rows(i).Item("TotalAmt")).ToString("#,##0.00;-#,##0.00")
                    sizeName = e.Graphics.MeasureString(vName, fubody)

                    If _bDraw Then
                        e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Right - sizeName.Width, _
                                            drawHeight)
                    End If
                    drawHeight = drawHeight + sizeName.Height + 1

                    If DoPage(drawHeight, _bDraw, e) Then
                        GoTo PAGE_BREAK
                    End If
                Next
            End If
        End If

        ' The Media block lists each payment type from MediaOther with its count and amount, then
        ' a Total Media line made from the sums built in the loop.
        dtRpt = _dsPnt.Tables("MediaOther")
        If dtRpt.Rows.Count > 0 Then

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Media"
            sizeName = e.Graphics.MeasureString(vName, fuHead)

            If _bDraw Then
                e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                      (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            'add 03 apr 08
            fTotalAmt = 0
            ' Both sums restart at zero here, so Total Media covers only the payment rows below
            ' and not the cashier or creator figures added earlier.
            nQty = 0

            vName = "Qty"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = "Amount"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            ' Each payment row adds its Qty and Amount to the sums before its values are drawn. If
            ' a page check stops the loop partway, Total Media is not reached.
            For i = 0 To dtRpt.Rows.Count - 1
                vName = dtRpt.Rows(i).Item("pymtypeName")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Left, _
                                        drawHeight)
                End If
                nQty += dtRpt.Rows(i).Item("Qty")

                vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If
                fTotalAmt += CDec(dtRpt.Rows(i).Item("Amount"))

                vName = CDec(dtRpt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If
            Next

            ' Total Media uses the sums from the loop. For rows of (2, 50.00) and (3, −10.00), it
            ' prints 5 in Qty and "40.00" in Amount.
            vName = "Total Media"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            ' nQty is an Integer, so the four optional decimals in "##0.####" never appear here.
            vName = nQty.ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = fTotalAmt.ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width, _
                                      drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        ' Cash media prints only an amount, from the first row, and leaves the Qty column blank.
        ' This block does not advance drawHeight itself. The advance that follows it runs even
        ' when MediaCash is empty and then leaves a gap sized by the last measured text.
        dtRpt = _dsPnt.Tables("MediaCash")
        If dtRpt.Rows.Count > 0 Then

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Cash Media"
            sizeName = e.Graphics.MeasureString(vName, fuHead)

            If _bDraw Then
                e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                      (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If

            DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

            vName = "Cash"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Left, _
                                        drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
            End If
        End If

        'SERVICE FEE
        drawHeight = drawHeight + sizeName.Height + 1

        ' This check and the rule after it always run, whether or not any cash or service block is
        ' printed.
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If
        DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
        ' The service fee block reads only the first SvcFee row. It is skipped when the table is
        ' empty and also when ServiceFee is 0, so a zero fee prints nothing here.
        dtRpt = _dsPnt.Tables("SvcFee")

        ' The reset happens before the row check, so fTotalAmt is zero here even when the fee
        ' block is skipped.
        fTotalAmt = 0
        If dtRpt.Rows.Count > 0 Then
            If dtRpt.Rows(0).Item("ServiceFee") <> 0 Then

                vName = VTotalSvc
                sizeName = e.Graphics.MeasureString(vName, fuHead)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                          (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
                vName = "Qty"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                vName = "Amount"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width, _
                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                ' The detail line reuses the block heading as its label, with TotalCount under Qty
                ' and ServiceFee under Amount.
                vName = VTotalSvc
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Left, _
                                            drawHeight)
                End If

                vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                ' Only one row is summed, so the total equals the single fee. A ServiceFee of 150
                ' gives both "150.00" on the detail line and "Total Svc Chg 150.00" when the
                ' default label is in use.
                fTotalAmt += dtRpt.Rows(0).Item("ServiceFee")
                vName = CDec(dtRpt.Rows(0).Item("ServiceFee")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                ' The total line has no Qty column. It ends with a rule that is drawn without
                ' advancing drawHeight.
                vName = "Total " & VTotalSvc
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Left, _
                                            drawHeight)
                End If


                vName = fTotalAmt.ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
            End If
        End If

        'GOVERMENT
        dtRpt = _dsPnt.Tables("GovFee")

        ' The government block repeats the service layout with GovFee and VTotalGov. It is skipped
        ' on an empty table or a zero fee, and its total starts from zero.
        fTotalAmt = 0
        If dtRpt.Rows.Count > 0 Then
            If dtRpt.Rows(0).Item("GovFee") <> 0 Then

                vName = VTotalGov
                sizeName = e.Graphics.MeasureString(vName, fuHead)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                          (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
                vName = "Qty"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                vName = "Amount"
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width, _
                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                vName = VTotalGov
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Left, _
                                            drawHeight)
                End If

                vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                          e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                          drawHeight)
                End If

                fTotalAmt += dtRpt.Rows(0).Item("GovFee")
                vName = CDec(dtRpt.Rows(0).Item("GovFee")).ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                vName = "Total " & VTotalGov
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                            e.MarginBounds.Left, _
                                            drawHeight)
                End If


                vName = fTotalAmt.ToString("#,##0.00;-#,##0.00")
                sizeName = e.Graphics.MeasureString(vName, fubody)

                If _bDraw Then
                    e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
                End If
                drawHeight = drawHeight + sizeName.Height + 1

                If DoPage(drawHeight, _bDraw, e) Then
                    GoTo PAGE_BREAK
                End If

                DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
            End If
        End If

        ' The Discount heading and its column headers are printed on every run that reaches this
        ' point, even when all three discount tables are empty. In that case Total Discount reads
        ' 0 and "0.00".
        vName = "Discount"
        sizeName = e.Graphics.MeasureString(vName, fuHead)

        If _bDraw Then
            e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                  (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

        vName = "Qty"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = "Amount"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        dtRpt = _dsPnt.Tables("DiscountByPercent")
        ' Nothing resets the Integer and Decimal sums to 0. Total Discount then covers only the
        ' three discount tables that follow.
        nQty = Nothing
        fTotalAmt = Nothing
        For i = 0 To dtRpt.Rows.Count - 1
            ' FixPercent is negated before it goes into the label. A stored −10 reads "Discount
            ' 10%", and a stored 10 would read "Discount -10%". The amount column shows
            ' DiffAmount, which is also added to the discount sum.
            vName = "Discount " & -CDec(dtRpt.Rows(i).Item("FixPercent")) & "%"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If
            nQty += dtRpt.Rows(i).Item("Qty")

            vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If
            fTotalAmt += CDec(dtRpt.Rows(i).Item("DiffAmount"))

            vName = CDec(dtRpt.Rows(i).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        Next

        dtRpt = _dsPnt.Tables("DiscountByFixAmount")
        For i = 0 To dtRpt.Rows.Count - 1
            ' Fixed-amount discounts show their FixAmount in the label using the money format and
            ' without negation, so 5000 reads "Discount 5,000.00".
            vName = "Discount " & CDec(dtRpt.Rows(i).Item("FixAmount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If
            nQty += dtRpt.Rows(i).Item("Qty")

            vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If
            fTotalAmt += CDec(dtRpt.Rows(i).Item("DiffAmount"))

            vName = CDec(dtRpt.Rows(i).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        Next

        ' This second pass over DiscountByItem uses the same labels as the first, but adds each
        ' row's Qty and Amount to the discount sums.
        dtRpt = _dsPnt.Tables("DiscountByItem")
        For i = 0 To dtRpt.Rows.Count - 1

            'disesuaikan dengan laporan fnb discknt.rpt
            If dtRpt.Rows(i).Item("trndtlLineType") = enumTrnDtlLineType.LineDiscount Then
                vName = "DISCOUNT"
            Else
                vName = "EXTRA CHARGES"
            End If
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If
            nQty += dtRpt.Rows(i).Item("Qty")

            vName = CDec(dtRpt.Rows(i).Item("Qty")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If
            fTotalAmt += CDec(dtRpt.Rows(i).Item("Amount"))

            vName = CDec(dtRpt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        Next

        'add 03 apr 08
        drawHeight = drawHeight + sizeName.Height + 1
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' Total Discount adds up the three tables. A percent row (2, −20), a fixed row (1, −5) and
        ' an item row (3, −15) give 6 in Qty and "-40.00" in Amount.
        vName = "Total Discount"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                    e.MarginBounds.Left, _
                    drawHeight)
        End If

        vName = nQty.ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                    drawHeight)
        End If

        vName = fTotalAmt.ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' Here the rule is followed by an advance, unlike the earlier rules. The gap again uses
        ' the height of the last measured text.
        DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)
        drawHeight = drawHeight + sizeName.Height + 1
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        'Statistic Pax, Item Sales, Transaction 
        dtRpt = _dsPnt.Tables("StatisticPax")
        ' Statistics begins with its own heading and a "Qty / Avg Spent" header. The Pax, Item
        ' Sales and Transaction rows each read only the first row of their table, without a row
        ' count check.
        vName = "Statistics"
        sizeName = e.Graphics.MeasureString(vName, fuHead)

        If _bDraw Then
            e.Graphics.DrawString(vName, fuHead, Brushes.Black, _
                                  (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

        vName = "Qty"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = "Avg Spent"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        vName = "Pax"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Left, _
                                drawHeight)
        End If

        ' PAX goes in the Qty column and the table's AvgSpent in the Avg Spent column. Both come
        ' from StatisticPax.
        vName = CDec(dtRpt.Rows(0).Item("PAX")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("AvgSpent")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Right - sizeName.Width, _
                                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        dtRpt = _dsPnt.Tables("StatisticItem")
        vName = "Item Sales"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Left, _
                                drawHeight)
        End If

        ' Item Sales pairs TotalItemQty with the AvgSpent column of StatisticItem, which is a
        ' different table from the Pax row above.
        vName = CDec(dtRpt.Rows(0).Item("TotalItemQty")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("AvgSpent")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Right - sizeName.Width, _
                                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        dtRpt = _dsPnt.Tables("StatisticTrans")
        vName = "Transaction"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Left, _
                                drawHeight)
        End If

        ' Transaction shows TotalTransaction and AvgTransactionSpent from the first row of
        ' StatisticTrans.
        vName = CDec(dtRpt.Rows(0).Item("TotalTransaction")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        fTotalAmt += dtRpt.Rows(0).Item("AvgTransactionSpent")
        vName = CDec(dtRpt.Rows(0).Item("AvgTransactionSpent")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Right - sizeName.Width, _
                                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        ' A blank gap, then a new "Qty / Amount" header, separates the average rows from the Dine
        ' In, Take Away and All Item rows, which show amounts instead of averages.
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        vName = "Qty"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = "Amount"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Right - sizeName.Width, _
                                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        dtRpt = _dsPnt.Tables("StatisticDineIn")
        vName = "Dine In"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
        End If

        ' Dine In and Take Away each read one row from their own table and print a quantity and
        ' amount pair.
        vName = CDec(dtRpt.Rows(0).Item("DineInQty")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                    e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                    drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("DineInAmt")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                                    drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        dtRpt = _dsPnt.Tables("StatisticTakeAway")
        vName = "Take Away"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("TakeAwayQty")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("TakeAwayAmt")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                e.MarginBounds.Right - sizeName.Width, _
                                drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        'total item
        dtRpt = _dsPnt.Tables("StatisticAllQty")
        vName = "All Item"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                               e.MarginBounds.Left, _
                               drawHeight)
        End If

        ' All Item comes from StatisticAllQty. It is printed as a third row under the same header,
        ' not as a sum of the two rows above.
        vName = CDec(dtRpt.Rows(0).Item("AllQty")).ToString("##0.####")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                  drawHeight)
        End If

        vName = CDec(dtRpt.Rows(0).Item("AllAmt")).ToString("#,##0.00;-#,##0.00")
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  e.MarginBounds.Right - sizeName.Width, _
                                  drawHeight)
        End If
        drawHeight = drawHeight + sizeName.Height + 1

        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        'add 03 apr 08
        drawHeight = drawHeight + sizeName.Height + 1
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If


        'LOG DELETE DAN MODIFY ITEM
        dtRpt = _dsPnt.Tables("LogTotalDeleteItem")
        ' Each log line is printed only when its TotalCount is not 0. Row 0 is read without a row
        ' count check, so each log table is expected to hold at least one row.
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Deleted Item"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalDeleteItem")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        dtRpt = _dsPnt.Tables("LogTotalModifyItem")
        ' Modified items use the same gate and layout, showing TotalModifyItem as the amount.
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Modified Item"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalModifyItem")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        dtRpt = _dsPnt.Tables("LogTotalDeleteTable")
        ' Deleted tables show a count and TotalDeleteTable, and are hidden when the count is 0.
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Deleted Table"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalDeleteTable")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        dtRpt = _dsPnt.Tables("LogTotalVoid")
        ' Voids show a count and TotalVoid, and are hidden when the count is 0.
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Voided"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalVoid")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        dtRpt = _dsPnt.Tables("LogTotalOpenDrawer")
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Open Drawer"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            ' Open drawer events carry no amount, so "---" fills the Amount column to keep the row
            ' shape of the other log lines.
            vName = "---"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        dtRpt = _dsPnt.Tables("LogTotalReprintDepartment")
        ' Reprint Department reads its amount from the column TotalReprintDepartmrnt, and its
        ' count from TotalCount like the other log lines.
        If dtRpt.Rows(0).Item("TotalCount") <> 0 Then

            vName = "Reprint Department"
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Left, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalCount")).ToString("##0.####")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                      e.MarginBounds.Right - sizeName.Width - moneypositions, _
                                      drawHeight)
            End If

            vName = CDec(dtRpt.Rows(0).Item("TotalReprintDepartmrnt")).ToString("#,##0.00;-#,##0.00")
            sizeName = e.Graphics.MeasureString(vName, fubody)

            If _bDraw Then
                e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                        e.MarginBounds.Right - sizeName.Width, _
                                        drawHeight)
            End If
            drawHeight = drawHeight + sizeName.Height + 1

            If DoPage(drawHeight, _bDraw, e) Then
                GoTo PAGE_BREAK
            End If
        End If

        ' One blank gap before the closing rule, sized by whichever log or statistics line was
        ' measured last.
        drawHeight = drawHeight + sizeName.Height + 1
        If DoPage(drawHeight, _bDraw, e) Then
            GoTo PAGE_BREAK
        End If

        'end of report
        DrawLine(fubody, e.MarginBounds.Left, drawHeight, e.MarginBounds.Right, e.Graphics)

        ' The end marker is centred the same way as the headings. drawHeight is not advanced past
        ' it, so the recorded height starts from the marker's top.
        vName = "--End--"
        sizeName = e.Graphics.MeasureString(vName, fubody)

        If _bDraw Then
            e.Graphics.DrawString(vName, fubody, Brushes.Black, _
                                  (e.MarginBounds.Left + e.MarginBounds.Right - sizeName.Width) / 2, _
                    drawHeight)
        End If

        ' The second paper-length check sees drawHeight at the top of "--End--".
        If DoIfPaperTooLong(e, drawHeight) Then
            GoTo PAGE_BREAK
        End If

        ' _nPrevTop is cleared only when the whole report is laid out. Every jump to PAGE_BREAK
        ' skips this line and leaves the field unchanged.
        _nPrevTop = 0

' Both exits meet here. _nDocPageHeight becomes the last drawHeight plus 30: a jump at drawHeight
' 412 records 442, and a complete report records the top of the end marker plus 30.
PAGE_BREAK:

        _nDocPageHeight = drawHeight + 30

        'Cleanup
        fubody.Dispose()
        ' The two fonts created earlier are disposed on both paths through PAGE_BREAK.
        fuHead.Dispose()
    End Sub


End Class
