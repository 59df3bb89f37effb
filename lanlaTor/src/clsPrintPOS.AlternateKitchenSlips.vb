' Draws two kitchen slip layouts on one printed page from the shared _dsPnt data set.
' PrintDoc_Ktn2 reads print-queue columns (pnthdr/pntdtl) from Tables(1), and PrintDoc_PCKtnPrint
' reads order columns (odrhdr/odrdtl). Each handler cancels the page when the margin height is
' negative and builds its fonts from the FontKtnName registry value. It then moves a running top
' coordinate, intTop, down the page: a header, a full-width dash rule, one block per detail row
' with indented rules between blocks, and a double rule with a right-aligned ticket number. Both
' end by storing the page size, resetting _nPrevTop, setting _nPrintHeight to intTop + 30,
' disposing every font they created and reporting no further pages.
Imports System.Drawing.Printing
Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Lays out a print-queue kitchen slip. Tables(1) holds one row per printed line, and header
    ''' fields are always taken from row 0. Tables(3) row 0, column 0 holds bit flags that pick the
    ''' item font and whether prices show. Tables(2) row 0 supplies the optional memo (Str08) and
    ''' delivery address (Str09).
    ''' </summary>
    Private Sub PrintDoc_Ktn2(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim intTop, intLeft, n, i As Integer
        Dim dt As DataTable
        Dim fntItem, fntHead1, fntHead2, fntHead3, fntHead4 As Font
        Dim gr As System.Drawing.Graphics
        Dim CharSize As SizeF
        Dim strLine As String
        Dim intLineHeight As Integer
        Dim szPrice As SizeF
        Dim strFontName As String
        Dim lineHeight As Integer
        Dim topmargin As Integer = e.MarginBounds.Top

        ' Bits are tested in a fixed order, so only the first set bit among 2, 4 and 8 picks the
        ' item font. Bit 1 separately enables the price column.
        Dim intPntdtlStyle As Integer = _dsPnt.Tables(3).Rows(0).Item(0)

        gr = e.Graphics
        intLeft = e.MarginBounds.Left

        dt = _dsPnt.Tables(1)
        Dim intPntLogoImg As Integer = _dsPnt.Tables(4).Rows(0).Item(0)

        ' A negative margin height means the margins do not fit the paper. The page is cancelled
        ' before any font is created, so nothing needs disposing on this path.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If

        ' The registry value overrides the font family for every kitchen font; Arial is used when
        ' it is absent.
        strFontName = mdRegistry.mdRegGetLocalMachineString("FontKtnName", "Arial")

        fntHead4 = New Font(strFontName, 9)
        fntHead3 = New Font(strFontName, 12, System.Drawing.FontStyle.Bold)
        fntHead2 = New Font(strFontName, 14, System.Drawing.FontStyle.Bold)
        fntHead1 = New Font(strFontName, 16, System.Drawing.FontStyle.Bold)
        'This font will be used for Table No only.
        Dim fntBig As New Font(strFontName, 42, System.Drawing.FontStyle.Bold)

        ' Example: a style of 6 has both bit 2 and bit 4 set, and bit 2 is tested first, so items
        ' print in 15-point regular. A style of 0 or 1 falls through to 12-point bold.
        If (intPntdtlStyle And 2) <> 0 Then
            fntItem = New Font(strFontName, 15, System.Drawing.FontStyle.Regular)
        ElseIf (intPntdtlStyle And 4) <> 0 Then
            fntItem = New Font(strFontName, 9, System.Drawing.FontStyle.Bold)
        ElseIf (intPntdtlStyle And 8) <> 0 Then
            fntItem = New Font(strFontName, 18, System.Drawing.FontStyle.Bold)
        Else
            fntItem = New Font(strFontName, 12, System.Drawing.FontStyle.Bold)
        End If

        intTop = e.MarginBounds.Top

        '::Ticket No
        strLine = CInt(dt.Rows(0)("pnthdrktnSeq")).ToString
        ' Order numbers beginning with "TA" get a fixed label appended to the kitchen sequence
        ' number, on the same left-aligned line.
        If CStr(dt.Rows(0)("pnthdrOrderNo")).StartsWith("TA") Then
            strLine &= "打包"
        End If
        CharSize = gr.MeasureString(strLine, fntHead1)
        gr.DrawString(strLine, fntHead1, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        ' lineHeight records the height of this 16-point line, and the header block below is
        ' positioned from it.
        intLineHeight = CInt(CharSize.Width)
        lineHeight = CInt(CharSize.Height)

        strLine = CStr(dt.Rows(0)("pnthdrOrderNo"))
        CharSize = gr.MeasureString(strLine, fntBig)
        ' The order number is right-aligned by subtracting its measured width from the right
        ' margin, so it shares the top line with the sequence number drawn at the left.
        gr.DrawString(strLine, fntBig, Brushes.Black, e.MarginBounds.Right - CharSize.Width, intTop)
        intTop = CInt(intTop + CharSize.Height + 2)

        ' The kitchen name line appears only when _bShowKtnName is set.
        If _bShowKtnName Then
            strLine = "³厨房: " + dt.Rows(0)("pnthdrKtnName")
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)
        End If

        ' intTop goes back to one fntHead1 line below the top margin, so the type label and date
        ' start beside the 42-point order number instead of below it or the kitchen name.
        intTop = e.MarginBounds.Top + lineHeight

        '0 New Item, 1 Change Item, 2 Remove Item, 3 Table Move
        If dt.Rows(n)("pnthdrType") = mdConst.enumPntHdrType.NewItem Then
            strLine = ""
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)

            ' New items show their own creation time. The change, remove and move branches below
            ' use RefpnthdrCreateTime instead.
            strLine = CDate(dt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            CharSize = gr.MeasureString(strLine, fntHead4)
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        ElseIf dt.Rows(n)("pnthdrType") = mdConst.enumPntHdrType.ChangeItem Then
            strLine = "ÐÞ¸Ä"
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)

            ' Changes print the time from RefpnthdrCreateTime rather than this header's own
            ' creation time.
            strLine = CDate(dt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            CharSize = gr.MeasureString(strLine, fntHead4)
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))

        ElseIf dt.Rows(n)("pnthdrType") = mdConst.enumPntHdrType.RemoveItem Then
            strLine = "È¡Ïû"
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)

            strLine = CDate(dt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            CharSize = gr.MeasureString(strLine, fntHead4)
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        ElseIf dt.Rows(n)("pnthdrType") = mdConst.enumPntHdrType.MoveTable Then
            strLine = "ÒÆ¶¯×À×Ó"
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)

            strLine = CDate(dt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            CharSize = gr.MeasureString(strLine, fntHead4)
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        ElseIf dt.Rows(n)("pnthdrType") = mdConst.enumPntHdrType.AddOn Then
            strLine = "增加"
            CharSize = gr.MeasureString(strLine, fntHead2)
            gr.DrawString(strLine, fntHead2, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height + 2)

            ' Add-ons, like new items, print the header's own creation time.
            strLine = CDate(dt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            CharSize = gr.MeasureString(strLine, fntHead4)
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        End If
        ' Advances past the date line. If no branch matched, CharSize still holds the last header
        ' measurement taken above.
        intTop = CInt(intTop + CharSize.Height)

        ' The staff line always comes from row 0's pnthdrCreateUser and is followed by a 5-pixel
        ' gap before the rule.
        strLine = "服务员: " & dt.Rows(0)("pnthdrCreateUser")
        CharSize = gr.MeasureString(strLine, fntHead4)
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = CInt(intTop + CharSize.Height + 5)

        ' The rule grows one dash at a time until its width is no longer less than
        ' MarginBounds.Width. The body runs before the test, so it always has at least two dashes.
        strLine = "-"
        Do
            strLine = strLine + "-"
            CharSize = gr.MeasureString(strLine, fntHead4)
        Loop While e.MarginBounds.Width > CharSize.Width
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = CInt(intTop + CharSize.Height + 4)

        ' Each detail row prints its quantity at the left margin and its descriptions indented 25
        ' pixels. Rows after the first are preceded by a rule that starts 25 pixels in and stops
        ' once it reaches MarginBounds.Width - 25.
        For i = 0 To dt.Rows.Count - 1
            If i <> 0 Then
                strLine = "-"
                Do
                    strLine = strLine + "-"
                    CharSize = gr.MeasureString(strLine, fntHead4)
                Loop While e.MarginBounds.Width - 25 > CharSize.Width
                gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left + 25), CSng(intTop))
                intTop = CInt(intTop + CharSize.Height)
            End If
            ' A null quantity leaves the quantity column blank. CharSize then keeps the rule's
            ' height (or, on the first row, the earlier rule's height), and that height sets this
            ' row's spacing.
            If Not IsDBNull(dt.Rows(i)("pntdtlQty")) Then
                ' The format "##0.####" drops trailing zeros: 2.5 prints "2.5", 3 prints "3" and 0
                ' prints "0".
                strLine = CDec(dt.Rows(i)("pntdtlQty")).ToString("##0.####")
                CharSize = gr.MeasureString(strLine, fntItem)
                gr.DrawString(strLine, fntItem, Brushes.Black, e.MarginBounds.Left, intTop)
            End If
            ' When prices show, the price is right-aligned and its width plus a 5-pixel gap is
            ' reserved. Example: right margin 280 and price width 40 give a description limit of
            ' 235. Without prices, only the 5-pixel gap is reserved.
            If (intPntdtlStyle And 1) <> 0 Then
                ' Thousands separators and two decimals: 1234.5 prints "1,234.50" and -3 prints
                ' "-3.00".
                strLine = CDec(dt.Rows(i)("pntdtlPrice")).ToString("#,##0.00;-#,##0.00")
                szPrice = gr.MeasureString(strLine, fntItem)
                gr.DrawString(strLine, fntItem, Brushes.Black, e.MarginBounds.Right - szPrice.Width, intTop)
                szPrice.Width = szPrice.Width + 5
            Else
                szPrice.Width = 5
            End If

            strLine = CStr(dt.Rows(i)("pntdtlDesp1"))
            DrawOut(strLine, fntItem, e.MarginBounds.Left + 25, intTop, CInt(e.MarginBounds.Right - szPrice.Width), e.Graphics, e, , True)

            ' Both description lines advance by the quantity line's height in the item font, not
            ' by the drawn description's height.
            intTop = CInt(intTop + CharSize.Height)

            strLine = CStr(dt.Rows(i)("pntdtlDesp3"))
            ' The second description line is given a right limit of MarginBounds.Right + 6, not
            ' the price-reduced limit used for the first line.
            DrawOut(strLine, fntItem, e.MarginBounds.Left + 25, intTop, e.MarginBounds.Right + 6, e.Graphics, e, , True)
            intTop = CInt(intTop + CharSize.Height)
        Next

        intTop = intTop + 2

        ' The memo block prints only when the KtnShowDvMemo registry value is exactly "1" and
        ' Str08 is non-empty. It has its own rule, a caption line and the memo text.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvMemo", "0") = "1" _
            AndAlso _dsPnt.Tables(2).Rows(0).Item("Str08") <> "" Then
            strLine = "-"
            Do
                strLine = strLine + "-"
                CharSize = gr.MeasureString(strLine, fntHead4)
            Loop While e.MarginBounds.Width > CharSize.Width
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height)

            strLine = "Memo : "
            CharSize = e.Graphics.MeasureString(strLine, fntHead4)
            DrawOut(strLine, fntHead4, e.MarginBounds.Left, intTop, e.MarginBounds.Right, e.Graphics, e, , True)
            intTop = CInt(intTop + CharSize.Height + 2)

            strLine = _dsPnt.Tables(2).Rows(0).Item("Str08")
            CharSize = e.Graphics.MeasureString(strLine, fntHead4)
            DrawOut(strLine, fntHead4, e.MarginBounds.Left, intTop, e.MarginBounds.Right, e.Graphics, e, , True)
            intTop = CInt(intTop + CharSize.Height + 2)
        End If

        ' The delivery address block follows the same pattern, gated by KtnShowDvAddr and a
        ' non-empty Str09.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvAddr", "0") = "1" _
            AndAlso _dsPnt.Tables(2).Rows(0).Item("Str09") <> "" Then

            strLine = "-"
            Do
                strLine = strLine + "-"
                CharSize = gr.MeasureString(strLine, fntHead4)
            Loop While e.MarginBounds.Width > CharSize.Width
            gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
            intTop = CInt(intTop + CharSize.Height)

            strLine = "Delivery Address : "
            CharSize = e.Graphics.MeasureString(strLine, fntHead4)
            DrawOut(strLine, fntHead4, e.MarginBounds.Left, intTop, e.MarginBounds.Right, e.Graphics, e, , True)
            intTop = CInt(intTop + CharSize.Height + 2)

            strLine = _dsPnt.Tables(2).Rows(0).Item("Str09")
            CharSize = e.Graphics.MeasureString(strLine, fntHead4)
            DrawOut(strLine, fntHead4, e.MarginBounds.Left, intTop, e.MarginBounds.Right, e.Graphics, e, , True)
            intTop = CInt(intTop + CharSize.Height + 2)
        End If

        ' The closing double rule is two copies of the same dash line drawn 3 pixels apart.
        strLine = "-"
        Do
            strLine = strLine + "-"
            CharSize = gr.MeasureString(strLine, fntHead4)
        Loop While e.MarginBounds.Width > CharSize.Width
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = intTop + 3
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))

        ' The ticket number comes from row 0's pnthdrIndex, drawn right-aligned one item-font line
        ' below the double rule.
        strLine = "Ticket no: " & CInt(dt.Rows(0)("pnthdrIndex")).ToString
        CharSize = gr.MeasureString(strLine, fntItem)
        intTop = CInt(intTop + CharSize.Height + 3)
        gr.DrawString(strLine, fntItem, Brushes.Black, e.MarginBounds.Right - CharSize.Width, intTop)
        intTop = CInt(intTop + CharSize.Height + 3)

        _nPrintPageWidth = e.PageBounds.Width
        _nPrintPageHeight = e.PageBounds.Height
        _nPrevTop = 0
        ' The recorded height is the final intTop plus a 30-pixel allowance below the last line.
        _nPrintHeight = intTop + 30

        fntHead4.Dispose()
        fntHead3.Dispose()
        fntHead2.Dispose()
        fntItem.Dispose()
        fntHead1.Dispose()
        fntBig.Dispose()

        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Lays out a kitchen slip from order rows in Tables(1). The layout matches PrintDoc_Ktn2 but
    ''' has no type label, date, price column or memo and address blocks. Property codes in
    ''' odrdtlDesp2 are merged into the second description line.
    ''' </summary>
    Private Sub PrintDoc_PCKtnPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim intTop, intLeft, i As Integer
        Dim dt As DataTable
        Dim strFontName As String
        Dim fntItem, fntHead1, fntHead2, fntHead3, fntHead4 As Font
        Dim gr As System.Drawing.Graphics
        Dim CharSize As SizeF
        Dim strLine As String
        Dim szPrice As SizeF
        Dim strValue As String

        gr = e.Graphics
        Dim topmargin As Integer = e.MarginBounds.Top

        intLeft = e.MarginBounds.Left

        dt = _dsPnt.Tables(1)

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If

        strFontName = mdRegistry.mdRegGetLocalMachineString("FontKtnName", "Arial")

        fntHead4 = New Font(strFontName, 9)
        fntHead3 = New Font(strFontName, 12, System.Drawing.FontStyle.Bold)
        fntHead2 = New Font(strFontName, 14, System.Drawing.FontStyle.Bold)
        fntHead1 = New Font(strFontName, 16, System.Drawing.FontStyle.Bold)
        'This font will be used for Table No only.
        Dim fntBig As New Font(strFontName, 42, System.Drawing.FontStyle.Bold)
        ' The item font is fixed at 12-point bold here; no style flags are read.
        fntItem = New Font(strFontName, 12, System.Drawing.FontStyle.Bold)

        intTop = e.MarginBounds.Top

        '::Order No
        If CDec(dt.Rows(0)("odrhdrOrderNo")) < 0 _
            OrElse dt.Rows(0)("odrdtlTakeAway") = True Then
            strLine = "´ò°ü"
            CharSize = gr.MeasureString(strLine, fntHead1)
            gr.DrawString(strLine, fntHead1, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        End If
        strLine = CStr(dt.Rows(0)("odrhdrOrderNo"))
        CharSize = gr.MeasureString(strLine, fntHead2)
        gr.DrawString(strLine, fntHead2, Brushes.Black, e.MarginBounds.Right - CharSize.Width, intTop)
        intTop = CInt(intTop + CharSize.Height)

        ' The staff line uses row 0's Creator column.
        strLine = "·þÎñÉú: " & dt.Rows(0)("Creator")
        CharSize = gr.MeasureString(strLine, fntHead4)
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = CInt(intTop + CharSize.Height + 5)

        strLine = "-"
        Do
            strLine = strLine + "-"
            CharSize = gr.MeasureString(strLine, fntHead4)
        Loop While e.MarginBounds.Width > CharSize.Width
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = CInt(intTop + CharSize.Height + 4)

        For i = 0 To dt.Rows.Count - 1
            If i <> 0 Then
                strLine = "-"
                Do
                    strLine = strLine + "-"
                    CharSize = gr.MeasureString(strLine, fntHead4)
                Loop While e.MarginBounds.Width - 25 > CharSize.Width
                gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left + 25), CSng(intTop))
                intTop = CInt(intTop + CharSize.Height)
            End If
            If Not IsDBNull(dt.Rows(i)("odrdtlQty")) Then
                strLine = CDec(dt.Rows(i)("odrdtlQty")).ToString("##0.####")
                CharSize = gr.MeasureString(strLine, fntItem)
                gr.DrawString(strLine, fntItem, Brushes.Black, e.MarginBounds.Left, intTop)
            End If

            strLine = CStr(dt.Rows(i)("odrdtlDesp1"))

            ' szPrice is never assigned in this method, so its width is 0 and the description
            ' limit is the right margin itself.
            DrawOut(strLine, fntItem, e.MarginBounds.Left + 25, intTop, CInt(e.MarginBounds.Right - szPrice.Width), e.Graphics, e, , True)

            intTop = CInt(intTop + CharSize.Height)

            strLine = CStr(dt.Rows(i)("odrdtlDesp3"))

            ' PropCodeToView converts the property codes in odrdtlDesp2 using _nPropListType, and
            ' the result is joined to odrdtlDesp3.
            strValue = clsCommon.PropCodeToView(CStr(dt.Rows(i)("odrdtlDesp2")), _nPropListType)

            ' Both parts non-empty gives "desp3, props". Only props gives the props text. Only
            ' desp3 leaves it unchanged. Both empty skips drawing.
            If strLine <> "" And strValue <> "" Then
                strLine = strLine & ", " & strValue
            ElseIf strValue <> "" Then
                strLine = strValue
            End If

            If strLine <> "" Then
                ' The line is measured in fntHead3 but drawn in fntItem, so the advance that
                ' follows uses the 12-point bold height.
                CharSize = gr.MeasureString(strLine, fntHead3)
                DrawOut(strLine, fntItem, e.MarginBounds.Left + 25, intTop, CInt(e.MarginBounds.Right - szPrice.Width), e.Graphics, e, , True)
            End If
            ' The cursor advances even when nothing was drawn. In that case it reuses the height
            ' from the quantity measurement or the preceding rule.
            intTop = CInt(intTop + CharSize.Height)

        Next

        strLine = "-"
        Do
            strLine = strLine + "-"
            CharSize = gr.MeasureString(strLine, fntHead4)
        Loop While e.MarginBounds.Width > CharSize.Width
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))
        intTop = intTop + 3
        gr.DrawString(strLine, fntHead4, Brushes.Black, CSng(e.MarginBounds.Left), CSng(intTop))

        ' The ticket number here is the first row's odrdtlid.
        strLine = "Ticket no: " & CInt(dt.Rows(0)("odrdtlid")).ToString
        CharSize = gr.MeasureString(strLine, fntItem)
        intTop = CInt(intTop + CharSize.Height + 3)
        gr.DrawString(strLine, fntItem, Brushes.Black, e.MarginBounds.Right - CharSize.Width, intTop)

        _nPrintPageWidth = e.PageBounds.Width
        _nPrintPageHeight = e.PageBounds.Height
        _nPrevTop = 0
        ' Unlike PrintDoc_Ktn2, intTop is not advanced past the ticket line, so the 30-pixel
        ' allowance is measured from that line's top.
        _nPrintHeight = intTop + 30

        fntHead4.Dispose()
        fntHead3.Dispose()
        fntHead2.Dispose()
        fntItem.Dispose()
        fntHead1.Dispose()
        fntBig.Dispose()

        e.HasMorePages = False
    End Sub
End Class
