' Prints a single-page slip announcing a newly received e-order, reading the order from the
' "ListOfTrnHdr" and "ListOfTrnDtl" tables of _dsPnt and the company name from _dtCompInfo. The
' page handler lays out a centred heading, one labelled line per non-empty header field, one or
' two lines per detail row, and, unless the e-order setting hides amounts, a totals block. Drawing
' goes through the class's DrawCentre, DrawOut, DrawRight and DrawLine helpers at a running
' vertical position that each printed line pushes down. The heading uses fonts built from
' _szFontRptName, while the items and totals use a font face and size offset read from the local
' machine registry.
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Page handler that draws the whole slip in one pass; only row 0 of the header table is read,
    ''' so that table must hold at least one row.
    ''' </summary>
    Private Sub PrintDoc_EOrderNewOrderList(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim sTemp, sFontName As String
        Dim dtTrnHdr, dtTrnDtl As DataTable
        Dim rowTrnDtl As DataRow
        Dim fixFontS8, fixFont, FB, fixFontBie As Font
        Dim lfixFontSize As Integer
        Dim sngTempAmount As Decimal
        Dim lTempCal As Integer
        Const lSpaceHeight As Integer = 5
        Const lNewLineBuffer As Integer = 1
        Dim oTextSize As SizeF
        Dim sCmpHead, sTempVar As String
        Dim varTemp2 As Integer
        Dim lHeightLimit As Integer
        Dim relativeTopMargin As Integer
        Dim relativeLeftMargin As Integer

        ' A negative margin height means the paper cannot hold the margins, so the print job is
        ' cancelled before anything is drawn.
        With e.MarginBounds
            relativeTopMargin = .Top
            relativeLeftMargin = .Left
            If .Height < 0 Then
                e.Cancel = True
                MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End With

        ' Zero offset here keeps the heading fonts at their base sizes of 6, 10, 11 and 16 points;
        ' the registry offset is applied only later.
        Dim _newFontSize As Integer = 0
        sFontName = _szFontRptName
        fixFontS8 = New Font(sFontName, 6 + _newFontSize)
        fixFont = New Font(sFontName, 10 + _newFontSize)
        fixFontBie = New Font(sFontName, 11 + _newFontSize)
        FB = New Font(sFontName, 16 + _newFontSize)
        lfixFontSize = 0
        ' lHeightLimit is the Y cursor. Each line is drawn at it and then advanced by that line's
        ' measured height plus a gap.
        lHeightLimit = e.MarginBounds.Top
        dtTrnHdr = _dsPnt.Tables("ListOfTrnHdr")
        dtTrnDtl = _dsPnt.Tables("ListOfTrnDtl")
        ' The first row of _dtCompInfo must exist, or this read fails before anything is printed.
        sCmpHead = _dtCompInfo.Rows(0).Item("cmpName")
        oTextSize = e.Graphics.MeasureString(sCmpHead, fixFont)
        Call DrawCentre(sCmpHead, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "")
        ' The company line gets the larger 5-unit gap, so a measured height of 16 moves the cursor
        ' down 21; later lines use the 1-unit buffer.
        lHeightLimit += oTextSize.Height + lSpaceHeight
        sCmpHead = "New eOrder Received"
        oTextSize = e.Graphics.MeasureString(sCmpHead, fixFontBie)
        Call DrawCentre(sCmpHead, fixFontBie, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "")
        lHeightLimit += oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        Call DrawLine(fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, False)
        sTemp = "Order No : " & dtTrnHdr.Rows(0).Item("oa")
        oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
        Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
        lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.

        sTemp = "Schd Type : " & mdGetSchdType(dtTrnHdr.Rows(0).Item("mw"))
        oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
        Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
        lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.

        ' A zero in "ld" makes the date come from "mx" with True as the second argument; otherwise
        ' "ld" is used with False. In both cases the date prints as day/month/year followed by
        ' gszTimeFormat.
        If dtTrnHdr.Rows(0).Item("ld") = 0 Then
            sTemp = "Schd Date : " & CDate(mdConvertLongToDate(dtTrnHdr.Rows(0).Item("mx"), True)).ToString("dd/MM/yyyy " & gszTimeFormat)
        Else
            sTemp = "Schd Date : " & CDate(mdConvertLongToDate(dtTrnHdr.Rows(0).Item("ld"), False)).ToString("dd/MM/yyyy " & gszTimeFormat)
        End If
        oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
        Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
        lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.

        ' Each optional field from here on is printed and advances the cursor only when its value
        ' is not empty, so blank fields leave no gap.
        If dtTrnHdr.Rows(0).Item("lz") <> "" Then
            sTemp = "Table : " & dtTrnHdr.Rows(0).Item("lz")
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        End If

        If mdVal(dtTrnHdr.Rows(0).Item("ot")) > 0 Then
            ' CInt rounds to the nearest whole number with half-to-even, so a value of 2.5 prints
            ' as 2 and 3.5 prints as 4.
            sTemp = "Pax : " & CInt(mdVal(dtTrnHdr.Rows(0).Item("ot")))
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        End If

        If dtTrnHdr.Rows(0).Item("ez") <> "" Then
            sTemp = "Name : " & dtTrnHdr.Rows(0).Item("ez")
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        End If

        If dtTrnHdr.Rows(0).Item("y") <> "" Then
            sTemp = "Tel No : " & dtTrnHdr.Rows(0).Item("y")
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        End If
        If dtTrnHdr.Rows(0).Item("en") <> "" Then
            sTemp = "Address : " & dtTrnHdr.Rows(0).Item("en")
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            ' The cursor advance is measured from the single word "Address", not from the drawn
            ' text, so it always moves down exactly one fixFont line. The memo below is handled
            ' the same way.
            sTemp = "Address"
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer
        End If
        If dtTrnHdr.Rows(0).Item("dy") <> "" Then
            sTemp = "Memo : " & dtTrnHdr.Rows(0).Item("dy")
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            sTemp = "Memo"
            oTextSize = e.Graphics.MeasureString(sTemp, fixFont)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer
        End If

        Call DrawLine(fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, False)

        ' From here on the fonts come from the NewOrderListFontPoint and NewOrderListFontName
        ' registry values. A stored "2" makes the item font 12 points; a missing value keeps
        ' offset 0 and the report font face.
        _newFontSize = mdVal(mdRegGetLocalMachineString("NewOrderListFontPoint", "0"))
        sFontName = mdRegGetLocalMachineString("NewOrderListFontName", _szFontRptName)
        ' The heading fonts are disposed before the variables are reassigned, so their GDI handles
        ' are released and not leaked.
        fixFontS8.Dispose()
        fixFont.Dispose()
        fixFontBie.Dispose()
        FB.Dispose()
        fixFontS8 = New Font(sFontName, 6 + _newFontSize)
        fixFont = New Font(sFontName, 10 + _newFontSize)
        fixFontBie = New Font(sFontName, 11 + _newFontSize)
        FB = New Font(sFontName, 16 + _newFontSize)

        ' The width of "000" in the new font becomes the indent for item text, leaving room for
        ' the quantity printed at the left margin.
        sTempVar = "000"
        oTextSize = e.Graphics.MeasureString(sTempVar, fixFont)
        varTemp2 = oTextSize.Width
        sTempVar = "1,000.00"
        oTextSize = e.Graphics.MeasureString(sTempVar, fixFont)
        lTempCal = 0
        ' lTempCal is the width kept free on the right for amounts, sized to "1,000.00". When the
        ' OrderReceiveDoNotShowAmount bit is set it stays 0, and the item text uses the full
        ' width.
        If (_lEorderSetting And enumEOrder_Setting.OrderReceiveDoNotShowAmount) = 0 Then lTempCal = oTextSize.Width

        For Each rowTrnDtl In dtTrnDtl.Rows
            ' The quantity is printed with up to four decimals and no trailing zeros, so 2 prints
            ' as "2" and 1.5 as "1.5".
            sTemp = CDec(rowTrnDtl.Item("lo")).ToString("##0.####")
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
            If (_lEorderSetting And enumEOrder_Setting.OrderReceiveDoNotShowAmount) = 0 Then
                sTemp = CDec(rowTrnDtl.Item("lt")).ToString("#,##0.00;-#,##0.00")
                Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            End If
            ' When "ln" is empty or "#", only "ll" is printed. Otherwise the two values are
            ' joined, so "ll" = "Rice" and "ln" = "Large" print as "Rice, Large".
            If rowTrnDtl.Item("ln") = "" OrElse rowTrnDtl.Item("ln") = "#" Then
                sTemp = rowTrnDtl.Item("ll")
            Else
                sTemp = rowTrnDtl.Item("ll") & ", " & rowTrnDtl.Item("ln")
            End If
            Call DrawOut(sTemp, fixFont, e.MarginBounds.Left + varTemp2, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
            ' The row advance reuses oTextSize from the "1,000.00" measurement in the current
            ' font, so every item line steps by one font height plus 2. Long text wrapped by
            ' DrawOut does not add extra height.
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer + 1 'add new line buffer and add 1 for better display

            ' A non-empty "lm" value is converted by clsCommon.PropCodeToView into a comma list.
            ' It is printed on its own indented line under the item.
            sTemp = rowTrnDtl.Item("lm")
            If sTemp <> "" Then
                sTemp = clsCommon.PropCodeToView(sTemp, enumPropListType.Comma)
                Call DrawOut(sTemp, fixFont, e.MarginBounds.Left + varTemp2, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer + 1 'add new line buffer and add 1 for better display
            End If
        Next

        ' The whole totals block depends on the same amount-hiding bit as the item prices.
        If (_lEorderSetting And enumEOrder_Setting.OrderReceiveDoNotShowAmount) = 0 Then
            ' The breakdown appears only when "og", "oh" or "rs" is positive or "oi" is nonzero.
            ' "oi" is tested with <> because a negative rounding still has to be shown.
            If mdVal(dtTrnHdr.Rows(0).Item("og")) > 0 OrElse mdVal(dtTrnHdr.Rows(0).Item("oh")) > 0 OrElse mdVal(dtTrnHdr.Rows(0).Item("rs")) > 0 OrElse mdVal(dtTrnHdr.Rows(0).Item("oi")) <> 0 Then
                Call DrawLine(fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, False)
                sTemp = "Sub Total :"
                ' Labels are right-aligned to Right minus lTempCal, so they end where the amount
                ' column starts. The amounts are right-aligned to the margin itself.
                Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                sTemp = mdVal(dtTrnHdr.Rows(0).Item("rq")).ToString("#,##0.00;-#,##0.00")
                Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
                lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
                If mdVal(dtTrnHdr.Rows(0).Item("og")) > 0 Then
                    sTemp = "Tax :"
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                    sTemp = mdVal(dtTrnHdr.Rows(0).Item("og")).ToString("#,##0.00;-#,##0.00")
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
                    lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
                End If
                If mdVal(dtTrnHdr.Rows(0).Item("oh")) > 0 Then
                    sTemp = "Service Charge :"
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                    sTemp = mdVal(dtTrnHdr.Rows(0).Item("oh")).ToString("#,##0.00;-#,##0.00")
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
                    lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
                End If

                If mdVal(dtTrnHdr.Rows(0).Item("rs")) > 0 Then
                    sTemp = "Delivery Charge :"
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                    sTemp = mdVal(dtTrnHdr.Rows(0).Item("rs")).ToString("#,##0.00;-#,##0.00")
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
                    lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
                End If

                If mdVal(dtTrnHdr.Rows(0).Item("oi")) <> 0 Then
                    sTemp = "Rounding :"
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
                    sTemp = mdVal(dtTrnHdr.Rows(0).Item("oi")).ToString("#,##0.00;-#,##0.00")
                    Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
                    lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
                End If

            End If

            ' Round Amount, Payment Amount and Balance Amount are printed whenever amounts are
            ' shown, even when the breakdown above is skipped.
            Call DrawLine(fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, False)
            sTemp = "Round Amount :"
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
            sTemp = mdVal(dtTrnHdr.Rows(0).Item("oj")).ToString("#,##0.00;-#,##0.00")
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.

            sTemp = "Payment Amount :"
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
            sTemp = mdVal(dtTrnHdr.Rows(0).Item("lh")).ToString("#,##0.00;-#,##0.00")
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.

            ' The balance is held as Decimal. For example, 25.50 minus 30.00 gives -4.50, which
            ' the negative format section prints as "-4.50".
            sngTempAmount = mdVal(dtTrnHdr.Rows(0).Item("oj")) - mdVal(dtTrnHdr.Rows(0).Item("lh")) 'oj = round amount, lh = paid amount
            sTemp = "Balance Amount :"
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right - lTempCal, e.Graphics, e, "", True)
            sTemp = sngTempAmount.ToString("#,##0.00;-#,##0.00")
            Call DrawRight(sTemp, fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, e, "", True)
            lHeightLimit = lHeightLimit + oTextSize.Height + lNewLineBuffer  ' add new line buffer.
        End If
        Call DrawLine(fixFont, e.MarginBounds.Left, lHeightLimit, e.MarginBounds.Right, e.Graphics, False)
        ' The registry-based fonts created after the heading are released here at the end of the
        ' page.
        fixFontS8.Dispose()
        fixFont.Dispose()
        fixFontBie.Dispose()
        FB.Dispose()

        ' The slip always ends on this page, so the print job finishes after one page.
        e.HasMorePages = False
    End Sub

End Class
