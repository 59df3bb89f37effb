' Renders three receipt reports from a PrintPage event: a per-user bill total list, one audit log
' entry, and an opening-cash slip with a denomination breakdown. Each handler resets HasMorePages
' and _bDraw and rejects a negative margin height. It then moves a y cursor down from the top
' margin, measuring every piece of text and drawing it only while _bDraw is True. DoPage is called
' after each vertical step with y and _bDraw, and a True result jumps to x9999, where the two
' fonts the handler created are disposed. Data comes from shared state: company details in the
' first row of _dtCompInfo, named tables in _dsPnt, the font name _szFontRptName, and global date
' and currency formats.
Partial Public Class clsPrintPOS


    ' used for printing

    Private Sub PrintDoc_BillUserName(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Lists one row per entry in the BillUserName table: the quantity at the left margin, the
        ' user name in a column aligned past the widest quantity, and the rounded amount
        ' right-aligned at the right margin.
        With e
            Dim topMargin As Integer = .MarginBounds.Top
            Dim leftMargin As Integer = .MarginBounds.Left
            ' Both flags are reset on every call. Nothing in this method sets HasMorePages back to
            ' True, and drawing only happens once _bDraw is True after a DoPage call.
            .HasMorePages = False
            _bDraw = False

            ' Make sure the margins are within the paper.
            If .MarginBounds.Height < 0 Then
                ' A negative height means the margins do not fit the paper. The page is cancelled
                ' and the method returns before any font is created, so this path needs no
                ' disposal.
                .Cancel = True
                MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Both fonts must be disposed. That is why every later exit uses GoTo x9999 rather
            ' than Exit Sub.
            Dim fntDtl As New Font(_szFontRptName, 8, FontStyle.Regular)
            Dim fntBold As New Font(_szFontRptName, 10, FontStyle.Bold)

            Dim nRow As Integer = 0

            Dim y As Integer
            Dim sz As SizeF
            Dim dt As DataTable
            Dim str As String
            Dim x As Integer

            ' --- y is current top
            y = e.MarginBounds.Top

            ' if top is passed the page, set up dopage advance to next page
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' company details
            str = _dtCompInfo.Rows(0).Item("cmpName")
            ' Text is measured whether or not it is drawn, so y advances the same way in both
            ' cases.
            sz = .Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                ' Centres the text between the margins. For example, margins 10 and 290 with a
                ' text width of 80 give x = (10 + 290 - 80) / 2 = 110.
                .Graphics.DrawString(str, fntBold, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - sz.Width) / 2, y)
            End If
            ' y is an Integer, so the Single height plus the gap is converted to a whole number
            ' when it is assigned.
            y += sz.Height + 5

            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' The DBNull test comes first, so the string comparison only ever sees a real value.
            ' An empty or null branch name prints nothing and leaves y unchanged.
            If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot DBNull.Value Then
                If _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
                    str = _dtCompInfo.Rows(0).Item("cmpBchName")
                    sz = .Graphics.MeasureString(str, fntBold)
                    If _bDraw Then
                        .Graphics.DrawString(str, fntBold, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - sz.Width) / 2, y)
                    End If

                    y += sz.Height + 5

                    ' set up dopage
                    If DoPage(y, _bDraw, e) Then
                        GoTo x9999
                    End If
                End If
            End If
            ''--------------------------------------
            ' set up dopage
            y += sz.Height + 10
            ' sz still holds the last measured line: the branch name if it was printed, otherwise
            ' the company name. The gap before the title is therefore that line's height plus 10,
            ' on top of the gap already added after it.
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            str = "Bill By User"
            sz = .Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                .Graphics.DrawString(str, fntBold, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - sz.Width) / 2, y)
            End If

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)

            ' An empty table draws no rows, but both rules around the list are still drawn.
            dt = _dsPnt.Tables("BillUserName")

            Dim szItem As SizeF
            Dim xItem As Integer
            Dim szQty As SizeF
            Dim xQty1 As Integer
            Dim xQty2 As Integer
            Dim xQty3 As Integer
            Dim strOrig As String
            Dim WordArr() As String
            Dim nDollarWidth As Integer
            Dim nWordCount As Integer
            Dim last_pos As Integer
            Dim nRndTotal As Decimal
            Dim nRndTotalShown As Boolean
            Dim aryWord() As String
            Dim strWord As String = ""

            ' widest quantity text, so every name starts in the same column
            xQty2 = 0
            ' This first pass only measures. xQty2 keeps the rounded-up width, so widths of 14.3
            ' and 20.7 give 21, and names then start 29 units right of the left margin.
            For x = 0 To dt.Rows.Count - 1
                str = dt.Rows(x).Item("Qty")
                sz = .Graphics.MeasureString(str, fntDtl)
                If sz.Width > xQty2 Then
                    xQty2 = Math.Ceiling(sz.Width)
                End If
            Next

            For x = 0 To dt.Rows.Count - 1

                'qty
                str = dt.Rows(x).Item("Qty")
                sz = .Graphics.MeasureString(str, fntDtl)
                If _bDraw Then
                    .Graphics.DrawString(str, fntDtl, Brushes.Black, .MarginBounds.Left, y)
                End If
                ' The name column starts 8 past the width of the widest quantity text, so names
                ' line up whatever the width of each row's quantity.
                xQty1 = xQty2 + 8

                'description
                str = dt.Rows(x).Item("BillUserName")
                ' An empty user name is replaced by a fixed label so the name column is never
                ' blank.
                If str = "" Then
                    str = "Non Bill User"
                End If
                sz = .Graphics.MeasureString(str, fntDtl)
                If _bDraw Then
                    .Graphics.DrawString(str, fntDtl, Brushes.Black, .MarginBounds.Left + xQty1, y)
                End If

                'Total
                str = CDec(dt.Rows(x).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")

                ' The format pattern gives grouped two-decimal text with a leading minus for
                ' negatives, so 1234.5 becomes "1,234.50" and -12 becomes "-12.00". The text is
                ' right-aligned by subtracting its width from the right margin.
                sz = .Graphics.MeasureString(str, fntDtl)
                If _bDraw Then
                    .Graphics.DrawString(str, fntDtl, Brushes.Black, .MarginBounds.Right - sz.Width, y)
                End If

                ' The row height comes from the amount text, because that was the last thing
                ' measured into sz.
                y += sz.Height + 2
                ' set up dopage
                If DoPage(y, _bDraw, e) Then
                    GoTo x9999
                End If
            Next
            ' This closing rule is skipped when DoPage ends the page partway through the list,
            ' because the GoTo jumps past it.
            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)
