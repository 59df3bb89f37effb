' Prints three single-page cash movement slips (additional cash, cash expenses and cash skim),
' each as a PrintPage handler that reads row 0 of _dtCompInfo and row 0 of the VChrTrn table in
' _dsPnt. Each method moves a vertical cursor, iPage, down from the top margin. For each line it
' measures a string, draws it only when _bDraw is True, then adds the measured height plus a small
' gap. Before most lines DoPage is called with the cursor, _bDraw and the event args, and a True
' result jumps to get_out, where both fonts made for the page are disposed. All three slips share
' the header, user, time and cashier block; only the additional cash slip prints a denomination
' breakdown, and the other two print the stored amount negated.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS


    ''' <summary>
    ''' Builds the additional cash slip: a centred header and title, the user, time and optional
    ''' cashier lines, an optional table of counts per denomination, the amount flush with the right
    ''' margin, and the memo. _bDraw is forced to False on entry and every DrawString is gated on
    ''' it, while in this method it is only handed to DoPage after that reset.
    ''' </summary>
    Private Sub PrintDoc_CashAdditionalCash(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim iTop As Integer = e.MarginBounds.Top
        Dim iPtr As Integer = e.MarginBounds.Left
        Static iCount As Integer = 0

        ' HasMorePages is cleared up front, so the slip ends after this page unless a later call
        ' sets it again.
        e.HasMorePages = False
        _bDraw = False

        ' A negative margin height leaves no room between the margins. The job is cancelled and
        ' the method leaves before any font is created, so this path has nothing to dispose.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        'Printing
        Dim sz As String
        ' Two fonts are used throughout: 8-point regular for detail lines and 10-point bold for
        ' the header, title, amount and memo. Both are disposed at get_out, so any exit after this
        ' point must jump to that label rather than use Exit Sub.
        Dim fona As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fon1 As New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim szr As SizeF
        Dim szrLine As SizeF
        Dim iy As Integer
        Dim ii As Integer
        Dim iPage As Integer

        Dim drx As DataTable
        Dim dc As Decimal

        iy = 0
        With e
            ' iPage is the vertical cursor in page units: each line is drawn at iPage, then the
            ' cursor is pushed down by that line's measured height plus a gap.
            iPage = e.MarginBounds.Top

            'Header, Company Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = _dtCompInfo.Rows(0).Item("cmpName")
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                ' x = (Left + Right - width) / 2. For example, Left 10, Right 300 and width 100 gives 105.
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            ' iPage is an Integer and szr.Height is a Single, so the sum is rounded back to an
            ' Integer. For example, a top of 100 and a height of 15.6 give 100 + 15.6 + 5 = 120.6,
            ' which is stored as 121.
            iPage += szr.Height + 5

            'Branch Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' The DBNull test sits in the outer If, so the comparison with an empty string only
            ' ever sees a real value. A null or empty branch name prints nothing and leaves the
            ' cursor alone.
            If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot System.DBNull.Value Then
                If _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
                    sz = _dtCompInfo.Rows(0).Item("cmpBchName")
                    szr = .Graphics.MeasureString(sz, fon1)
                    If _bDraw Then
                        .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
                    End If
                    iPage += szr.Height + 5

                    If DoPage(iPage, _bDraw, e) Then
                        GoTo get_out
                    End If
                End If
            End If

            ' szr still holds the branch name's size if one was printed, otherwise the company
            ' name's size. This leaves a blank gap of one bold line plus 10 before the title, so a
            ' line height of 16 moves the cursor 26.
            iPage += szr.Height + 10

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = "Additional Cash"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                ' Centred between the margins, as the header is.
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            iPage += szr.Height + 1

            'Baris1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If
            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)

            'By
            drx = _dsPnt.Tables("VChrTrn")
            ' Every detail below comes from row 0 of VChrTrn, starting with the user name after
            ' the "Add by:" label.
            sz = "Add by: " + drx.Rows(0).Item("chrtrnUserName")
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            iPage += szr.Height + 1

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' The create time goes through CDate and is formatted with the shared
            ' gszDateTimeShortFormat pattern.
            sz = CDate(drx.Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            iPage += szr.Height + 1

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' The cashier line is taken from the MachineName column and appears only when that
            ' column is non-empty. Otherwise the cursor does not move and the next rule follows
            ' the time line directly.
            If drx.Rows(0).Item("MachineName") <> "" Then
                sz = "Cashier Name: " + drx.Rows(0).Item("MachineName")
                szr = .Graphics.MeasureString(sz, fona)
                If _bDraw Then
                    .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
                End If
                iPage += szr.Height + 1

                If DoPage(iPage, _bDraw, e) Then
                    GoTo get_out
                End If
            End If

            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)

            dc = 0
            'Settlement
            Dim iPtrMargin As Integer = 80
            Dim iPtrAmount As Integer = 10
            ' ary100 holds the count columns and aryNil holds the matching face-value labels. The
            ' loop indexes both with the same iy, so they must stay the same length and order:
            ' twelve entries from 100.00 down to 0.01.
            Dim ary100() As String = {"chrtrn100d00", "chrtrn50d00", "chrtrn20d00", "chrtrn10d00", "chrtrn5d00", "chrtrn2d00", "chrtrn1d00", "chrtrn0d50", "chrtrn0d20", "chrtrn0d10", "chrtrn0d05", "chrtrn0d01"}
            Dim aryNil() As String = {"100.00", "50.00", "20.00", "10.00", "5.00", "2.00", "1.00", "0.50", "0.20", "0.10", "0.05", "0.01"}
            ' The breakdown prints only when the first count column is not DBNull, and that one
            ' column decides for the whole table. When it is null, every denomination row and the
            ' dashed rule are skipped.
            If Not drx.Rows(0).Item(ary100(0)) Is System.DBNull.Value Then

                For iy = 0 To ary100.Length - 1
                    'nominal
                    sz = gszCurrencySymbol & " " & aryNil(iy)
                    szr = .Graphics.MeasureString(sz, fona)
                    If _bDraw Then
                        ' Right alignment sets x to the right margin minus the text width minus
                        ' the offset. With a right margin of 300 and a label 50 wide, the label
                        ' starts at 170 and ends at 220.
                        .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Right - szr.Width - iPtrMargin, iPage)
                    End If

                    ' The count is read into an Integer and shown as "x" followed by the number,
                    ' e.g. "x 3", ending 10 units from the margin on the same row as its label.
                    ii = drx.Rows(0).Item(ary100(iy))
                    sz = "x " & ii
                    szr = .Graphics.MeasureString(sz, fona)
                    If _bDraw Then
                        .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Right - szr.Width - iPtrAmount, iPage)
                    End If

                    ' Both cells share one row, so the cursor moves once per denomination, using
                    ' the count text's height.
                    iPage += szr.Height + 1
                    If DoPage(iPage, _bDraw, e) Then
                        GoTo get_out
                    End If
                Next

                sz = "------------------"
                ' The dashed rule is measured into szrLine so that szr keeps the last row's size
                ' for the advance below. The rule sits flush with the right margin, under the
                ' counts.
                szrLine = .Graphics.MeasureString(sz, fona)
                If _bDraw Then
                    .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Right - szrLine.Width, iPage)
                End If
            End If

            ' This advance runs whether or not the breakdown printed. szr is then the last count
            ' row's size, or else the last detail line measured, such as the time or cashier line.
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = "Amount:"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                ' The label uses the same 80-unit offset as the face-value labels so it lines up
                ' under them, while the value below is flush with the right margin.
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Right - szr.Width - iPtrMargin, iPage)
            End If

            dc = drx.Rows(0).Item("chrtrnAmount")
            ' The pattern gives thousands separators and two decimals, with an explicit minus for
            ' negatives: 1234.5 prints as "1,234.50" and -20 as "-20.00".
            sz = dc.ToString("#,##0.00;-#,##0.00")
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Right - szr.Width, iPage)
            End If

            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            'remark
            sz = "Memo: "
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            sz = drx.Rows(0).Item("chrtrnMemo")
            ' The memo starts right after the bold "Memo: " label, at the left margin plus the
            ' label's measured width, with the right margin passed as its bound. A True result
            ' from DrawOut ends the page the same way a True from DoPage does.
            If DrawOut(sz, fon1, .MarginBounds.Left + szr.Width, iPage, .MarginBounds.Right, .Graphics, e, "", True) Then
                GoTo get_out
            End If

            ' After DrawOut returns, the cursor moves by the height of the "Memo: " label plus 2.
            iPage += szr.Height + 2

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

        End With

