' Lays out two receipt-style printouts for a PrintDocument page handler: a captain order list
' grouped by the Captain column with a subtotal per group, and a log report with summary counts
' followed by individual log entries. Both methods move a vertical cursor nY down from the top
' margin. They measure each string with MeasureString, advance by its height plus a small gap, and
' call DoPage with nY and _bDraw after each advance; a True result jumps to EndPrint, which
' disposes the two fonts. Every direct DrawString is guarded by the shared _bDraw flag, which each
' method resets to False at entry, so the same walk can run without drawing. Company name and
' branch come from row 0 of _dtCompInfo and the details from named tables in _dsPnt.
Imports System.Drawing.Printing


Imports System.Resources

Partial Public Class clsPrintPOS


    ''' <summary>
    ''' Prints the company header and title, then each captain's items with quantity and amount and
    ''' a subtotal per captain. When _lstUserName is non-empty, only the captains it contains are
    ''' printed; when it is empty, all are printed. Rows must arrive ordered by Captain, because a
    ''' new header and subtotal start whenever the Captain value differs from the previous printed
    ''' row; rows A, B, A would print A twice with separate totals.
    ''' </summary>
    Private Sub PrintDoc_CaptainDesp1List(e As PrintPageEventArgs)
        Dim nLeft As Integer
        Dim nTop As Integer
        Dim nRight As Integer
        Dim nBottom As Integer
        Dim nX As Integer
        Dim nY As Integer
        Dim nPrWd As Integer
        Dim szStr As String
        Dim nStr As Integer
        Dim nNumLen As Integer

        Dim dtDtl As DataTable
        Dim fntRpt As Font
        Dim fntLgo As Font

        Dim szs As SizeF
        Dim nHgt As Integer
        Dim dc As Decimal

        Dim i As Integer

        Dim szUsrName As String

        Dim nDeviderWd As Integer

        Dim nMarginLeft As Integer

        nTop = e.MarginBounds.Top
        nMarginLeft = e.MarginBounds.Left
        nPrWd = 30

        ' HasMorePages starts False for this page, and the method itself never sets it True.
        e.HasMorePages = False

        ' Reset before layout; every DrawString below is skipped while _bDraw is False, and _bDraw
        ' is passed to each DoPage call.
        _bDraw = False

        ' A negative margin height leaves no printable area, so the print job is cancelled. The
        ' fonts have not been created yet, which is why this Exit Sub must stay before the New
        ' Font lines.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True

            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)

            Exit Sub
        End If


        fntRpt = New Font(_szFontRptName, 8, FontStyle.Regular)
        fntLgo = New Font(_szFontRptName, 10, FontStyle.Bold)

        ' Sample-string widths set the column geometry. nNumLen, the width of "00WW0,000.00", is
        ' reserved at the right edge for the Amount column, and nStr, the width of "0000", is
        ' extra room for the Qty text to its left.
        szStr = "0000.00"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        nPrWd = szs.Width

        szStr = "00WW0,000.00"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        nNumLen = szs.Width

        szStr = "0000"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        nStr = szs.Width


        i = 0

        nY = e.MarginBounds.Top

        ' DoPage is consulted after every advance of nY; when it returns True the rest of the
        ' layout is skipped and control goes to EndPrint.
        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        szStr = _dtCompInfo.Rows(0)("cmpName")
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        If _bDraw Then
            ' Centred with x = (Left + Right - width) / 2; for example, margins 10 and 290 with an
            ' 80-wide name give x = 110.
            e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If
        nY = nY + szs.Height + 5

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        ' AndAlso short-circuits, so the comparison with an empty string is made only when the
        ' branch name is not DBNull. A missing or empty branch adds no line and no gap.
        If _dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value _
            AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then

            szStr = _dtCompInfo.Rows(0)("cmpBchName")
            szs = e.Graphics.MeasureString(szStr, fntLgo)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
            End If
            nY = nY + szs.Height + 5

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If

        End If

        If _szPrintTitle <> "" Then
            szStr = _szPrintTitle
            szs = e.Graphics.MeasureString(szStr, fntLgo)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
            End If

        End If
        ' This advance sits outside the If, so with an empty _szPrintTitle the cursor still moves
        ' down by the last measured height, which is that of the company or branch line.
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        szStr = "Captain Order List"
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If


        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        ' dtDtl needs the columns Captain, trndtlDesp1, Qty and Amount. szUsrName holds the
        ' captain of the last printed row and starts empty, so the first printed row opens a
        ' group.
        dtDtl = _dsPnt.Tables("CaptainDesp1List")

        szUsrName = ""

        For i = 0 To dtDtl.Rows.Count - 1

            ' Rows whose captain is missing from a non-empty _lstUserName are skipped before any
            ' grouping check, so they neither open a group nor add to dc.
            If _lstUserName.Count > 0 AndAlso Not _lstUserName.Contains(dtDtl.Rows(i)("Captain")) Then
                Continue For
            End If

            ' On a group change, the previous group is closed with a rule and its total (only if a
            ' group exists), then the new captain's header and column titles are printed and dc is
            ' reset. For example, printed rows A 5.00, A 2.50, B 1.00 give "Total: 7.50" before
            ' B's header and "Total: 1.00" after the loop.
            If szUsrName <> dtDtl.Rows(i)("Captain") Then
                If szUsrName <> "" Then
                    szStr = "-------------"
                    szs = e.Graphics.MeasureString(szStr, fntRpt)
                    If _bDraw Then
                        e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
                    End If
                    nY = nY + szs.Height + 1

                    ' The total is formatted with thousands separators and two decimals, so 1234.5
                    ' gives 1,234.50 and -3 gives -3.00.
                    szStr = "Total: " & dc.ToString("#,##0.00;-#,##0.00")
                    szs = e.Graphics.MeasureString(szStr, fntRpt)
                    If _bDraw Then
                        e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
                    End If
                    nY = nY + szs.Height + 1

                End If

                szUsrName = dtDtl.Rows(i)("Captain")

                DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

                szStr = dtDtl.Rows(i)("Captain")
                szs = e.Graphics.MeasureString(szStr, fntLgo)
                If _bDraw Then
                    e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
                End If
                nY = nY + szs.Height + 1

                If DoPage(nY, _bDraw, e) Then
                    GoTo EndPrint
                End If

                DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

                szStr = "Qty"
                szs = e.Graphics.MeasureString(szStr, fntRpt)
                If _bDraw Then
                    ' The Qty header is right-aligned at Right - nNumLen, the left edge of the
                    ' Amount column, so its right edge lines up with the quantities drawn on each
                    ' row.
                    e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - nNumLen - szs.Width, nY)
                End If

                szStr = "Amount"
                szs = e.Graphics.MeasureString(szStr, fntRpt)
                If _bDraw Then
                    e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
                End If
                nY = nY + szs.Height + 1


                If DoPage(nY, _bDraw, e) Then
                    GoTo EndPrint
                End If


                ' The running total restarts for each captain, after the previous captain's total
                ' has been printed.
                dc = 0

            End If

            szStr = dtDtl.Rows(i)("trndtlDesp1").ToString
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            ' DrawOut receives nY, the Graphics and e, together with a right bound of Right -
            ' nNumLen - nStr that keeps the description left of the Qty and Amount columns.
            DrawOut(szStr, fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right - nNumLen - nStr, e.Graphics, e, "", True)


            ' The quantity shows up to four decimals with no trailing zeros, so 2.5 prints as 2.5
            ' and 3 prints as 3.
            szStr = CDec(dtDtl.Rows(i)("Qty")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - nNumLen - szs.Width, nY)
            End If

            szStr = CDec(dtDtl.Rows(i)("Amount")).ToString("#,##0.00;-#,##0.00")
            ' Each printed row's amount is added to the current captain's total; CDec throws on a
            ' DBNull Amount.
            dc = dc + CDec(dtDtl.Rows(i)("Amount"))
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If

        Next

        ' Closes the last group after the loop. When no row passed the filter, szUsrName is still
        ' empty and no total is printed.
        If szUsrName <> "" Then
            szStr = "-------------"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            szStr = "Total: " & dc.ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1
        End If

        ' A further gap of the last measured height separates the body from the closing rule.
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If


        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        szStr = "--End--"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If


        ' This line is reached only when every line was laid out; an early jump to EndPrint skips
        ' this reset of _nPrevTop.
        _nPrevTop = 0

EndPrint:
        ' Runs on both the finished and the early-exit paths: the page height is recorded as the
        ' final cursor plus 30, and the fonts created above are disposed.
        _nDocPageHeight = nY + 30

        fntRpt.Dispose()
        fntLgo.Dispose()

    End Sub


    ''' <summary>
    ''' Prints the company header and title, a summary section with one count and amount line for
    ''' each non-zero log total, then every row of the Log table as a three-line entry. Each summary
    ''' table is read at row 0 only, so each needs at least one row with a TotalCount column.
    ''' </summary>
    Private Sub PrintDoc_Log(e As PrintPageEventArgs)

        Dim nLeft As Integer
        Dim nTop As Integer
        Dim nRight As Integer
        Dim nBottom As Integer
        Dim nX As Integer
        Dim nY As Integer
        Dim nPrWd As Integer
        Dim szStr As String
        Dim nStr As Decimal
        Dim nNumLen As Integer

        Dim dtDtl As DataTable
        Dim dtDtl1 As DataTable
        Dim fntRpt As Font
        Dim fntLgo As Font

        Dim szs As SizeF
        Dim nHgt As Integer
        Dim dc As Decimal

        Dim i As Integer

        Dim dr As DataRow

        Dim nMarginLeft As Integer


        nTop = e.MarginBounds.Top
        nMarginLeft = e.MarginBounds.Left
        nPrWd = 30

        e.HasMorePages = False

        _bDraw = False

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True

            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)

            Exit Sub
        End If


        fntRpt = New Font(_szFontRptName, 8, FontStyle.Regular)
        fntLgo = New Font(_szFontRptName, 10, FontStyle.Bold)

        ' nPrWd, the width of "000000.00", is reserved at the right edge for amounts; counts and
        ' the Qty header are right-aligned to its left edge at Right - nPrWd.
        szStr = "000000.00"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        nPrWd = szs.Width

        i = 0

        nY = e.MarginBounds.Top

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        szStr = _dtCompInfo.Rows(0)("cmpName")
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        ' Centring is delegated to DrawCentre here, while the title and section headings below use
        ' the inline (Left + Right - width) / 2 formula guarded by _bDraw.
        DrawCentre(szStr, fntLgo, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, e, "")

        nY = nY + szs.Height + 5

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        If _dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value _
            AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then

            szStr = _dtCompInfo.Rows(0)("cmpBchName")
            szs = e.Graphics.MeasureString(szStr, fntLgo)
            DrawCentre(szStr, fntLgo, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, e, "")

            nY = nY + szs.Height + 5

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If

        End If

        ' Unlike in the captain list, the title line here is not conditional on _szPrintTitle
        ' being non-empty.
        szStr = _szPrintTitle
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If

        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        szStr = "Log Summery"
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If


        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)


        szStr = "Qty"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
        End If


        szStr = "Amount"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
        End If
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        ' Each of the six summary blocks follows one pattern: a label at the left margin,
        ' TotalCount as a count, and the table's own total column as an amount. The whole line,
        ' gap included, is skipped when TotalCount is 0.
        dtDtl = _dsPnt.Tables("LogTotalDeleteItem")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Deleted Item"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalDeleteItem")).ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If
        End If


        dtDtl = _dsPnt.Tables("LogTotalModifyItem")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Modified Item"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalModifyItem")).ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If
        End If


        dtDtl = _dsPnt.Tables("LogTotalDeleteTable")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Deleted Table"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalDeleteTable")).ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If
        End If


        dtDtl = _dsPnt.Tables("LogTotalVoid")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Voided"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalVoid")).ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If

        End If

        dtDtl = _dsPnt.Tables("LogTotalOpenDrawer")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Open Drawer"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            ' Open-drawer events carry no amount, so a dash string fills the Amount column
            ' instead.
            szStr = "---"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If
        End If

        dtDtl = _dsPnt.Tables("LogTotalReprintDepartment")
        If dtDtl.Rows(0)("TotalCount") <> 0 Then

            szStr = "Reprint Department"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Left, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalCount")).ToString("##0.####")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width - nPrWd, nY)
            End If

            szStr = CDec(dtDtl.Rows(0)("TotalReprintDepartmrnt")).ToString("#,##0.00;-#,##0.00")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            If _bDraw Then
                e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, e.MarginBounds.Right - szs.Width, nY)
            End If
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If
        End If

        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        szStr = "Log List"
        szs = e.Graphics.MeasureString(szStr, fntLgo)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntLgo, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If

        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        ' Log needs the columns LogTime, LogAmount, LogUsrName, LogDevName, LogType and LogMsg.
        ' Each row becomes a time line, a user and device line, and a type and message line, with
        ' DoPage checked after each.
        dtDtl = _dsPnt.Tables("Log")

        For i = 0 To dtDtl.Rows.Count - 1

            ' The date is always day/month/year, followed by the shared gszTimeFormat pattern for
            ' the time part.
            szStr = "-- " & CDate(dtDtl.Rows(i)("LogTime")).ToString("dd/MM/yyyy " & gszTimeFormat) & " --"
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            DrawOut(szStr, fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, e, "", True)

            ' A zero amount leaves the time line without an amount. Otherwise the amount is
            ' right-aligned one unit inside the right margin on the same line, because nY advances
            ' only afterwards, and szs then holds the amount's size, which sets that advance.
            If CDec(dtDtl.Rows(i)("LogAmount")) <> 0 Then
                szStr = CDec(dtDtl.Rows(i)("LogAmount")).ToString("#,##0.00;-#,##0.00")
                szs = e.Graphics.MeasureString(szStr, fntRpt)
                DrawOut(szStr, fntRpt, e.MarginBounds.Right - szs.Width - 1, nY, e.MarginBounds.Right, e.Graphics, e, "", True)
            End If

            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If


            szStr = dtDtl.Rows(i)("LogUsrName") & ", " & dtDtl.Rows(i)("LogDevName")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            DrawOut(szStr, fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, e, "", True)

            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If


            szStr = dtDtl.Rows(i)("LogType") & ", " & dtDtl.Rows(i)("LogMsg")
            szs = e.Graphics.MeasureString(szStr, fntRpt)
            ' The message is bounded at Right - nPrWd, leaving the amount column clear.
            DrawOut(szStr, fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right - nPrWd, e.Graphics, e, "", True)
            nY = nY + szs.Height + 1

            If DoPage(nY, _bDraw, e) Then
                GoTo EndPrint
            End If


        Next

        ' An extra gap of the last measured line height comes before the closing rule, as in the
        ' captain list.
        nY = nY + szs.Height + 1

        If DoPage(nY, _bDraw, e) Then
            GoTo EndPrint
        End If


        DrawLine(fntRpt, e.MarginBounds.Left, nY, e.MarginBounds.Right, e.Graphics, False)

        szStr = "--End--"
        szs = e.Graphics.MeasureString(szStr, fntRpt)
        If _bDraw Then
            e.Graphics.DrawString(szStr, fntRpt, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - szs.Width) / 2, nY)
        End If


        ' This line is reached only when the log printed to the end; an early DoPage exit leaves
        ' _nPrevTop unchanged. Unlike the captain list, this method does not update
        ' _nDocPageHeight.
        _nPrevTop = 0

EndPrint:
        fntRpt.Dispose()
        fntLgo.Dispose()

    End Sub

End Class