' Every path after the fonts are created ends here, so both fonts are disposed exactly once.
x9999:
            fntDtl.Dispose()
            fntBold.Dispose()
        End With
    End Sub

    Private Sub PrintDoc_DeleteItemAfterSendAudit(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Prints a single audit entry from the first row of the VLog table under the _szPrintTitle
        ' heading: time, worker, amount and message, then three rules and an end marker. The table
        ' must have at least one row, because Rows(0) is read directly.
        With e
            Dim topMargin As Integer = .MarginBounds.Top
            Dim leftMargin As Integer = .MarginBounds.Left
            Dim blankWid As Integer = 30

            .HasMorePages = False
            _bDraw = False

            ' Make sure the margins are within the paper.
            If .MarginBounds.Height < 0 Then
                .Cancel = True
                MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ''-----------------------------------------
            Dim fntDtl As New Font(_szFontRptName, 8, FontStyle.Regular)
            Dim fntBold As New Font(_szFontRptName, 10, FontStyle.Bold)

            Dim blankWid1 As Integer = 60
            Dim xCol1 As Integer
            Dim xCol2 As Integer
            Dim xCol3 As Integer
            Dim xCol4 As Integer

            Dim xNewCol1 As Integer
            Dim xNewCol2 As Integer
            Dim xNewCol3 As Integer
            Dim xNewCol4 As Integer

            Dim szCol1 As SizeF
            Dim szCol2 As SizeF
            Dim szCol3 As SizeF
            Dim szCol4 As SizeF
            Dim str1 As String

            Dim nRowNo As Integer = 0
            Dim nOtherPaymentAmount As Decimal
            Dim sz As SizeF
            Dim dt As DataTable

            Dim str As String
            Dim y As Integer
            Dim x As Integer

            Dim szPayModeAmount As SizeF
            Dim nMaxPayModeWidth As Integer

            '---------------

            ' --- y is current top
            y = .MarginBounds.Top

            ' if top is passed the page, set up dopage advance to next page
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            '-------------------

            str1 = _szPrintTitle
            sz = .Graphics.MeasureString(str1, fntBold)
            If _bDraw Then
                .Graphics.DrawString(str1, fntBold, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - sz.Width) / 2, y)
            End If

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' draw line after details
            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)

            dt = _dsPnt.Tables("VLog")

            ' After the rule, y moves down again by the title height, which leaves a title-sized
            ' gap before the details.
            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' LogTime is converted with CDate and printed in the global short date-time format.
            str = "Date: " & CDate(dt.Rows(0).Item("LogTime")).ToString(gszDateTimeShortFormat)
            sz = .Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                .Graphics.DrawString(str, fntBold, Brushes.Black, .MarginBounds.Left, y)
            End If

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            '----------

            str = "Worker: " & CStr(dt.Rows(0).Item("LogUsrName")).ToString
            sz = .Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                .Graphics.DrawString(str, fntBold, Brushes.Black, .MarginBounds.Left, y)
            End If

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            '----------

            str = "Amount: " & CDec(-dt.Rows(0).Item("LogAmount")).ToString("#,##0.00;-#,##0.00")
            ' LogAmount is negated before formatting. A stored -15.5 prints as "15.50", and a
            ' stored 15.5 prints as "-15.50".
            sz = .Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                .Graphics.DrawString(str, fntBold, Brushes.Black, .MarginBounds.Left, y)
            End If

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            '------------

            str = CStr(dt.Rows(0).Item("LogMsg")).ToString
            sz = .Graphics.MeasureString(str, fntBold)
            ' The message is handed to DrawOut with both margins and the event args, with no
            ' _bDraw test around the call. Because MeasureString was given no width limit, y below
            ' advances by only one measured line.
            Me.DrawOut(str, fntBold, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, e, "", True)

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' A second advance of the same height leaves a blank line after the message.
            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' Three rules follow, each one message-line height below the previous one.
            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)

            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            Me.DrawLine(fntDtl, .MarginBounds.Left, y, .MarginBounds.Right, .Graphics, False)

            ' The end marker is centred at the same y as the last rule, and y is not advanced
            ' after it.
            str = "--End--"
            sz = .Graphics.MeasureString(str, fntDtl)
            If _bDraw Then
                .Graphics.DrawString(str, fntDtl, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - sz.Width) / 2, y)
            End If