' Every early DoPage or DrawOut exit lands here, as does the normal end, so both fonts are
' released on all paths past their creation.
get_out:
        fona.Dispose()
        fon1.Dispose()

    End Sub
    ''' <summary>
    ''' Builds the cash expenses slip with the same header, title, user, time and cashier block as
    ''' the additional cash slip, but with no denomination table. The amount follows a left-aligned
    ''' label with its sign reversed, then come the memo and a trailing blank line.
    ''' </summary>
    Private Sub PrintDoc_CashExpenses(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim iTop As Integer = e.MarginBounds.Top
        Dim iPtr As Integer = e.MarginBounds.Left
        Static iCount As Integer = 0

        e.HasMorePages = False
        _bDraw = False

        ' This is the same paper check as the other slips: the job is cancelled before any font
        ' exists.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        'Printing
        Dim sz As String
        Dim fona As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fon1 As New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim szr As SizeF
        Dim iy As Integer
        Dim ii As Integer
        Dim iPage As Integer

        Dim drx As DataTable
        Dim dc As Decimal

        iy = 0
        With e
            iPage = e.MarginBounds.Top

            'Header, Company Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = _dtCompInfo.Rows(0).Item("cmpName")
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            iPage += szr.Height + 5

            'Branch Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot System.DBNull.Value Then
                If _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
                    sz = _dtCompInfo.Rows(0).Item("cmpBchName")
                    szr = .Graphics.MeasureString(sz, fon1)
                    If _bDraw Then
                        .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
                    End If
                    iPage += szr.Height + 5

                    If DoPage(iPage, _bDraw, e) Then
                        GoTo get_out
                    End If
                End If
            End If

            iPage += szr.Height + 10

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = "Cash Expenses"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            iPage += szr.Height + 1

            'Baris1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If
            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)

            'By
            drx = _dsPnt.Tables("VChrTrn")
            ' Only the label text differs from the other slips; the user name still comes from row
            ' 0 of VChrTrn.
            sz = "Expenses by: " + drx.Rows(0).Item("chrtrnUserName")
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            iPage += szr.Height + 1

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = CDate(drx.Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If

            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' The cashier line is printed only for a non-empty MachineName, exactly as on the
            ' additional cash slip.
            If drx.Rows(0).Item("MachineName") <> "" Then
                sz = "Cashier Name: " + drx.Rows(0).Item("MachineName")
                szr = .Graphics.MeasureString(sz, fona)
                If _bDraw Then
                    .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
                End If

                iPage += szr.Height + 1
                If DoPage(iPage, _bDraw, e) Then
                    GoTo get_out
                End If
            End If


            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)
            dc = 0
            'Settlement
            Dim iPtrMargin As Integer = 80
            Dim iPtrAmount As Integer = 10


            ' With no breakdown, this gap after the rule is one detail line high, taken from the
            ' last user, time or cashier line measured.
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = "Amount:"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                ' Unlike the additional cash slip, the label is left-aligned and the value is
                ' placed right after it through DrawOut rather than right-aligned.
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Left, iPage)
            End If

            ' The stored amount is negated before printing: a stored -50 prints as "50.00" and a
            ' stored 50 as "-50.00".
            dc = -CDec(drx.Rows(0).Item("chrtrnAmount"))
            sz = dc.ToString("#,##0.00;-#,##0.00")
            If DrawOut(sz, fon1, .MarginBounds.Left + szr.Width, iPage, .MarginBounds.Right, .Graphics, e, "", True) Then
                GoTo get_out
            End If

            ' szr here is the size of the "Amount:" label, since the value drawn by DrawOut was
            ' never measured into szr.
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            'remark
            sz = "Memo: "
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            sz = drx.Rows(0).Item("chrtrnMemo")
            If DrawOut(sz, fon1, .MarginBounds.Left + szr.Width, iPage, .MarginBounds.Right, .Graphics, e, "", True) Then
                GoTo get_out
            End If

            iPage += szr.Height + 2

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' Three spaces are drawn at the right margin and the cursor then advances by a bold
            ' line plus 2, leaving blank space at the foot of the slip.
            sz = "   "
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Right - szr.Width, iPage)
            End If

            iPage += szr.Height + 2

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

        End With

get_out:
        fona.Dispose()
        fon1.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the cash skim slip. Its layout matches the cash expenses slip line for line, and it
    ''' also prints the stored amount with its sign reversed.
    ''' </summary>
    Private Sub PrintDoc_CashBankIn(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim iTop As Integer = e.MarginBounds.Top
        Dim iPtr As Integer = e.MarginBounds.Left
        Static iCount As Integer = 0

        e.HasMorePages = False
        _bDraw = False

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        'Printing
        Dim sz As String
        Dim fona As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fon1 As New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim szr As SizeF
        Dim iy As Integer
        Dim ii As Integer
        Dim iPage As Integer

        Dim drx As DataTable
        Dim dc As Decimal

        iy = 0
        With e
            iPage = e.MarginBounds.Top

            'Header, Company Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = _dtCompInfo.Rows(0).Item("cmpName")
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            iPage += szr.Height + 5

            'Branch Name
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            If _dtCompInfo.Rows(0).Item("cmpBchName") IsNot System.DBNull.Value Then
                If _dtCompInfo.Rows(0).Item("cmpBchName") <> "" Then
                    sz = _dtCompInfo.Rows(0).Item("cmpBchName")
                    szr = .Graphics.MeasureString(sz, fon1)
                    If _bDraw Then
                        .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
                    End If
                    iPage += szr.Height + 5

                    If DoPage(iPage, _bDraw, e) Then
                        GoTo get_out
                    End If
                End If
            End If

            iPage += szr.Height + 10

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If


            ' This title and the "Skim by:" label are the only texts that differ from the expenses
            ' slip; both are centred or placed exactly as there.
            sz = "Cash Skim"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, (.MarginBounds.Left + .MarginBounds.Right - szr.Width) / 2, iPage)
            End If
            iPage += szr.Height + 1

            'Baris1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If
            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)

            'By
            drx = _dsPnt.Tables("VChrTrn")
            ' The user name comes from row 0 of VChrTrn, the same row that supplies the time,
            ' cashier, amount and memo below.
            sz = "Skim by: " + drx.Rows(0).Item("chrtrnUserName")
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = CDate(drx.Rows(0).Item("chrtrnCreateTime")).ToString(gszDateTimeShortFormat)
            szr = .Graphics.MeasureString(sz, fona)
            If _bDraw Then
                .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            If drx.Rows(0).Item("MachineName") <> "" Then
                sz = "Cashier Name: " + drx.Rows(0).Item("MachineName")
                szr = .Graphics.MeasureString(sz, fona)
                If _bDraw Then
                    .Graphics.DrawString(sz, fona, Brushes.Black, .MarginBounds.Left, iPage)
                End If
                iPage += szr.Height + 1
                If DoPage(iPage, _bDraw, e) Then
                    GoTo get_out
                End If
            End If


            DrawLine(fona, .MarginBounds.Left, iPage, .MarginBounds.Right, .Graphics, False)
            dc = 0
            'Settlement
            Dim iPtrMargin As Integer = 80
            Dim iPtrAmount As Integer = 10


            ' The gap after the rule is one detail line high, taken from the last user, time or
            ' cashier line measured.
            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            sz = "Amount:"
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Left, iPage)
            End If

            ' The same negation as the expenses slip applies, so a stored -120.5 prints as
            ' "120.50".
            dc = -CDec(drx.Rows(0).Item("chrtrnAmount"))
            sz = dc.ToString("#,##0.00;-#,##0.00")
            If DrawOut(sz, fon1, .MarginBounds.Left + szr.Width, iPage, .MarginBounds.Right, .Graphics, e, "", True) Then
                GoTo get_out
            End If

            iPage += szr.Height + 1
            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            'remark
            sz = "Memo: "
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Left, iPage)
            End If
            sz = drx.Rows(0).Item("chrtrnMemo")
            ' The memo follows its bold label at the left margin plus the label width, and a True
            ' result from DrawOut ends the page.
            If DrawOut(sz, fon1, .MarginBounds.Left + szr.Width, iPage, .MarginBounds.Right, .Graphics, e, "", True) Then
                GoTo get_out
            End If

            iPage += szr.Height + 2

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

            ' A bold line of spaces pads the foot of the slip, as on the expenses slip.
            sz = "   "
            szr = .Graphics.MeasureString(sz, fon1)
            If _bDraw Then
                .Graphics.DrawString(sz, fon1, Brushes.Black, .MarginBounds.Right - szr.Width, iPage)
            End If

            iPage += szr.Height + 2

            If DoPage(iPage, _bDraw, e) Then
                GoTo get_out
            End If

        End With

' This is shared cleanup for the normal end and every early exit, disposing both fonts created
' above.
get_out:
        fona.Dispose()
        fon1.Dispose()

    End Sub

End Class
