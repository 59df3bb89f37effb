' Renders three POS reports onto a print page: sales and purchase quantities for each stock item,
' and commission by ordering user in detail and in summary. Each method moves a running row
' position, nRowTop, down from the top margin. It measures every string, draws only while _bDraw
' is True, and calls DoPage after each advance; a True result jumps to L_endsub, where the fonts
' are disposed. Data comes from shared fields: _dtCompInfo for the company, _dsPnt for report
' rows, _szPrintTitle for the subtitle and _szFontRptName for the font. The stock and detail
' reports reset _nPrevTop to 0 when they reach the end and store nRowTop + 30 in _nDocPageHeight.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Lays out the stock-movement report: company name and report name centred, then the subtitle,
    ''' then an Item/Sales/Purchase header between two rules, one row for each record in
    ''' _dsPnt.Tables(2), and a closing rule.
    ''' </summary>
    Private Sub PrintDoc_StockMovingReport(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nRowTop As Integer
        Dim sText As String
        Dim sz As SizeF
        Dim ir As Integer
        Dim leftMargin As Integer = e.MarginBounds.Top
        Dim nCenterLeft As Integer = e.MarginBounds.Left

        ' A negative margin height means the page cannot hold any row, so the job is cancelled
        ' before any font is created and nothing is left to dispose.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' _bDraw starts False on every page call and is handed to DoPage with the row position, so
        ' every draw below depends on what DoPage leaves in it; rows laid out while it is False
        ' still advance nRowTop, which keeps positions consistent.
        e.HasMorePages = False
        _bDraw = False
        Dim fT9 As Font = New Font(_szFontRptName, 9, FontStyle.Regular)
        Dim fT11 As Font = New Font(_szFontRptName, 11, FontStyle.Regular)
        Dim fT13 As Font = New Font(_szFontRptName, 13, FontStyle.Regular)
        Dim ln, nTotalWidth As Integer
        Dim drPnt As DataRow
        Dim i As Integer = 0
        nRowTop = e.MarginBounds.Top
        ' Every exit from here on goes through L_endsub, so the three fonts are disposed and
        ' _nDocPageHeight is recorded on every path.
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If
        If DoIfPaperTooLong(e, nRowTop) Then GoTo L_endsub

        ' Only the first company-info row is read, so _dtCompInfo must hold at least one row.
        sText = _dtCompInfo.Rows(0)("cmpName")
        sz = e.Graphics.MeasureString(sText, fT11)
        DrawCentre(sText, fT11, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, e)
        nRowTop += sz.Height + 2
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = "Stock Moving Report"
        sz = e.Graphics.MeasureString(sText, fT11)
        DrawCentre(sText, fT11, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, e)
        nRowTop += sz.Height + 2
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = _szPrintTitle
        sz = e.Graphics.MeasureString(sText, fT9)
        If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, e.MarginBounds.Left, nRowTop)

        nRowTop += sz.Height + 2
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        ' DrawLine is passed nRowTop and is followed by DoPage, so any advance for the rule has to
        ' happen inside DrawLine.
        DrawLine(fT9, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = "Item"
        sz = e.Graphics.MeasureString(sText, fT9)
        If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, e.MarginBounds.Left, nRowTop)

        ' The Sales header is right-aligned to the right margin, and its measured width sets the
        ' width of the sales column for every data row.
        sText = "Sales"
        sz = e.Graphics.MeasureString(sText, fT9)
        Dim nLnSale As Integer = CInt(sz.Width)
        If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, e.MarginBounds.Right - nLnSale, nRowTop)

        sText = "Purchase"
        sz = e.Graphics.MeasureString(sText, fT9)
        ' The purchase column ends 20 past the sales header width; if "Sales" measures 30,
        ' purchase values end 50 left of the right margin and sales values end at the margin.
        Dim nLnPurch As Integer = nLnSale + 20
        If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, e.MarginBounds.Right - (nLnPurch + sz.Width), nRowTop)

        nRowTop += sz.Height + 2
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        DrawLine(fT9, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If


        ' The grouping and order of rows is whatever Tables(2) holds; an empty table prints the
        ' header straight into the closing rule.
        For i = 0 To _dsPnt.Tables(2).Rows.Count - 1
            drPnt = _dsPnt.Tables(2).Rows(i)

            sText = drPnt("stoitmName")
            sz = e.Graphics.MeasureString(sText, fT9)
            ' The item name is bounded on the right by the purchase column edge, and a True result
            ' from DrawOut ends the page at once.
            If DrawOut(sText, fT9, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right - nLnPurch, e.Graphics, e, , True) Then GoTo L_endsub

            ' Sales are invoiced minus voided minus refunded quantity, with each value passed
            ' through mdVal first; 10 - 2 - 1 prints "7" and 5.5 prints "5.5", since "##0.#" shows
            ' at most one decimal.
            sText = CDec(mdVal(drPnt("TransInvQty")) - mdVal(drPnt("TransVoidQty")) - mdVal(drPnt("TransRefundQty"))).ToString("##0.#")
            sz = e.Graphics.MeasureString(sText, fT9)
            If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)

            ' Purchase is received plus adjusted plus transferred quantity, right-aligned to the
            ' purchase column edge so both number columns line up under their headers.
            sText = CDec(mdVal(drPnt("TransRecvQty")) + mdVal(drPnt("TransAdjQty")) + mdVal(drPnt("TransferQty"))).ToString("##0.#")
            sz = e.Graphics.MeasureString(sText, fT9)
            If _bDraw Then e.Graphics.DrawString(sText, fT9, Brushes.Black, (e.MarginBounds.Right - nLnPurch) - sz.Width, nRowTop)

            ' The row height comes from the last string measured, the purchase value, and all
            ' strings in the row use the same font.
            nRowTop += sz.Height + 2
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        Next i

        DrawLine(fT9, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        ' The blank lines ending in a dot are drawn at the current row in the larger font, but
        ' nRowTop is not moved by their height.
        sText = " " & vbCrLf & vbCrLf & vbCrLf & "."
        sz = e.Graphics.MeasureString(sText, fT11)
        If _bDraw Then e.Graphics.DrawString(sText, fT11, Brushes.Black, e.MarginBounds.Left, nRowTop)

        If DoIfPaperTooLong(e, nRowTop) Then
            GoTo L_endsub
        End If

        ' 0 is stored in _nPrevTop only when the whole report was laid out without an early exit.
        _nPrevTop = 0
L_endsub:
        ' Records how far the layout reached, plus a margin of 30; early exits record the position
        ' reached so far.
        _nDocPageHeight = nRowTop + 30

        fT9.Dispose()
        fT11.Dispose()
        fT13.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out commission detail: centred company, optional branch, subtitle and heading. Then
    ''' come line items grouped under each ordering user, with a subtotal after each group.
    ''' </summary>
    Private Sub PrintDoc_CommissionByCaptainDetail(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nRowTop As Integer
        Dim sText As String

        Dim sz As SizeF
        Dim ir As Integer
        Dim leftMargin As Integer = e.MarginBounds.Top
        Dim nCenterLeft As Integer = e.MarginBounds.Left

        e.HasMorePages = False
        _bDraw = False
        ' Here the page flags are set before the paper check, but the check still comes before the
        ' fonts exist, so the early exit has nothing to dispose.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim fT8 As Font = New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fT10 As Font = New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim ln As Integer
        Dim nViewQty, nStaffTotalCommision As Decimal
        Dim dtCommissionByCapturn As DataTable
        Dim i As Integer = 0
        nRowTop = e.MarginBounds.Top
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = _dtCompInfo.Rows(0)("cmpName")
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 5
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If
        ' The branch line is printed only when the branch name is neither DBNull nor empty, and it
        ' takes the same 5 of spacing as the company line.
        If _dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then
            sText = _dtCompInfo.Rows(0)("cmpBchName")
            sz = e.Graphics.MeasureString(sText, fT10)
            If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
            nRowTop += sz.Height + 5
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        End If

        dtCommissionByCapturn = _dsPnt.Tables("VTrnFull")

        sText = _szPrintTitle
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 5
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = "Commission Detail"
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 1
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        dtCommissionByCapturn = _dsPnt.Tables("CommissionByCapturnDetail")

        ' The width of "00000" is the smallest indent used for descriptions, so short quantities
        ' still leave descriptions in one column.
        Dim szQty As SizeF = e.Graphics.MeasureString("00000", fT8)
        Dim sUserName As String = ""
        Dim nStaffCommision As Decimal = 0
        For i = 0 To dtCommissionByCapturn.Rows.Count - 1
            ' Without the LevelCanViewOtherStaffCommission bit in glUsrLevel, rows whose
            ' OrderByUser differs from glUsrName, ignoring case, are skipped, so only the user's
            ' own commission is shown and totalled.
            If (glUsrLevel And enumUsrLevel.LevelCanViewOtherStaffCommission) = 0 Then
                If glUsrName.ToLower <> dtCommissionByCapturn.Rows(i).Item("OrderByUser").ToString.ToLower Then Continue For
            End If

            ' A new group starts whenever OrderByUser differs from the previous printed row, so
            ' rows must arrive ordered by user or a user will appear in several groups.
            If sUserName <> dtCommissionByCapturn.Rows(i).Item("OrderByUser") Then
                ' The previous group's subtotal is printed before the new header; the empty
                ' sUserName on the first printed row skips it.
                If sUserName <> "" Then
                    sText = "-------------"
                    sz = e.Graphics.MeasureString(sText, fT8)
                    If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)
                    nRowTop += sz.Height + 1
                    sText = "Total: " & nStaffCommision.ToString("#,##0.00;-#,##0.00")
                    sz = e.Graphics.MeasureString(sText, fT8)
                    If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)
                    nRowTop += sz.Height + 1
                End If
                sUserName = dtCommissionByCapturn.Rows(i).Item("OrderByUser")
                DrawLine(fT8, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)
                sText = "--" & dtCommissionByCapturn.Rows(i).Item("OrderByUser") & "--"
                ' The subtotal is reset only after the old one has been printed, so each group's
                ' total covers only its own rows.
                nStaffCommision = 0
                sz = e.Graphics.MeasureString(sText, fT10)
                If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
                nRowTop += sz.Height + 1
            End If
            sText = dtCommissionByCapturn.Rows(i).Item("Qty")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Left, nRowTop)
            ' ln is the quantity width plus 8, and descriptions start at the larger of ln and the
            ' "00000" width; if "00000" measures 30 and "3" measures 7, ln is 15 and the
            ' description starts 30 in.
            ln = sz.Width + 8
            sText = CDec(dtCommissionByCapturn.Rows(i).Item("Commission")).ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)

            sText = dtCommissionByCapturn.Rows(i).Item("trndtlDesp1")

            ' The description is bounded on the right by the commission text just measured, so it
            ' cannot run into the amount; DrawOut's result is not checked here.
            DrawOut(sText, fT8, e.MarginBounds.Left + If(szQty.Width > ln, szQty.Width, ln), nRowTop, e.MarginBounds.Right - sz.Width, e.Graphics, e, , True)

            ' The commission is added as it is stored, while the printed amount passes through
            ' CDec and the "#,##0.00" format, so -12 prints as "-12.00".
            nStaffCommision += dtCommissionByCapturn.Rows(i).Item("Commission")

            nRowTop += sz.Height + 2
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        Next
        ' The last group has no following user change, so its subtotal is printed here; sUserName
        ' is still empty when no row passed the filter, and then no subtotal prints.
        If sUserName <> "" Then
            sText = "-------------"
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)
            nRowTop += sz.Height + 1
            sText = "Total: " & nStaffCommision.ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)
            nRowTop += sz.Height + 2
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        End If
        DrawLine(fT8, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)

        ' 0 is stored in _nPrevTop only when every row was laid out without DoPage ending the page
        ' early.
        _nPrevTop = 0

L_endsub:
        _nDocPageHeight = nRowTop + 30

        fT8.Dispose()
        fT10.Dispose()

    End Sub
    ''' <summary>
    ''' Lays out commission summary: centred company, optional branch, subtitle and heading, then
    ''' one row per record with quantity, user and commission, followed by a single total.
    ''' </summary>
    Private Sub PrintDoc_CommissionByCaptainSum(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nRowTop As Integer
        Dim sText As String

        Dim sz As SizeF
        Dim ir As Integer
        Dim leftMargin As Integer = e.MarginBounds.Top
        Dim nCenterLeft As Integer = e.MarginBounds.Left

        e.HasMorePages = False
        _bDraw = False
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim fT8 As Font = New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fT10 As Font = New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim ln As Integer
        Dim nViewQty, nStaffTotalCommision As Decimal
        Dim dtCommissionByCapturn As DataTable
        Dim i As Integer = 0
        nRowTop = e.MarginBounds.Top
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = _dtCompInfo.Rows(0)("cmpName")
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 5
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If
        If _dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then
            sText = _dtCompInfo.Rows(0)("cmpBchName")
            sz = e.Graphics.MeasureString(sText, fT10)
            If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
            nRowTop += sz.Height + 5
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        End If

        dtCommissionByCapturn = _dsPnt.Tables("VTrnFull")
        ' When VTrnFull has no rows, the report ends after the company lines with _nPrevTop set to
        ' 0, and the summary table is never read.
        If dtCommissionByCapturn.Rows.Count = 0 Then
            _nPrevTop = 0 'no data done drawing
            GoTo L_endsub
        End If

        sText = _szPrintTitle
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 10
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If

        sText = "Commission Summary"
        sz = e.Graphics.MeasureString(sText, fT10)
        If _bDraw Then e.Graphics.DrawString(sText, fT10, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sz.Width) / 2, nRowTop)
        nRowTop += sz.Height + 1
        If DoPage(nRowTop, _bDraw, e) Then
            GoTo L_endsub
        End If
        DrawLine(fT8, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)

        dtCommissionByCapturn = _dsPnt.Tables("CommissionByCapturnSum")

        Dim szQty As SizeF = e.Graphics.MeasureString("00000", fT8)
        Dim sUserName As String = ""
        Dim nStaffCommision As Decimal = 0
        ' The same permission filter as the detail report applies, so a user without the
        ' view-others bit sees only their own row and a total equal to it.
        For i = 0 To dtCommissionByCapturn.Rows.Count - 1
            If (glUsrLevel And enumUsrLevel.LevelCanViewOtherStaffCommission) = 0 Then
                If glUsrName.ToLower <> dtCommissionByCapturn.Rows(i).Item("OrderByUser").ToString.ToLower Then Continue For
            End If

            sText = dtCommissionByCapturn.Rows(i).Item("Qty")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Left, nRowTop)
            ln = sz.Width + 8
            ' The user name takes the same indent rule as detail descriptions, the larger of the
            ' "00000" width and the quantity width plus 8.
            sText = dtCommissionByCapturn.Rows(i).Item("OrderByUser")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Left + If(szQty.Width > ln, szQty.Width, ln), nRowTop)
            sText = CDec(dtCommissionByCapturn.Rows(i).Item("Commission")).ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)

            ' nStaffCommision here is never reset, so it adds up every visible row into one grand
            ' total.
            nStaffCommision += dtCommissionByCapturn.Rows(i).Item("Commission")

            nRowTop += sz.Height + 2
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        Next
        ' The total block is skipped when the sum is 0, so an empty filtered result, or amounts
        ' that cancel out, prints only the closing rule.
        If nStaffCommision <> 0 Then
            sText = "-------------"
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)
            nRowTop += sz.Height + 1
            sText = "Total: " & nStaffCommision.ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(sText, fT8)
            If _bDraw Then e.Graphics.DrawString(sText, fT8, Brushes.Black, e.MarginBounds.Right - sz.Width, nRowTop)

            nRowTop += sz.Height + 2
            If DoPage(nRowTop, _bDraw, e) Then
                GoTo L_endsub
            End If
        End If
        DrawLine(fT8, e.MarginBounds.Left, nRowTop, e.MarginBounds.Right, e.Graphics, False)

L_endsub:
        fT8.Dispose()
        fT10.Dispose()

    End Sub
End Class
