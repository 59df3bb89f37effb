' Renders one kitchen slip onto a single print page from the print dataset _dsPnt, drawing
' straight onto the page graphics while a running top position, nCurTop, moves down the slip.
' Table 1 holds the item rows, and header fields repeated on each row are read from row 0. Table 2
' supplies order-level strings Str06 to Str14, while tables 3 and 4 and two named tables hold the
' bit flags and numbers that pick fonts, alignment and which blocks appear. Registry values add
' the font name, the top offset and the footer switches. The slip runs banner, header, dash rule,
' table memo, items, optional total, customer footer and ticket number; afterwards the page size
' and used height go into class fields and the fonts are disposed.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Partial Public Class clsPrintPOS


    ''' <summary>
    ''' Expects the arguments of a PrintPage event and a filled _dsPnt; every setting and header
    ''' value is read from row 0 of its table, so an empty table throws before anything useful is
    ''' drawn.
    ''' </summary>
    Private Sub PrintDoc_Ktn(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' sz holds the size of the last measured text and usually sets the next vertical step;
        ' szPrice holds the price text size, whose width later becomes the description's right
        ' reserve.
        Dim i As Integer, sz As SizeF, szPrice As SizeF
        Dim bHasPrice As Boolean
        ' Running sum of (price + add-on) × quantity over all item rows; it is printed only when
        ' the total is enabled.
        Dim nTotal As Double
        Dim fdt As System.Data.DataTable
        Dim ft1 As Font, ftDrawing As Font, ftKtnAddrItem As Font, ftKtnOrderHdr As Font, ftKtnOriOrderHdr As Font
        Dim g As System.Drawing.Graphics
        Dim nOrgNoLen As Integer
        Dim nCurTop As Integer
        Dim nCurLeft As Integer
        Dim nStyle As Integer 'Print style
        Dim nKtnShowItemPriceStyle As Integer
        Dim nKtnHeaderStyle As Integer
        Dim nFontStyle As FontStyle
        Dim szPropString As String
        ' Detail-style bits: 2, 4, 8 and 32 each pick a font set below. Bit 2 also prints the
        ' kitchen sequence number. Bit 32 drops the 'Table: ' prefix and hides the quantity of
        ' negative-price lines.
        Dim nDtlStyle As Integer = _dsPnt.Tables(3).Rows(0)(0)
        ' Price column mode: 1 unit price, 2 price times quantity, 3 price plus property add-on, 4
        ' that sum times quantity; any other value prints no price.
        nKtnShowItemPriceStyle = _dsPnt.Tables("PrintKtnShowItemPriceStyle").Rows(0)(0)
        ' 0 puts the sequence number and change label on the left and the order details on the
        ' right; any other value mirrors the header.
        nKtnHeaderStyle = mdUtil.mdVal(_dsPnt.Tables("PrintKtnHeaderStyle").Rows(0)(0))

        g = e.Graphics
        ' The top set here is replaced by the registry offset before anything is drawn.
        nCurTop = e.MarginBounds.Top : nCurLeft = e.MarginBounds.Left
        nTotal = 0
        fdt = _dsPnt.Tables(1)
        ' Print-style bits: 1 adds a total, 2 suppresses the rule between items, 4 suppresses the
        ' ATT line, 8 puts properties on the description line.
        nStyle = _dsPnt.Tables(4).Rows(0)(0)
        ' A negative printable height means the paper cannot hold the margins, so the job is
        ' cancelled with a message instead of drawing.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim szFont As String
        szFont = mdRegistry.mdRegGetLocalMachineString("FontKtnName", "Arial")

        ' i has not been assigned yet, so it is 0 and row 0's header type decides. Any type other
        ' than new item, add-on or table move, such as a modification or cancellation, makes the
        ' emphasised font struck through.
        nFontStyle = FontStyle.Regular
        If fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.NewItem Or fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.AddOn Or _
            fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.MoveTable Then
        Else
            nFontStyle = FontStyle.Strikeout
        End If

        ' The first matching bit in the order 2, 4, 8, 32 wins. Example: nDtlStyle = 6 has bits 2
        ' and 4 set, and the bit-2 test comes first, so the 15 pt regular set is used. In every
        ' branch ftDrawing and ftKtnOrderHdr share one size, so the quantity column measured with
        ' one also fits the other.
        If (nDtlStyle And 2) = 2 Then
            ftDrawing = New Font(szFont, 15, FontStyle.Regular Or nFontStyle)
            ftKtnOrderHdr = New Font(szFont, 15, FontStyle.Regular) '4 spaces + 
            ft1 = New Font(szFont, 9) '4 spaces + 
            ftKtnAddrItem = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ftKtnOriOrderHdr = New Font(szFont, 14, FontStyle.Bold) '4 spaces + 
        ElseIf (nDtlStyle And 4) = 4 Then
            ftDrawing = New Font(szFont, 8, FontStyle.Bold Or nFontStyle)
            ftKtnOrderHdr = New Font(szFont, 8, FontStyle.Bold) '4 spaces + 
            ft1 = New Font(szFont, 7) '4 spaces + 
            ftKtnAddrItem = New Font(szFont, 8, FontStyle.Bold) '4 spaces + 
            ftKtnOriOrderHdr = New Font(szFont, 10, FontStyle.Bold) '4 spaces + 
        ElseIf (nDtlStyle And 8) = 8 Then
            ftDrawing = New Font(szFont, 18, FontStyle.Bold Or nFontStyle)
            ftKtnOrderHdr = New Font(szFont, 18, FontStyle.Bold) '4 spaces + 
            ft1 = New Font(szFont, 9) '4 spaces + 
            ftKtnAddrItem = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ftKtnOriOrderHdr = New Font(szFont, 14, FontStyle.Bold) '4 spaces + 
        ElseIf (nDtlStyle And 32) = 32 Then
            ftDrawing = New Font(szFont, 12, FontStyle.Bold Or nFontStyle)
            ftKtnOrderHdr = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ft1 = New Font(szFont, 9) '4 spaces + 
            ftKtnAddrItem = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ftKtnOriOrderHdr = New Font(szFont, 16, FontStyle.Bold) '4 spaces + 
        Else
            ftDrawing = New Font(szFont, 12, FontStyle.Bold Or nFontStyle)
            ftKtnOrderHdr = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ft1 = New Font(szFont, 9) '4 spaces + 
            ftKtnAddrItem = New Font(szFont, 12, FontStyle.Bold) '4 spaces + 
            ftKtnOriOrderHdr = New Font(szFont, 14, FontStyle.Bold) '4 spaces + 
        End If

        ' Vertical layout starts from the PrinterMargin_Dept_Top registry value, default 0, not
        ' from the page margin.
        nCurTop = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Dept_Top", "0"))
        Dim szMsg As String
        Dim nordertime_width As Integer
        Dim nContent_width As Integer
        'New Design
        If _dsPnt.Tables(2).Rows(0).Item("Str06").ToString().Trim = "" Then
            'do nothing
        Else
            ' A non-blank Str06 adds a banner: a small centred caption, the Str06 value centred in
            ' the large header font, then a rule.
            nCurTop = nCurTop + 10 'Add spaces after the kds heading
            szMsg = "Your order number is"
            sz = e.Graphics.MeasureString(szMsg, ft1)
            DrawCentre(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "")
            nCurTop += sz.Height + 2

            szMsg = _dsPnt.Tables(2).Rows(0).Item("Str06")
            sz = e.Graphics.MeasureString(szMsg, ftKtnOriOrderHdr)
            DrawCentre(szMsg, ftKtnOriOrderHdr, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "")
            nCurTop += sz.Height + 2

            DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
        End If

        If _bShowKtnName Then
            ' The department name comes from row 0 and is printed at the left in the large header
            ' font.
            szMsg = "Dept.: " + fdt.Rows(0)("pnthdrKtnName")
            sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
            DrawOut(szMsg, ftKtnOriOrderHdr, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
            nCurTop += sz.Height + 2
        End If
        If nKtnHeaderStyle = 0 Then
            'Normal
            If (nDtlStyle And 2) = 2 Then
                ' The sequence number is drawn without moving nCurTop, so it shares a row with the
                ' order number drawn on the opposite side.
                szMsg = CInt(mdUtil.mdVal(fdt.Rows(0)("pnthdrktnSeq"))).ToString
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
            End If
            If (nDtlStyle And 32) = 32 Then
                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                nordertime_width = sz.Width
                ' With detail bit 32 the order number is printed bare; otherwise it gets a 'Table:
                ' ' prefix. Either way it is right-aligned in this header style.
                szMsg = fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
                nCurTop += sz.Height + 2
            Else
                szMsg = "Table: " + fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
                nCurTop += sz.Height + 2
            End If

            ' A non-empty Str07 adds a table reference line under the order number.
            If _dsPnt.Tables(2).Rows(0).Item("Str07") <> "" Then
                szMsg = "Table Ref No: " + _dsPnt.Tables(2).Rows(0).Item("Str07")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
                nCurTop += sz.Height + 2
            End If

            If _bShowPax Then
                ' Pax uses the smaller bold font and is aligned to the same side as the order
                ' number.
                szMsg = "Pax: " & fdt.Rows(0)("pnthdrPax")
                sz = g.MeasureString(szMsg, ftKtnAddrItem)
                g.DrawString(szMsg, ftKtnAddrItem, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
                nCurTop += sz.Height + 2
            End If

            ' The change label and its time share one row, label left and time right-aligned. The
            ' row is not advanced here, so the ATT step or the rule below moves past it. New items
            ' and add-ons show this print's create time.
            If fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.NewItem Then
                ' New items get an empty label, so only the time shows on the row.
                szMsg = ""
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.ChangeItem Then
                szMsg = "Modify"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                ' Modify, cancel and move labels pair with the referenced print's create time
                ' rather than this print's.
                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.RemoveItem Then
                szMsg = "Cancel"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.MoveTable Then
                szMsg = "Move Table "
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                ' A table move takes a second row naming the old and the new order numbers.
                nCurTop += sz.Height + 5
                szMsg = "From " & fdt.Rows(0)("RefpnthdrOrderNo") & " Change To " & fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.AddOn Then
                szMsg = "ADD ON"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
            End If
            ' Unless print-style bit 4 is set, the creating user goes on the next row. The step
            ' uses sz from the last measured text, normally the time string or the move row.
            If (nStyle And 4) = 0 Then
                nCurTop = nCurTop + sz.Height
                szMsg = "ATT: " & fdt.Rows(0)("pnthdrCreateUser")
                sz = g.MeasureString(szMsg, ftKtnAddrItem)
                g.DrawString(szMsg, ftKtnAddrItem, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
            End If
        Else
            ' Mirrored layout: the sequence number goes right, and the order number and details go
            ' left.
            If (nDtlStyle And 2) = 2 Then
                szMsg = CInt(mdUtil.mdVal(fdt.Rows(0)("pnthdrktnSeq"))).ToString
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)
            End If
            If (nDtlStyle And 32) = 32 Then
                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                nContent_width = sz.Width
                szMsg = fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
                nCurTop += sz.Height + 2

            Else
                ' Left-aligned counterpart of the order-number line in the normal style.
                szMsg = "Table: " + fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
                nCurTop += sz.Height + 2
            End If

            If _dsPnt.Tables(2).Rows(0).Item("Str07") <> "" Then
                szMsg = "Table Ref No: " + _dsPnt.Tables(2).Rows(0).Item("Str07")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
                nCurTop += sz.Height + 2
            End If

            If _bShowPax Then
                szMsg = "Pax: " & fdt.Rows(0)("pnthdrPax")
                sz = g.MeasureString(szMsg, ftKtnAddrItem)
                g.DrawString(szMsg, ftKtnAddrItem, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
                nCurTop += sz.Height + 2
            End If

            ' As above, the label and time share one row, but here the label is right-aligned and
            ' the time sits at the left.
            If fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.NewItem Then
                szMsg = ""
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.ChangeItem Then
                szMsg = "Modify"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.RemoveItem Then
                szMsg = "Cancel"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.MoveTable Then
                szMsg = "Move Table "
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                szMsg = CDate(fdt.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

                nCurTop += sz.Height + 5
                szMsg = "From " & fdt.Rows(0)("RefpnthdrOrderNo") & " Change To " & fdt.Rows(0)("pnthdrOrderNo")
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)

            ElseIf fdt.Rows(i)("pnthdrType") = mdConst.enumPntHdrType.AddOn Then
                szMsg = "ADD ON"
                sz = g.MeasureString(szMsg, ftKtnOriOrderHdr)
                g.DrawString(szMsg, ftKtnOriOrderHdr, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Right - sz.Width, nCurTop)

                szMsg = CDate(fdt.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = g.MeasureString(szMsg, ft1)
                g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
            End If
            If (nStyle And 4) = 0 Then
                nCurTop = nCurTop + sz.Height
                szMsg = "ATT: " & fdt.Rows(0)("pnthdrCreateUser")
                sz = g.MeasureString(szMsg, ftKtnAddrItem)
                g.DrawString(szMsg, ftKtnAddrItem, System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, nCurTop)
            End If
        End If
        ' Moves past the last header row by the height of whatever sz last measured, plus 5.
        nCurTop += sz.Height + 5
        szMsg = "-"
        ' Dashes are added one at a time until the measured width reaches the margin width. The
        ' rule is always at least two dashes long.
        While True
            szMsg += "-"
            ' Each pass remeasures the whole string in the small font. The loop stops at the first
            ' length that reaches the margin width, so the rule may run slightly past it.
            sz = g.MeasureString(szMsg, ft1)
            If e.MarginBounds.Width <= sz.Width Then
                Exit While
            End If
        End While
        g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
            e.MarginBounds.Left, nCurTop)
        nCurTop += sz.Height + 4
        ' DBNull is checked first, so the string comparison only ever sees text. A table memo gets
        ' extra space above and a second dash rule below.
        If Not IsDBNull(fdt.Rows(0)("pnthdrTableMemo")) AndAlso _
           fdt.Rows(0)("pnthdrTableMemo") <> "" Then
            szMsg = fdt.Rows(0)("pnthdrTableMemo")
            sz = g.MeasureString(szMsg, ftKtnOrderHdr)
            nCurTop = nCurTop + sz.Height + 4
            DrawOut(szMsg, ftKtnOrderHdr, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
            ' Leaves two text rows of the memo's height below it before the closing rule.
            nCurTop = nCurTop + sz.Height + sz.Height
            szMsg = "-"
            While True
                szMsg += "-"
                sz = g.MeasureString(szMsg, ft1)
                If e.MarginBounds.Width <= sz.Width Then
                    Exit While
                End If
            End While
            g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                e.MarginBounds.Left, nCurTop)
            nCurTop += sz.Height + 4
        End If

        ' Finds the widest quantity text, at least 10, so every description starts at the same x.
        ' Example: quantities 1 and 12.5 format as '1x' and '12.5x'; the width of '12.5x' becomes
        ' nOrgNoLen, and descriptions begin at Left + that width + 8.
        nOrgNoLen = 10
        For i = 0 To fdt.Rows.Count - 1
            If Not IsDBNull(fdt.Rows(i)("pntdtlQty")) Then
                ' Quantities show up to four decimals with no trailing zeros, e.g. 2 gives '2x'
                ' and 0.25 gives '0.25x'.
                szMsg = CDec(fdt.Rows(i)("pntdtlQty")).ToString("##0.####") + "x"
                sz = g.MeasureString(szMsg, ftKtnOrderHdr)
                If nOrgNoLen < sz.Width Then
                    nOrgNoLen = sz.Width
                End If
            End If
        Next
        For i = 0 To fdt.Rows.Count - 1
            ' Between items, unless print-style bit 2 is set, a dash rule indented 25 and
            ' shortened by 25 separates the rows. No rule goes above the first item.
            If i <> 0 Then
                If (nStyle And 2) <> 0 Then

                Else
                    szMsg = "-"
                    While True
                        szMsg += "-"
                        sz = g.MeasureString(szMsg, ft1)
                        If e.MarginBounds.Width - 25 <= sz.Width Then
                            Exit While
                        End If
                    End While
                    g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                        e.MarginBounds.Left + 25, nCurTop)
                    ' The indented rule's own height moves the next item down.
                    nCurTop = nCurTop + sz.Height
                End If

            End If

            bHasPrice = True
            ' Only the quantity is skipped for such a line. The price text below and the running
            ' total still use the row.
            If (nDtlStyle And 32) = 32 AndAlso _
                fdt.Rows(i)("pntdtlPrice") < 0 Then
                'do not print negative income
                bHasPrice = False
            End If
            ' A DBNull quantity draws nothing and leaves sz as previously measured, and that value
            ' then sets this row's height.
            If bHasPrice AndAlso Not IsDBNull(fdt.Rows(i)("pntdtlQty")) Then
                szMsg = CDec(fdt.Rows(i)("pntdtlQty")).ToString("##0.####") + "x"
                ' Only the first item row uses the emphasised font, and only when that font is
                ' struck through.
                If nFontStyle <> FontStyle.Regular AndAlso i = 0 Then
                    sz = g.MeasureString(szMsg, ftDrawing)
                    g.DrawString(szMsg, ftDrawing, System.Drawing.Brushes.Black, _
                        e.MarginBounds.Left, nCurTop)
                Else
                    sz = g.MeasureString(szMsg, ftKtnOrderHdr)
                    g.DrawString(szMsg, ftKtnOrderHdr, System.Drawing.Brushes.Black, _
                        e.MarginBounds.Left, nCurTop)
                End If
            End If

            ' Example with price 3.50, add-on 0.50 and quantity 2: style 1 gives '3.50', 2 gives
            ' '7.00', 3 gives '4.00' and 4 gives '8.00'.
            Select Case True
                Case nKtnShowItemPriceStyle = 1
                    ' Values pass through mdVal before CDec. The format adds thousands separators
                    ' and two decimals with a leading minus, e.g. 1234.5 becomes '1,234.50'.
                    szMsg = CDec(mdUtil.mdVal(fdt.Rows(i)("pntdtlPrice"))).ToString("#,##0.00;-#,##0.00")
                Case nKtnShowItemPriceStyle = 3
                    szMsg = CDec(mdUtil.mdVal(fdt.Rows(i)("pntdtlPrice")) + _
                            mdUtil.mdVal(fdt.Rows(i)("pntdtlPropAddAmt"))).ToString("#,##0.00;-#,##0.00")
                Case nKtnShowItemPriceStyle = 4
                    szMsg = CDec((mdUtil.mdVal(fdt.Rows(i)("pntdtlPrice")) + _
                            mdUtil.mdVal(fdt.Rows(i)("pntdtlPropAddAmt"))) * mdUtil.mdVal(fdt.Rows(i)("pntdtlQty"))).ToString("#,##0.00;-#,##0.00")
                Case nKtnShowItemPriceStyle = 2
                    szMsg = CDec((mdUtil.mdVal(fdt.Rows(i)("pntdtlPrice")) * _
                    mdUtil.mdVal(fdt.Rows(i)("pntdtlQty")))).ToString("#,##0.00;-#,##0.00")
                Case Else
                    szMsg = ""
            End Select
            ' The price is right-aligned, and its width plus 5 becomes the right reserve for the
            ' description.
            If szMsg <> "" Then
                If nFontStyle <> FontStyle.Regular AndAlso i = 0 Then
                    szPrice = g.MeasureString(szMsg, ftDrawing)
                    g.DrawString(szMsg, ftDrawing, System.Drawing.Brushes.Black, _
                        e.MarginBounds.Right - szPrice.Width, nCurTop)
                Else
                    szPrice = g.MeasureString(szMsg, ftKtnOrderHdr)
                    g.DrawString(szMsg, ftKtnOrderHdr, System.Drawing.Brushes.Black, _
                        e.MarginBounds.Right - szPrice.Width, nCurTop)
                End If
                szPrice.Width = szPrice.Width + 5
            Else
                ' With no price text, only a 5-unit gap is reserved at the right.
                szPrice.Width = 5
            End If

            ' The total adds (price + add-on) × quantity for every row, whatever the price style
            ' and even when the quantity was hidden. Example: rows (3.50 + 0.50) × 2 and 5.00 × 1
            ' give 13.00.
            nTotal += (mdUtil.mdVal(fdt.Rows(i)("pntdtlPrice")) + _
                        mdUtil.mdVal(fdt.Rows(i)("pntdtlPropAddAmt"))) * mdUtil.mdVal(fdt.Rows(i)("pntdtlQty"))

            ' Bit 8 joins description and properties on one line as 'description : properties';
            ' otherwise properties go on a following line indented 25. The property string from
            ' pntdtlDesp3 passes through PropStringRemoveTableProp with _szTablePropCode, then
            ' PropStringToView.
            If (nStyle And 8) <> 0 Then
                szMsg = fdt.Rows(i)("pntdtlDesp1")
                szPropString = PropStringRemoveTableProp(CStr(fdt.Rows(i)("pntdtlDesp3")), _szTablePropCode)
                szMsg = szMsg + " : " + clsCommon.PropStringToView(szPropString, _nPropListType)

                If nFontStyle <> FontStyle.Regular AndAlso i = 0 Then
                    DrawOut(szMsg, ftDrawing, e.MarginBounds.Left + nOrgNoLen + 8, nCurTop, _
                            e.MarginBounds.Right - szPrice.Width, e.Graphics, e, "", True)
                Else
                    DrawOut(szMsg, ftKtnOrderHdr, e.MarginBounds.Left + nOrgNoLen + 8, nCurTop, _
                            e.MarginBounds.Right - szPrice.Width, e.Graphics, e, "", True)
                End If
            Else

                ' The description is drawn between the quantity column and the price reserve.
                szMsg = fdt.Rows(i)("pntdtlDesp1")
                If nFontStyle <> FontStyle.Regular AndAlso i = 0 Then
                    DrawOut(szMsg, ftDrawing, e.MarginBounds.Left + nOrgNoLen + 8, nCurTop, _
                            e.MarginBounds.Right - szPrice.Width, e.Graphics, e, "", True)
                Else
                    DrawOut(szMsg, ftKtnOrderHdr, e.MarginBounds.Left + nOrgNoLen + 8, nCurTop, _
                            e.MarginBounds.Right - szPrice.Width, e.Graphics, e, "", True)
                End If
                szPropString = PropStringRemoveTableProp(CStr(fdt.Rows(i)("pntdtlDesp3")), _szTablePropCode)
                szMsg = clsCommon.PropStringToView(szPropString, _nPropListType)
                ' The extra property line is added only when the view text is not empty. It is
                ' stepped down by the quantity row's height.
                If szMsg.Length > 0 Then
                    nCurTop = nCurTop + sz.Height
                    If nFontStyle <> FontStyle.Regular AndAlso i = 0 Then
                        ' The property line spans from 25 past the left margin to 6 beyond the
                        ' right one, since no price sits on that row.
                        DrawOut(szMsg, ftDrawing, e.MarginBounds.Left + 25, nCurTop, e.MarginBounds.Right + 6, e.Graphics, e, "", True)
                    Else
                        DrawOut(szMsg, ftKtnOrderHdr, e.MarginBounds.Left + 25, nCurTop, e.MarginBounds.Right + 6, e.Graphics, e, "", True)
                    End If
                End If
            End If
            ' The row advance uses sz from the quantity text, not the height of the description as
            ' drawn.
            nCurTop = nCurTop + sz.Height
        Next i

        ' With print-style bit 1, a rule and a right-aligned total follow. The total uses the
        ' emphasised font, so it is struck through in the same cases as the first item.
        If (nStyle And 1) <> 0 Then
            DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
            nCurTop += 3
            szPrice = g.MeasureString(szMsg, ftDrawing)
            nCurTop = nCurTop + sz.Height

            ' Example: nTotal 13 prints as 'Total (' + currency symbol + '): 13.00'.
            szMsg = "Total (" & mdConst.gszCurrencySymbol & "): " + CDec(nTotal).ToString("#,##0.00;-#,##0.00")
            szPrice = g.MeasureString(szMsg, ftDrawing)
            g.DrawString(szMsg, ftDrawing, System.Drawing.Brushes.Black, _
                e.MarginBounds.Right - szPrice.Width, nCurTop)
            nCurTop += sz.Height + 2
        End If

        ' bIsDrawLine makes sure exactly one rule goes above the footer, drawn by whichever
        ' optional block prints first.
        Dim bIsDrawLine As Boolean = False
        ' Schedule time (Str11) and eOrder number (Str10) print whenever their strings are not
        ' empty, with no registry switch.
        If _dsPnt.Tables(2).Rows(0).Item("Str11") <> "" Then
            bIsDrawLine = True
            DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
            szMsg = "Schedule Time: " & _dsPnt.Tables(2).Rows(0).Item("Str11")
            sz = e.Graphics.MeasureString(szMsg, ft1)
            DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
            nCurTop += sz.Height + 2
        End If
        If _dsPnt.Tables(2).Rows(0).Item("Str10") <> "" Then
            If bIsDrawLine = False Then
                bIsDrawLine = True
                DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
            End If
            szMsg = "eOrder #: " & _dsPnt.Tables(2).Rows(0).Item("Str10")
            sz = e.Graphics.MeasureString(szMsg, ft1)
            DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
            nCurTop += sz.Height + 2
        End If
        ' Memo and delivery address stay off unless their registry value is exactly '1'; each
        ' prints as a caption line followed by the value on its own line.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvMemo", "0") = "1" Then
            If _dsPnt.Tables(2).Rows(0).Item("Str08") <> "" Then
                If bIsDrawLine = False Then
                    bIsDrawLine = True
                    DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
                End If
                szMsg = "Memo : "
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
                szMsg = _dsPnt.Tables(2).Rows(0).Item("Str08")
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
            End If
        End If

        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvAddr", "0") = "1" Then
            If _dsPnt.Tables(2).Rows(0).Item("Str09") <> "" Then
                If bIsDrawLine = False Then
                    bIsDrawLine = True
                    DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
                End If
                szMsg = "Delivery Address : "
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
                szMsg = _dsPnt.Tables(2).Rows(0).Item("Str09")
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
            End If
        End If
        ' Name, email and phone default to '1', so they print whenever their string is not empty
        ' unless the registry switches them off.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowEorderName", "1") = "1" Then
            If _dsPnt.Tables(2).Rows(0).Item("Str12") <> "" Then
                If bIsDrawLine = False Then
                    bIsDrawLine = True
                    DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
                End If
                szMsg = "Name : " & _dsPnt.Tables(2).Rows(0).Item("Str12")
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
            End If
        End If
        If mdRegistry.mdRegGetLocalMachineString("KtnShowEorderEmail", "1") = "1" Then
            If _dsPnt.Tables(2).Rows(0).Item("Str13") <> "" Then
                If bIsDrawLine = False Then
                    bIsDrawLine = True
                    DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
                End If
                szMsg = "Email : " & _dsPnt.Tables(2).Rows(0).Item("Str13")
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
            End If
        End If
        If mdRegistry.mdRegGetLocalMachineString("KtnShowEorderPhone", "1") = "1" Then
            If _dsPnt.Tables(2).Rows(0).Item("Str14") <> "" Then
                If bIsDrawLine = False Then
                    bIsDrawLine = True
                    DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
                End If
                szMsg = "Phone : " & _dsPnt.Tables(2).Rows(0).Item("Str14")
                sz = e.Graphics.MeasureString(szMsg, ft1)
                DrawOut(szMsg, ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, e, "", True)
                nCurTop += sz.Height + 2
            End If
        End If

        ' A double rule 3 apart closes the slip. The ticket number from pnthdrIndex goes
        ' right-aligned one text row below it.
        DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
        nCurTop += 3
        DrawLine(ft1, e.MarginBounds.Left, nCurTop, e.MarginBounds.Right, e.Graphics, False)
        ' CInt converts pnthdrIndex to a whole number before formatting.
        szMsg = "Ticket no: " + CInt(fdt.Rows(0)("pnthdrIndex")).ToString()
        sz = g.MeasureString(szMsg, ft1)
        nCurTop = nCurTop + sz.Height + 3
        g.DrawString(szMsg, ft1, System.Drawing.Brushes.Black, _
                e.MarginBounds.Right - sz.Width, nCurTop)

        ' Records the page bounds, resets _nPrevTop to 0, and stores the height used plus 30.
        _nPrintPageWidth = e.PageBounds.Width : _nPrintPageHeight = e.PageBounds.Height
        _nPrevTop = 0 : _nPrintHeight = nCurTop + 30
        ' The fonts are created on each call, so each one is disposed once drawing is finished.
        ft1.Dispose() : ftKtnAddrItem.Dispose() : ftKtnOriOrderHdr.Dispose() : ftKtnOrderHdr.Dispose() : ftDrawing.Dispose()
        ' All content goes on this one page; anything past the page bottom is not carried onto
        ' another page.
        e.HasMorePages = False
    End Sub

End Class
