' Draws three summary sections of a sales report onto a print page: sales by department from
' SaleByCat, sales items grouped by category from SalesDesp1byCat, and discounts from three
' discount tables in _dsPnt. Each row goes through the class's DrawOut, DrawCentre, DrawLine and
' DoPage helpers. The ByRef nPntTop carries the vertical position, and each drawn row advances it
' by the text height plus a 1 or 2 unit gap, so the caller learns where the next output may start.
' When DrawOut or DoPage returns True the function leaves at once and returns False, the Boolean
' default; True comes back only when every section has been drawn. The layout style in _nStyle1
' decides whether the department and discount sections appear.
Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Every row uses three columns: quantity at the left margin, a description starting qtyW to
    ''' the right of it, and an amount right-aligned 5 units inside the right margin.
    ''' </summary>
    Private Function PrintDtl_SalesByDepartment(e As Printing.PrintPageEventArgs, ByRef nPntTop As Integer,
                                            fontS As Font, fontM As Font, fontL As Font) As Boolean
        Dim dt As DataTable
        Dim nLastKtnQty As Decimal
        Dim nLastKtnAmt As Decimal
        Dim msDesp1 As String
        Dim tAmount, tQty As Decimal
        Dim mSize As SizeF
        Dim bHaveData As Boolean
        Dim s As String
        Dim nLen, nCatType As Integer
        Dim mListKtnName As List(Of String)
        Dim nCol As Integer
        Dim nRow As Integer
        Dim sKtnName As String
        Dim posX, i, qtyW, priceW, amtW As Integer
        Dim sAmt, sQty As String


        qtyW = 0 : amtW = 0
        tQty = 0
        ' dt is reassigned to a different table at the start of each section, so each loop reads
        ' only the table loaded just before it.
        dt = _dsPnt.Tables("SaleByCat")

        ' Get Size of Item
        s = "0,000.00"
        ' priceW is the drawn width of a sample amount, and the description column's right bound
        ' is pulled in by it so descriptions stay clear of the amount column.
        mSize = e.Graphics.MeasureString(s, fontS)
        priceW = mSize.Width
        s = "00000"
        mSize = e.Graphics.MeasureString(s, fontS)
        ' qtyW is the width of five digits, and it serves as the fixed indent of the description
        ' column after the quantity.
        qtyW = mSize.Width

        bHaveData = False
        ' The City_DorneRa layout skips the department section, and the same check drops the
        ' discount section below.
        If _nStyle1 <> enumPNTStyle1.City_DorneRa Then
            ' Only a row with catType 0 turns the section on; when there is none, the whole
            ' department section is omitted, even if catType 1 or 2 rows exist.
            For i = 0 To dt.Rows.Count - 1
                If dt.Rows(i).Item("catType") = 0 Then
                    bHaveData = True : Exit For
                End If
            Next
            If bHaveData Then
                s = "Sales by Department"
                mSize = e.Graphics.MeasureString(s, fontM)
                ' The heading's own measured height plus 2 moves nPntTop down past it.
                DrawCentre(s, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM") : nPntTop += (mSize.Height + 2)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function

                DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                ' Each pass prints one category type in the order 0, 1, 2, and each pass builds
                ' its own group list.
                For nCat = 0 To 2
                    mListKtnName = New List(Of String)

                    ' Get Max strlen of Qty
                    msDesp1 = ""
                    bHaveData = False
                    ' The first scan finds the rows in this category and collects their distinct
                    ' ktnName values in order of first appearance, which fixes the order of the
                    ' groups printed below; msDesp1 keeps the longest quantity string seen.
                    For i = 0 To dt.Rows.Count - 1
                        ' In the category 2 pass only rows with an empty ktnName count, while in
                        ' passes 0 and 1 the row's catType alone decides.
                        If nCat = 2 AndAlso dt.Rows(i).Item("catType") = nCat AndAlso dt.Rows(i).Item("ktnName") = "" Then
                            If Not bHaveData Then bHaveData = True
                            sKtnName = CDec(dt.Rows(i).Item("ItemCount")).ToString("##0.#")
                            If sKtnName.Length > msDesp1.Length Then msDesp1 = sKtnName
                            ' Add ktnName into List
                            If Not mListKtnName.Contains(dt.Rows(i).Item("ktnName")) Then
                                mListKtnName.Add(dt.Rows(i).Item("ktnName"))
                            End If

                        ElseIf nCat <> 2 AndAlso nCat = dt.Rows(i).Item("catType") Then
                            If Not bHaveData Then bHaveData = True
                            sKtnName = CDec(dt.Rows(i).Item("ItemCount")).ToString("##0.#")
                            If sKtnName.Length > msDesp1.Length Then msDesp1 = sKtnName
                            ' Add ktnName into List
                            If Not mListKtnName.Contains(dt.Rows(i).Item("ktnName")) Then
                                mListKtnName.Add(dt.Rows(i).Item("ktnName"))
                            End If

                        End If

                        ' นำ NonCate 2 มาใส่ในหมวด 0
                        If nCat = 0 AndAlso dt.Rows(i).Item("catType") = 2 _
                            AndAlso dt.Rows(i).Item("ktnName") <> "" Then
                            ' Because the category 2 pass lists only the empty name, a catType 2
                            ' row with a name is printed once, under category 0.
                            If Not bHaveData Then bHaveData = True
                            sKtnName = CDec(dt.Rows(i).Item("ItemCount")).ToString("##0.#")
                            If sKtnName.Length > msDesp1.Length Then msDesp1 = sKtnName
                            ' Add ktnName into List
                            If Not mListKtnName.Contains(dt.Rows(i).Item("ktnName")) Then
                                mListKtnName.Add(dt.Rows(i).Item("ktnName"))
                            End If

                        End If
                    Next
                    ' A category with no matching rows draws nothing, not even a group heading.
                    If Not bHaveData Then Continue For

                    nLastKtnAmt = 0 : nLastKtnQty = 0
                    posX = e.Graphics.MeasureString(msDesp1, fontS).Width + 6
                    ' Example: rows (catType 0, "A", qty 2, 10), (catType 2, "B", qty 1, 5) and
                    ' (catType 2, "", qty 3, 6) give groups A and B in pass 0, totalling 2/10.00
                    ' and 1/5.00; pass 1 is skipped; pass 2 prints one "Open Item" group totalling
                    ' 3/6.00.
                    For i2 = 0 To mListKtnName.Count - 1
                        sKtnName = mListKtnName(i2)
                        ' The empty ktnName is the group for rows without a ktnName, and it prints
                        ' under a fixed label.
                        If sKtnName = "" Then
                            s = "-- Open Item --"
                        Else
                            s = "-- " & sKtnName & " --"
                        End If
                        mSize = e.Graphics.MeasureString(s, fontS)

                        If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS", True) Then Exit Function
                        nPntTop += (mSize.Height + 2)

                        ' Draw
                        For i = 0 To dt.Rows.Count - 1
                            ' This repeats the filter from the collection scan, and the next line
                            ' keeps only rows of the current group, so every row is drawn exactly
                            ' once within its group.
                            If (nCat = dt.Rows(i).Item("catType")) OrElse (nCat = 0 AndAlso dt.Rows(i).Item("catType") = 2 AndAlso dt.Rows(i).Item("ktnName") <> "") Then
                                If sKtnName <> dt.Rows(i).Item("ktnName") Then Continue For

                                ' The group's quantity and amount totals grow with each drawn row
                                ' and are printed after the group's rows.
                                nLastKtnQty += dt.Rows(i).Item("ItemCount")

                                ' Qty
                                s = CDec(dt.Rows(i).Item("ItemCount")).ToString("##0.#")
                                mSize = e.Graphics.MeasureString(s, fontS)
                                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
                                nLen = mSize.Width

                                ' Detail
                                If dt.Rows(i).Item("catName") Is DBNull.Value Then
                                    s = ""
                                Else
                                    s = dt.Rows(i).Item("catName")
                                End If
                                If s = "" Then s = "(Non)"
                                mSize = e.Graphics.MeasureString(s, fontS)
                                ' In this section the description's right bound is narrowed by
                                ' both priceW and qtyW, which is tighter than in the other two
                                ' sections.
                                If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW - qtyW, e.Graphics, e, "fontS c2", True) Then Exit Function
                                nLen += mSize.Width

                                ' Amount
                                nLastKtnAmt += dt.Rows(i).Item("ItemAmount")
                                ' The section format always shows two decimals and thousands
                                ' separators, so -1234.5 prints as "-1,234.50".
                                s = CDec(dt.Rows(i).Item("ItemAmount")).ToString("#,##0.00;-#,##0.00")
                                mSize = e.Graphics.MeasureString(s, fontS)
                                If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                                nPntTop += (mSize.Height + 2)
                                If DoPage(nPntTop, _bDraw, e) Then Exit Function
                            End If
                        Next

                        ' Draw line
                        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                        If DoPage(nPntTop, _bDraw, e) Then Exit Function

                        ' Sum Qty
                        s = nLastKtnQty.ToString("##0.#")
                        ' The total row reuses the three column positions, placing the summed
                        ' quantity, a Total label and the summed amount between two rules.
                        mSize = e.Graphics.MeasureString(s, fontS)
                        If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
                        ' Text
                        s = "-- Total -- "
                        mSize = e.Graphics.MeasureString(s, fontS)
                        If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW - qtyW, e.Graphics, e, "fontS c2", True) Then Exit Function
                        ' Sum Amt
                        s = nLastKtnAmt.ToString("#,##0.00;-#,##0.00")
                        mSize = e.Graphics.MeasureString(s, fontS)
                        If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                        nPntTop += (mSize.Height + 2)
                        If DoPage(nPntTop, _bDraw, e) Then Exit Function

                        ' Draw line
                        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                        If DoPage(nPntTop, _bDraw, e) Then Exit Function

                        ' Clearing here keeps one group's sums from carrying into the next ktnName
                        ' group.
                        nLastKtnAmt = 0 : nLastKtnQty = 0
                    Next

                Next
            End If
        End If

        ' SalesDesp dtl Start
        dt = _dsPnt.Tables("SalesDesp1byCat")

        ' Draw line
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        ' Desc1
        s = "Sales Item by Category"
        ' The category section is drawn in every style, and it appears even when its table has no
        ' rows.
        mSize = e.Graphics.MeasureString(s, fontM)
        DrawCentre(s, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM") : nPntTop += (mSize.Height + 1)
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        ' Line
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        ' Header
        msDesp1 = ""
        s = "Qty"
        mSize = e.Graphics.MeasureString(s, fontS)
        If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
        s = "Amount"
        mSize = e.Graphics.MeasureString(s, fontS)
        If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
        ' The header line advances by the height of "Amount", the last text measured.
        nPntTop += (mSize.Height + 1)
        If DoPage(nPntTop, _bDraw, e) Then Exit Function

        nLastKtnAmt = 0 : nLastKtnQty = 0
        ' Groups are formed from runs of adjacent rows with the same mncatHierachyName, so the
        ' rows must arrive sorted by that name; a name that reappears after another one opens a
        ' second group with its own total.
        For i = 0 To dt.Rows.Count - 1
            ' A change of name first closes the previous group with its total block, except on the
            ' first row, and then prints the new heading.
            If msDesp1 <> dt.Rows(i).Item("mncatHierachyName") Then

                ' Draw Sum of pervious Hierachy
                If i > 0 Then
                    ' Draw line
                    DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function

                    ' Sum Qty
                    s = nLastKtnQty.ToString("##0.#")
                    mSize = e.Graphics.MeasureString(s, fontS)
                    If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function

                    ' Text
                    s = "-- Total -- "
                    mSize = e.Graphics.MeasureString(s, fontS)
                    If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function

                    ' Sum Amt
                    s = nLastKtnAmt.ToString("#,##0.00;-#,##0.00")
                    mSize = e.Graphics.MeasureString(s, fontS)
                    If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                    ' New Line
                    nPntTop += (mSize.Height + 2)
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function

                    ' Draw line
                    DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                    If DoPage(nPntTop, _bDraw, e) Then Exit Function

                    ' Resetting after the total keeps each hierarchy group's sums separate.
                    nLastKtnAmt = 0 : nLastKtnQty = 0
                End If

                ' The line advance after this heading uses the fontM measurement, even though the
                ' heading text is drawn in fontS.
                s = "-- " & dt.Rows(i).Item("mncatHierachyName") & " --"
                mSize = e.Graphics.MeasureString(s, fontM)
                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS", True) Then Exit Function
                nPntTop += (mSize.Height + 1)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function

                msDesp1 = dt.Rows(i).Item("mncatHierachyName")
            End If

            ' Amount
            s = CDec(dt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            posX = mSize.Width + 10
            ' Quantity is added before the row is drawn and amount after; both are in place before
            ' the last-row check below.
            nLastKtnQty += dt.Rows(i).Item("Qty")

            ' Qty
            s = CDec(dt.Rows(i).Item("Qty")).ToString("##0.####")
            ' Row quantities show up to four decimals, but group totals use ##0.#, so rows of 0.25
            ' and 1.33 give a total printed as 1.6.
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function

            ' Detail
            s = dt.Rows(i).Item("trndtlDesp1").ToString
            ' A DBNull trndtlDesp1 prints here as an empty string, with no "(Non)" substitute.
            mSize = e.Graphics.MeasureString(s, fontS)
            ' Unlike the department section, the description here may extend to the right margin
            ' less priceW.
            If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function

            nLastKtnAmt += dt.Rows(i).Item("Amount")
            s = CDec(dt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
            nPntTop += (mSize.Height + 1)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            ' The final group has no following name change, so its total is drawn after its last
            ' row; an empty table produces headers only and no total.
            If i = dt.Rows.Count - 1 Then
                ' Draw line
                DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function

                ' Sum Qty
                s = nLastKtnQty.ToString("##0.#")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
                ' Text
                s = "-- Total -- "
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function
                ' Sum Amt
                s = nLastKtnAmt.ToString("#,##0.00;-#,##0.00")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                nPntTop += (mSize.Height + 2)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function

                ' Draw line
                DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function

                nLastKtnAmt = 0 : nLastKtnQty = 0
            End If
        Next

        ' Discount
        If _nStyle1 <> enumPNTStyle1.City_DorneRa Then
            ' The discount section is shown only in styles other than City_DorneRa, the same
            ' condition that governs the department section.
            s = "Discount"
            mSize = e.Graphics.MeasureString(s, fontM)
            DrawCentre(s, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM") : nPntTop += (mSize.Height + 1)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

            ' Header
            s = "Qty"
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
            s = "Amount"
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
            nPntTop += (mSize.Height + 1)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function

            ' tQty and tAmount gather across all three discount tables and feed the single Total
            ' Discount line at the end.
            tQty = 0 : tAmount = 0
            ' Percentage discounts come first, then fixed-amount discounts, then item lines, and
            ' each kind is printed in its table's row order.
            dt = _dsPnt.Tables("DiscountByPercent")
            For i = 0 To dt.Rows.Count - 1
                tQty += dt.Rows(i).Item("Qty")

                ' Qty
                s = CDec(dt.Rows(i).Item("Qty")).ToString("##0.####")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function

                ' Detail
                s = "Discount " & -CDec(dt.Rows(i).Item("FixPercent")) & "%"
                ' The percentage has its sign flipped for display, so a FixPercent of -10 prints
                ' as "Discount 10%".
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function

                ' The amount column and the total use DiffAmount, not the percentage.
                tAmount += CDec(dt.Rows(i).Item("DiffAmount"))
                s = CDec(dt.Rows(i).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                nPntTop += (mSize.Height + 1)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            dt = _dsPnt.Tables("DiscountByFixAmount")
            For i = 0 To dt.Rows.Count - 1
                tQty += dt.Rows(i).Item("Qty")

                ' Qty
                s = CDec(dt.Rows(i).Item("Qty")).ToString("##0.####")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function

                ' Detail
                s = "Discount " & CDec(dt.Rows(i).Item("FixAmount")).ToString("#,##0.00;-#,##0.00")
                ' The label shows the fixed discount value in the two-decimal amount format, for
                ' example "Discount 50.00", while the amount column shows DiffAmount.
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function

                tAmount += CDec(dt.Rows(i).Item("DiffAmount"))
                s = CDec(dt.Rows(i).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                nPntTop += (mSize.Height + 1)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            ' Item-level rows take their value from Amount rather than DiffAmount.
            dt = _dsPnt.Tables("DiscountByItem")
            For i = 0 To dt.Rows.Count - 1
                tQty += dt.Rows(i).Item("Qty")

                ' Qty
                s = CDec(dt.Rows(i).Item("Qty")).ToString("##0.####")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function

                ' Detail
                If dt.Rows(i).Item("trndtlLineType") = enumTrnDtlLineType.LineDiscount Then
                    ' Any line type other than LineDiscount is labelled EXTRA CHARGES, and its
                    ' Amount still adds into tAmount, so Total Discount nets discounts and charges
                    ' together.
                    s = "DISCOUNT"
                Else
                    s = "EXTRA CHARGES"
                End If
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function

                tAmount += CDec(dt.Rows(i).Item("Amount"))
                s = CDec(dt.Rows(i).Item("Amount")).ToString("#,##0.00;-#,##0.00")
                mSize = e.Graphics.MeasureString(s, fontS)
                If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
                nPntTop += (mSize.Height + 1)
                If DoPage(nPntTop, _bDraw, e) Then Exit Function
            Next

            ' Draw Sum of TotalQty
            s = tQty.ToString("##0.####")
            ' The grand total row has no rule above or below it, unlike the group totals in the
            ' earlier sections.
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True) Then Exit Function
            ' Text
            s = "Total Discount"
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Left + qtyW, nPntTop, e.MarginBounds.Right - priceW, e.Graphics, e, "fontS c2", True) Then Exit Function
            ' Sum Amt
            s = tAmount.ToString("#,##0.00;-#,##0.00")
            mSize = e.Graphics.MeasureString(s, fontS)
            If DrawOut(s, fontS, e.MarginBounds.Right - mSize.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True) Then Exit Function
            ' New Line
            nPntTop += (mSize.Height + 1)
            If DoPage(nPntTop, _bDraw, e) Then Exit Function
        End If


        ' The function reaches this point only if no DrawOut or DoPage call returned True along
        ' the way.
        Return True

    End Function

End Class