x9999:
            fntDtl.Dispose()
            fntBold.Dispose()
        End With
    End Sub


    ''' <summary>
    ''' Prints the opening-cash slip from the first row of VChrTrn: company header, title, opener,
    ''' creation time, an optional machine name, a count per denomination, and the stored total.
    ''' </summary>
    Private Sub PrintDoc_CashOpen(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' to store shift cashier payment record
        Dim dShiftCashierPayment As Decimal

        With e
            Dim moneyPosition As Integer
            Dim blankPosition As Integer
            Dim topMargin As Integer = .MarginBounds.Top
            Dim leftMargin As Integer = .MarginBounds.Left
            Static j As Integer = 0

            .HasMorePages = False
            _bDraw = False

            ' Make sure the margins are within the paper.
            If .MarginBounds.Height < 0 Then
                .Cancel = True
                MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim fntDtl As New Font(_szFontRptName, 8, FontStyle.Regular)
            Dim fntBold As New Font(_szFontRptName, 10, FontStyle.Bold)

            Dim nRow As Integer = 0

            Dim y As Integer

            Dim szItem As SizeF
            Dim xItem As Integer
            Dim szQty As SizeF
            Dim xQty1 As Integer
            Dim xQty2 As Integer
            Dim xQty3 As Integer
            Dim szMoney As SizeF
            Dim strText As String

            Dim strOrig As String
            Dim WordArr() As String
            Dim nDollarWidth As Integer
            Dim nSubTotalCost As Decimal
            Dim nSubTotalVatAmount As Decimal
            Dim nWordCount As Integer
            Dim last_pos As Integer
            Dim nPayGTotal As Decimal
            Dim nSubTotalLineDisc As Decimal
            Dim nPayModeMoney As Decimal

            ' for denomination
            Dim x As Integer
            Dim dt As DataTable
            Dim str As String


            Dim c100d00 As Decimal
            Dim c50d00 As Decimal
            Dim c20d00 As Decimal
            Dim c10d00 As Decimal
            Dim c5d00 As Decimal
            Dim c2d00 As Decimal
            Dim c1d00 As Decimal
            Dim c0d50 As Decimal
            Dim c0d20 As Decimal
            Dim c0d10 As Decimal
            Dim c0d05 As Decimal
            Dim c0d01 As Decimal
            Dim aryCurrColum() As String
            Dim aryCurr() As String

            Dim sz As SizeF

            y = e.MarginBounds.Top

            ' if top is passed the page, set up dopage advance to next page
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' The header matches the bill-user report: the company name, an optional branch name,
            ' then a gap sized by the last measured line.
            str = _dtCompInfo.Rows(0).Item("cmpName")
            sz = e.Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                e.Graphics.DrawString(str, fntBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, y)
            End If
            y += sz.Height + 5

            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot DBNull.Value Then
                If _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
                    str = _dtCompInfo.Rows(0).Item("cmpBchName")
                    sz = e.Graphics.MeasureString(str, fntBold)
                    If _bDraw Then
                        e.Graphics.DrawString(str, fntBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, y)
                    End If
                    y += sz.Height + 5
                    ' set up dopage
                    If DoPage(y, _bDraw, e) Then
                        GoTo x9999
                    End If
                End If
            End If

            ''--------------------------------------
            ' set up dopage
            y += sz.Height + 10
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            str = "Opening Cash"
            sz = e.Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                e.Graphics.DrawString(str, fntBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, y)
            End If
            y += sz.Height + 1

            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            Me.DrawLine(fntDtl, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, False)

            dt = _dsPnt.Tables("VChrTrn")

            'username
            str = "Open by: " + dt.Rows(0).Item("chrtrnUserName")
            ' The opener's name and the creation time each take one left-aligned detail line.
            sz = e.Graphics.MeasureString(str, fntDtl)
            If _bDraw Then
                e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Left, y)
            End If
            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            str = CDate(dt.Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
            sz = e.Graphics.MeasureString(str, fntDtl)
            If _bDraw Then
                e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Left, y)
            End If
            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            ' MachineName is compared directly with an empty string. An empty value leaves out the
            ' Cashier Name line and its advance.
            If dt.Rows(0).Item("MachineName") <> "" Then
                str = "Cashier Name: " + dt.Rows(0).Item("MachineName")
                sz = e.Graphics.MeasureString(str, fntDtl)
                If _bDraw Then
                    e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Left, y)
                End If
                y += sz.Height + 1
                ' set up dopage
                If DoPage(y, _bDraw, e) Then
                    GoTo x9999
                End If
            End If

            Me.DrawLine(fntDtl, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, False)


            nPayGTotal = 0

            '=-==========================================
            moneyPosition = 80
            ' Both values are offsets from the right margin. Face values end 80 units left of it,
            ' and the counts end 10 units left of it.
            blankPosition = 10
            ' --- denomination
            aryCurrColum = { _
                "chrtrn100d00", _
                "chrtrn50d00", _
                "chrtrn20d00", _
                "chrtrn10d00", _
                "chrtrn5d00", _
                "chrtrn2d00", _
                "chrtrn1d00", _
                "chrtrn0d50", _
                "chrtrn0d20", _
                "chrtrn0d10", _
                "chrtrn0d05", _
                "chrtrn0d01" _
            }
            ' aryCurr is parallel to aryCurrColum: index x pairs a column name with its face value
            ' text. The two arrays must keep the same length and order, or labels and counts will
            ' mismatch.
            aryCurr = { _
                "100.00", _
                "50.00", _
                "20.00", _
                "10.00", _
                "5.00", _
                "2.00", _
                "1.00", _
                "0.50", _
                "0.20", _
                "0.10", _
                "0.05", _
                "0.01" _
            }
            ' Only the 100.00 column is tested for DBNull. If it is null, the whole breakdown and
            ' its dashed rule are skipped, and y still advances below by whatever sz last held.
            If dt(0)(aryCurrColum(0)) IsNot DBNull.Value Then
                ' items
                For x = 0 To aryCurrColum.Length - 1
                    str = gszCurrencySymbol & " " & aryCurr(x)
                    sz = e.Graphics.MeasureString(str, fntDtl)
                    If _bDraw Then
                        ' For example, a right margin of 290 and face text 40 wide give x = 290 -
                        ' 40 - 80 = 170.
                        e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Right - sz.Width - moneyPosition, y)
                    End If

                    ' The count is converted with CInt and prefixed with "x ", so a count of 3
                    ' prints as "x 3" ending 10 units left of the right margin.
                    str = "x " & CInt(dt(0)(aryCurrColum(x)))
                    sz = e.Graphics.MeasureString(str, fntDtl)
                    If _bDraw Then
                        e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Right - sz.Width - blankPosition, y)
                    End If

                    ' The row height is taken from the count text, because that was measured last.
                    y += sz.Height + 1
                    ' set up dopage
                    If DoPage(y, _bDraw, e) Then
                        GoTo x9999
                    End If
                Next

                str = "------------------"
                szMoney = e.Graphics.MeasureString(str, fntDtl)
                If _bDraw Then
                    ' The dashed rule is right-aligned at the margin and drawn without advancing
                    ' y. The advance after End If makes room below it.
                    e.Graphics.DrawString(str, fntDtl, Brushes.Black, e.MarginBounds.Right - szMoney.Width, y)
                End If

            End If
            y += sz.Height + 1
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            '-------------------------------------------
            str = "Total:"
            sz = e.Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                ' The Total label uses the same 80 offset as the face values, so it lines up with
                ' that column.
                e.Graphics.DrawString(str, fntBold, Brushes.Black, e.MarginBounds.Right - sz.Width - moneyPosition, y)
            End If
            ' The total is read from chrtrnAmount rather than added up from the counts above.
            dShiftCashierPayment = CDec(dt.Rows(0).Item("chrtrnAmount"))
            str = dShiftCashierPayment.ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                e.Graphics.DrawString(str, fntBold, Brushes.Black, e.MarginBounds.Right - sz.Width, y)
            End If
            y += sz.Height + 2
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
                GoTo x9999
            End If

            str = "   "
            ' A blank bold-height line adds trailing space below the total.
            sz = e.Graphics.MeasureString(str, fntBold)
            If _bDraw Then
                e.Graphics.DrawString(str, fntBold, Brushes.Black, e.MarginBounds.Right - sz.Width, y)
            End If
            ' DoPage is still called after this advance, but its result changes nothing, because
            ' x9999 follows either way.
            y += sz.Height + 2
            ' set up dopage
            If DoPage(y, _bDraw, e) Then
            End If

x9999:
            fntDtl.Dispose()
            fntBold.Dispose()
        End With
    End Sub

End Class
