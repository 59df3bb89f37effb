' Prints a captain order report onto a page. It prints a centred header first: the company name,
' an optional branch name, the print title and a fixed caption. Then it walks the CaptainCategory
' table, printing a captain heading with Qty and Amount column heads each time the captain
' changes, followed by one line per item. Every draw is gated on _bDraw, which resets to False on
' each call and is handed to DoPage with Y after each vertical advance. When DoPage returns True,
' printing jumps to DONE, where the fonts are released.
Partial Public Class clsPrintPOS

    Private Sub PrintDoc_CaptainCategory(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim X, Y As Integer
        Dim rptFont, rptFontBold As Font
        Dim tDt As DataTable
        Dim strPrint As String
        Dim yPos, xPos As Integer
        Dim nQtyW, nAmtW As Integer
        Dim SizeF As SizeF
        Dim szLastCaptain As String

        yPos = e.MarginBounds.Top
        xPos = e.MarginBounds.Left
        nQtyW = 30
        nAmtW = 30
        e.HasMorePages = False
        _bDraw = False
        ' A negative printable height means the page setup cannot fit anything, so the job is
        ' cancelled before any font is created; that is why this exit skips DONE.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        rptFont = New Drawing.Font(_szFontRptName, 8, FontStyle.Regular)
        rptFontBold = New Drawing.Font(_szFontRptName, 10, FontStyle.Bold)

        ' /////////////////////////////////////////////////////
        ' Calculate numeric column width
        strPrint = "0000.00"
        ' Column widths come from measuring sample strings in the report font, so they scale with
        ' the chosen font rather than staying at the fixed starting values.
        SizeF = e.Graphics.MeasureString(strPrint, rptFont)
        nQtyW = SizeF.Width
        strPrint = "00" & "WW" & "0,000.00"
        SizeF = e.Graphics.MeasureString(strPrint, rptFont)
        ' The amount column is the rightmost block; quantities and their header end at its left
        ' edge, Right - nAmtW.
        nAmtW = SizeF.Width
        ' /////////////////////////////////////////////////////

        X = 0
        Y = e.MarginBounds.Top
        If Me.DoPage(Y, _bDraw, e) Then
            GoTo DONE
        End If

        ' Assumes the company table holds at least one row; only its first row is read.
        strPrint = _dtCompInfo.Rows(0)("cmpName")
        SizeF = e.Graphics.MeasureString(strPrint, rptFontBold)
        If _bDraw Then
            ' Centring formula: with Left 50, Right 550 and a text width of 100, x = (50 + 550 -
            ' 100) / 2 = 250.
            e.Graphics.DrawString(strPrint, rptFontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
        End If
        Y += SizeF.Height + 5
        If Me.DoPage(Y, _bDraw, e) Then
            GoTo DONE
        End If

        ' Center Branch name if available
        If _dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then
            strPrint = _dtCompInfo.Rows(0)("cmpBchName")
            SizeF = e.Graphics.MeasureString(strPrint, rptFontBold)
            If _bDraw Then
                e.Graphics.DrawString(strPrint, rptFontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
            End If
            Y += SizeF.Height + 5
            If Me.DoPage(Y, _bDraw, e) Then
                GoTo DONE
            End If
        End If

        strPrint = _szPrintTitle
        SizeF = e.Graphics.MeasureString(strPrint, rptFontBold)
        If _bDraw Then
            e.Graphics.DrawString(strPrint, rptFontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
        End If
        Y += SizeF.Height + 1
        If Me.DoPage(Y, _bDraw, e) Then
            GoTo DONE
        End If
        Me.DrawLine(rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right, e.Graphics, False)

        strPrint = "Captain Order List"
        SizeF = e.Graphics.MeasureString(strPrint, rptFontBold)
        If _bDraw Then
            e.Graphics.DrawString(strPrint, rptFontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
        End If
        Y += SizeF.Height + 1
        If Me.DoPage(Y, _bDraw, e) Then
            GoTo DONE
        End If
        Me.DrawLine(rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right, e.Graphics, False)

        ' ----------------------------------------------------
        tDt = _dsPnt.Tables("CaptainCategory")
        szLastCaptain = ""
        For X = 0 To tDt.Rows.Count - 1
            ' Grouping only compares with the previous row, so rows must arrive ordered by
            ' captain; a captain appearing in two separate runs gets two headings.
            If szLastCaptain <> tDt.Rows(X)("Captain") Then
                szLastCaptain = tDt.Rows(X)("Captain")
                Me.DrawLine(rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right, e.Graphics, False)

                strPrint = tDt.Rows(X)("Captain")
                SizeF = e.Graphics.MeasureString(strPrint, rptFontBold)
                If _bDraw Then
                    e.Graphics.DrawString(strPrint, rptFontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
                End If
                Y += SizeF.Height + 1
                If Me.DoPage(Y, _bDraw, e) Then
                    GoTo DONE
                End If

                Me.DrawLine(rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right, e.Graphics, False)
                ' Quantity Header
                strPrint = "Qty"
                SizeF = e.Graphics.MeasureString(strPrint, rptFont)
                If _bDraw Then
                    ' The Qty header is right-aligned against the left edge of the amount column,
                    ' so it lines up over the quantities printed below.
                    e.Graphics.DrawString(strPrint, rptFont, Brushes.Black, e.MarginBounds.Right - nAmtW - SizeF.Width, Y)
                End If
                strPrint = "Amount"
                SizeF = e.Graphics.MeasureString(strPrint, rptFont)
                If _bDraw Then
                    e.Graphics.DrawString(strPrint, rptFont, Brushes.Black, e.MarginBounds.Right - SizeF.Width, Y)
                End If
                Y += SizeF.Height + 1
                If Me.DoPage(Y, _bDraw, e) Then
                    GoTo DONE
                End If
            End If

            ' Description
            strPrint = tDt.Rows(X)("ktnName").ToString()
            SizeF = e.Graphics.MeasureString(strPrint, rptFont)
            Dim szRest As String = ""
            ' The description is limited to the space left of the amount column, so long names are
            ' kept from overrunning the numbers.
            DrawOut(strPrint, rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right - nAmtW, e.Graphics, e, szRest, True)

            ' Quantity
            strPrint = CDec(tDt.Rows(X)("Qty")).ToString("##0.####")
            ' The format drops trailing zeros, so 3 prints as "3" and 2.5 as "2.5"; the result is
            ' right-aligned to end at the amount column's left edge.
            SizeF = e.Graphics.MeasureString(strPrint, rptFont)
            If _bDraw Then
                e.Graphics.DrawString(strPrint, rptFont, Brushes.Black, e.MarginBounds.Right - nAmtW - SizeF.Width, Y)
            End If

            ' Amount
            strPrint = CDec(tDt.Rows(X)("Amount")).ToString("#,##0.00;-#,##0.00")
            ' Amounts always show two decimals with thousands grouping; -1234.5 prints as
            ' "-1,234.50", flush with the right margin.
            SizeF = e.Graphics.MeasureString(strPrint, rptFont)
            If _bDraw Then
                e.Graphics.DrawString(strPrint, rptFont, Brushes.Black, e.MarginBounds.Right - SizeF.Width, Y)
            End If
            ' The line advance uses the amount's measured height, since the quantity and amount
            ' share this row.
            Y += SizeF.Height + 1
            If Me.DoPage(Y, _bDraw, e) Then
                GoTo DONE
            End If
        Next

        ' Adds one more line of space, reusing the last measured height, before the closing rule
        ' and end marker.
        Y += SizeF.Height + 1
        If Me.DoPage(Y, _bDraw, e) Then
            GoTo DONE
        End If
        Me.DrawLine(rptFont, e.MarginBounds.Left, Y, e.MarginBounds.Right, e.Graphics, False)

        strPrint = "--End--"
        SizeF = e.Graphics.MeasureString(strPrint, rptFont)
        If _bDraw Then
            e.Graphics.DrawString(strPrint, rptFont, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, Y)
        End If

' Every path after the fonts are created, including early page breaks, ends here so both fonts are
' disposed.
DONE:
        rptFont.Dispose()
        rptFontBold.Dispose()
    End Sub

End Class
