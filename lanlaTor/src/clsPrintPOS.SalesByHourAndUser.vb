' Lays out two report sections of clsPrintPOS on a printed page: sales figures per hour from the
' "OnHour" table of _dsPnt, and sales per bill user from "SalesByBillUserName" plus a grouped
' breakdown from "SalesByBillUserNameDetail". Both methods take a running vertical position
' nPntTop by reference, move it down by each line's measured height plus 2, and call DoPage after
' each move. When DoPage or a checked DrawOut returns True, the method exits early and returns
' False; only a fully laid-out section returns True. Direct DrawString calls paint only when the
' shared _bDraw flag is set, but text is measured and nPntTop advanced either way.
Imports System.Drawing.Printing
Imports mPOS.clsConstantMaster
Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Prints one block per row of the "OnHour" table: a time-range heading, then seven label/value
    ''' lines. Labels sit at the left margin and values are right-aligned 5 units inside the right
    ''' margin. Returns True after the closing rule is drawn. Any early exit leaves the Boolean
    ''' result at its default False, with nPntTop already moved past the lines laid out so far.
    ''' </summary>
    Private Function PrintDtl_OnHours(ByVal e As PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean
        Dim ns As SizeF
        Dim sTmp As String
        Dim tbl As DataTable
        Dim nWidthAmt, nWidthQty, nTotalWidth, nCarriedForwardHeight As Integer
        Dim nLoop, nPax As Integer
        Dim sData, sOld As String
        Dim nbrData, nbrQty, nbrAmount As Integer
        Dim nSumQty, nSumSubQty, nSumAmt, nSumSubAmt As Decimal
        nTotalWidth = 0
        nPax = 0

        tbl = _dsPnt.Tables("SaleByCat")

        Dim sAmt, sPax, sHour As String
        ' Widths of sample strings in the small font reserve room for an amount ("0000.00") and a
        ' quantity ("00000"); nbrAmount widens the right bound given to DrawOut for each label
        ' below.
        sTmp = "0000.00"
        ns = e.Graphics.MeasureString(sTmp, fontS)
        nbrAmount = ns.Width
        sTmp = "00000"
        ns = e.Graphics.MeasureString(sTmp, fontS)
        nbrQty = ns.Width

        ' Each row must supply OnHour, Totals, TotalAmt, AvgTransAmt, Pax, AvgSpent, TakeAwayQty
        ' and DineInQty, and each is converted with CDec before formatting.
        tbl = _dsPnt.Tables("OnHour")

        sTmp = "On Hour"
        ns = e.Graphics.MeasureString(sTmp, fontM)
        DrawCentre(sTmp, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop = nPntTop + ns.Height + 2
        If DoPage(nPntTop, _bDraw, e) Then Exit Function
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        For nLoop = 0 To tbl.Rows.Count - 1

            ' The hour prints as two digits, with the next hour as the end of the range, so a row
            ' with OnHour 9 gives "-- 09:00 - 10:00". OnHour 23 gives "-- 23:00 - 24:00" because
            ' no wrap is applied.
            sTmp = "-- " & CDec(tbl.Rows(nLoop).Item("OnHour")).ToString("00") & ":00 - " & CDec(tbl.Rows(nLoop).Item("OnHour") + 1).ToString("00") & ":00"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS cl", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Total Transaction"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            ' A True result from DrawOut ends the method early. The label's right bound is the
            ' right margin plus the reserved amount width.
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            nTotalWidth = nTotalWidth + ns.Width
            ' Counts use "##0.####", which drops trailing zeros: 12 prints "12" and 12.5 prints
            ' "12.5". Each value's x position is the right margin minus its own measured width
            ' minus 5, which right-aligns the column.
            sTmp = CDec(tbl.Rows(nLoop).Item("Totals")).ToString("##0.####")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Total Amount"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True)
            ' Money uses two fixed decimals, thousands separators and an explicit minus section,
            ' so 1234.5 prints "1,234.50" and -1234.5 prints "-1,234.50".
            sTmp = CDec(tbl.Rows(nLoop).Item("TotalAmt")).ToString("#,##0.00;-#,##0.00")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Avg Transaction"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            sTmp = CDec(tbl.Rows(nLoop).Item("AvgTransAmt")).ToString("#,##0.00;-#,##0.00")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Total Pax"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            sTmp = CDec(tbl.Rows(nLoop).Item("Pax")).ToString("##0.####")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Avg Spent"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            sTmp = CDec(tbl.Rows(nLoop).Item("AvgSpent")).ToString("#,##0.00;-#,##0.00")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Total Take Away"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            sTmp = CDec(tbl.Rows(nLoop).Item("TakeAwayQty")).ToString("##0.####")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            sTmp = "Total Dine In"
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right + nbrAmount, e.Graphics, e, "fontS cl", True) Then Exit Function
            sTmp = CDec(tbl.Rows(nLoop).Item("DineInQty")).ToString("##0.####")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            DrawOut(sTmp, fontS, e.MarginBounds.Right - ns.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
        Next

        ' The closing rule follows the last hour block; reaching Return True means every row was
        ' laid out on this pass.
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nPntTop, _bDraw, e) Then Exit Function
        Return True
    End Function
    ''' <summary>
    ''' Prints two optional parts: a one-line-per-user summary, and a detail listing grouped by bill
    ''' user and then by category. Each part is skipped entirely when its table has no rows. All
    ''' lines share one column layout: quantity at the left margin, text starting at the left margin
    ''' plus the "00000" width plus 9, and amount right-aligned to the right margin. Returns True
    ''' only when both parts finish; early exits return False.
    ''' </summary>
    Private Function PrintDtl_BillUser(ByVal e As PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font) As Boolean
        Dim ns As SizeF
        Dim sTmp As String
        Dim tbl As DataTable
        Dim nWidthAmt, nWidthQty, nTotalWidth, nCarriedForwardHeight As Integer
        Dim nLoop, nPax As Integer
        Dim sData, sOld, sBillUserName, sTmp2 As String
        Dim nbrData, nbrQty, nbrAmount As Integer
        Dim nSumQty, nSumSubQty, nSumAmt, nSumSubAmt As Decimal
        sTmp = "00000"
        ns = e.Graphics.MeasureString(sTmp, fontS)
        nbrQty = ns.Width

        ' Summary rows need Qty, BillUserName and Amount. Quantities use "##0.#", so 3 prints "3"
        ' and 2.5 prints "2.5".
        tbl = _dsPnt.Tables("SalesByBillUserName")
        If tbl.Rows.Count > 0 Then
            sTmp = "Sales by Bill User"
            ns = e.Graphics.MeasureString(sTmp, fontM)
            ' The heading is centred between the left and right margins.
            If _bDraw Then e.Graphics.DrawString(sTmp, fontM, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - ns.Width) / 2, nPntTop)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            For nLoop = 0 To tbl.Rows.Count - 1

                sTmp = CDec(tbl.Rows(nLoop).Item("Qty")).ToString("##0.#")
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Left, nPntTop)

                sTmp = CStr(tbl.Rows(nLoop).Item("BillUserName"))
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If DrawOut(sTmp, fontS, e.MarginBounds.Left + nbrQty + 9, nPntTop, e.MarginBounds.Right - nbrAmount, e.Graphics, e, "", True) Then Exit Function
                sTmp = CDec(tbl.Rows(nLoop).Item("Amount")).ToString("#,##0.00;-#,##0.00")
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Right - ns.Width, nPntTop)
                nPntTop = nPntTop + ns.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
        End If

        tbl = _dsPnt.Tables("SalesByBillUserNameDetail")
        If tbl.Rows.Count > 0 Then
            ' sTmp2 holds the current bill user and sOld the current category. Starting sTmp2 at a
            ' value unlikely to match a real name makes the first row open a user heading. Because
            ' sOld starts empty, a first category whose name is itself empty gets no category
            ' heading.
            sTmp2 = "@#$%"
            sOld = ""
            sTmp = "Sales by Bill User Detail"
            ns = e.Graphics.MeasureString(sTmp, fontM)
            If _bDraw Then e.Graphics.DrawString(sTmp, fontM, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - ns.Width) / 2, nPntTop)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            ' nSumSubQty and nSumSubAmt accumulate one group, meaning a run of consecutive rows
            ' with the same user and category. Rows need to arrive ordered by user and then
            ' category; otherwise one pair is split across several groups, each with its own
            ' subtotal.
            nSumSubQty = 0
            nSumSubAmt = 0
            For nLoop = 0 To tbl.Rows.Count - 1
                ' Names are compared case-insensitively through ToLower. From the second row on, a
                ' change in either user or category closes the previous group: a rule, the
                ' quantity and amount subtotal, another rule, then both sums reset to zero.
                ' Example: rows (user A, Drinks, 2, 5.00), (user A, Drinks, 1, 3.00), (user A,
                ' Food, 1, 10.00) print a subtotal of 3 and 8.00 before the Food row.
                If nLoop > 0 AndAlso (sOld.ToLower <> tbl.Rows(nLoop).Item("mncatHierachyName").tolower Or sTmp2.ToLower <> tbl.Rows(nLoop).Item("BillUserName").tolower) Then
                    Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                    sTmp = nSumSubQty.ToString("##0.#")
                    ns = e.Graphics.MeasureString(sTmp, fontS)
                    If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Left, nPntTop)
                    sTmp = "-- Total -- "
                    ns = e.Graphics.MeasureString(sTmp, fontS)
                    If DrawOut(sTmp, fontS, e.MarginBounds.Left + nbrQty + 9, nPntTop, e.MarginBounds.Right - nbrAmount, e.Graphics, e, "", True) Then Exit Function
                    sTmp = nSumSubAmt.ToString("#,##0.00;-#,##0.00")
                    ns = e.Graphics.MeasureString(sTmp, fontS)
                    If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Right - ns.Width, nPntTop)
                    nPntTop = nPntTop + ns.Height + 2
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                    Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                    nSumSubQty = 0
                    nSumSubAmt = 0
                End If
                ' For a new user, nPntTop first moves down by the height last measured, leaving a
                ' gap, and then a centred medium-font heading is drawn. An empty name shows as
                ' "Non Bill User Name". Clearing sOld forces a category heading for the new user
                ' even when the category name repeats.
                If sTmp2.ToLower <> tbl.Rows(nLoop).Item("BillUserName").tolower Then
                    nPntTop = nPntTop + ns.Height + 2
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                    sTmp2 = CStr(tbl.Rows(nLoop).Item("BillUserName"))
                    sTmp = "-- " & If(sTmp2 = "", "Non Bill User Name", sTmp2) & " --"
                    ns = e.Graphics.MeasureString(sTmp, fontM)
                    If _bDraw Then e.Graphics.DrawString(sTmp, fontM, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - ns.Width) / 2, nPntTop)
                    sOld = ""
                End If
                ' This move uses the last measured height. After a user change that is the user
                ' heading's height, so the category line lands below that heading. The category
                ' label is then drawn in the small font and nPntTop moves past it.
                If sOld.ToLower <> tbl.Rows(nLoop).Item("mncatHierachyName").tolower Then
                    nPntTop = nPntTop + ns.Height + 2
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                    sOld = CStr(tbl.Rows(nLoop).Item("mncatHierachyName"))
                    sTmp = "-- " & sOld & " --"
                    ns = e.Graphics.MeasureString(sTmp, fontS)
                    If DrawOut(sTmp, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right - nbrAmount, e.Graphics, e, "", True) Then Exit Function
                    nPntTop = nPntTop + ns.Height + 2
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function
                End If

                ' Each detail row adds its Qty and Amount to the group sums, then prints the
                ' quantity, the trndtlDesp1 text and the amount on one line.
                nSumSubQty = nSumSubQty + tbl.Rows(nLoop).Item("Qty")
                sTmp = CDec(tbl.Rows(nLoop).Item("Qty")).ToString("##0.#")
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Left, nPntTop)
                sTmp = CStr(tbl.Rows(nLoop).Item("trndtlDesp1"))
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If DrawOut(sTmp, fontS, e.MarginBounds.Left + nbrQty + 9, nPntTop, e.MarginBounds.Right - nbrAmount, e.Graphics, e, "", True) Then Exit Function
                nSumSubAmt = nSumSubAmt + tbl.Rows(nLoop).Item("Amount")
                sTmp = CDec(tbl.Rows(nLoop).Item("Amount")).ToString("#,##0.00;-#,##0.00")
                ns = e.Graphics.MeasureString(sTmp, fontS)
                If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Right - ns.Width, nPntTop)
                nPntTop = nPntTop + ns.Height + 2
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            ' The loop emits a subtotal only when one group is followed by a different one, so the
            ' last group's subtotal is printed here. In the example above, this prints 1 and 10.00
            ' for the Food group.
            Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
            sTmp = nSumSubQty.ToString("##0.#")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Left, nPntTop)
            sTmp = "-- Total -- "
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If DrawOut(sTmp, fontS, e.MarginBounds.Left + nbrQty + 9, nPntTop, e.MarginBounds.Right - nbrAmount, e.Graphics, e, "", True) Then Exit Function
            sTmp = nSumSubAmt.ToString("#,##0.00;-#,##0.00")
            ns = e.Graphics.MeasureString(sTmp, fontS)
            If _bDraw Then e.Graphics.DrawString(sTmp, fontS, Brushes.Black, e.MarginBounds.Right - ns.Width, nPntTop)
            nPntTop = nPntTop + ns.Height + 2
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Me.DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
        End If

        Return True
    End Function
End Class
