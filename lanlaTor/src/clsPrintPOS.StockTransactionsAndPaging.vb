' Renders stock reports for a print job, one PrintPage event per call. The stock movement sheet
' comes in costed, quantity-only and selling-price forms, each drawn on a single page. The
' physical inventory worksheet spans pages through DoPage and DoIfPaperTooLong, which share
' _nPrevTop and _bDraw across page events. Each later page replays the worksheet layout from the
' top margin without drawing until it passes the point where the previous page stopped, then draws
' from the top margin again. _nMaxPaperHeight caps the total layout length unless the
' local-machine registry value PaperLengthNotControl is "1".
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports mdData
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Management

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Costed movement sheet on one page. Each item takes three lines: its name, its quantities,
    ''' then its costs, with quantities and costs right-aligned in the same seven columns. Rows that
    ''' run past the bottom margin are not carried to another page.
    ''' </summary>
    Private Sub PrintDoc_StockTransactionWithCost(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nPntTop As Integer = e.MarginBounds.Top
        Dim nPntLft As Integer = e.MarginBounds.Left
        ' A negative margin height cancels the whole print job before any font is created, so
        ' nothing is left to dispose.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim fontFooter As New Font(_szFontRptName, 6, FontStyle.Regular)
        Dim fontStd As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fontCompName As New Font(_szFontRptName, 11, FontStyle.Regular)
        Dim fontCompTitle As New Font(_szFontRptName, 13, FontStyle.Bold)
        Dim szPrintStr As String
        Dim sizStr As New SizeF
        Dim nCtr As Integer = 0

        nPntTop = e.MarginBounds.Top

        ' Reads row 0 of _dtCompInfo, so the company table must hold at least one row.
        szPrintStr = _dtCompInfo.Rows(0).Item("cmpName")
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompName)
        DrawCentre(szPrintStr, fontCompName, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "")
        ' nPntTop is an Integer, so the Single sum is rounded on assignment. For example, 100 +
        ' 17.6 + 10 becomes 128.
        nPntTop = nPntTop + sizStr.Height + 10

        szPrintStr = "Stock Transaction"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompTitle)
        ' Centres the text between the margins. With Left 50, Right 800 and a width of 150, x =
        ' (50 + 800 - 150) / 2 = 350.
        e.Graphics.DrawString(szPrintStr, fontCompTitle, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sizStr.Width) / 2, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 10

        szPrintStr = "Printing Date: " & Now.ToString(gszDateTimeShortFormat)
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sizStr.Width) / 2, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 10

        szPrintStr = _szPrintTitle  'note: title has been trim and limit
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "-"
        ' Grows the rule one dash at a time until its measured width reaches MarginBounds.Width.
        ' The loop body runs at least once, so the rule has at least two dashes.
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        Loop While e.MarginBounds.Width > sizStr.Width
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        ' Only "Item" is left-aligned. Every other heading is right-aligned, so its right edge
        ' sits a fixed distance from MarginBounds.Right.
        szPrintStr = "Item"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)

        szPrintStr = "CF"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        ' Columns are 40 units apart, from 240 for CF down to 0 for BL. With Right 800 and a
        ' 12-unit "CF", x = 800 - 12 - 240 = 548, so the text ends at 560.
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 240, nPntTop)

        szPrintStr = "In"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 200, nPntTop)

        szPrintStr = "Out"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 160, nPntTop)

        szPrintStr = "Void"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 120, nPntTop)

        szPrintStr = "TF"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 80, nPntTop)

        szPrintStr = "Adj"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 40, nPntTop)

        szPrintStr = "BL"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)

        ' The advance uses the height of "BL", the last heading measured. All headings share
        ' fontFooter, so any of them would give the same height.
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "-"
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        Loop While e.MarginBounds.Width > sizStr.Width
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        Dim decGrandTtl As Decimal = 0
        For nCtr = 0 To _dtPnt.Rows.Count - 1
            ' The name takes a line of its own, and the numbers go on the next line. A long name
            ' can therefore run under the column area without overlapping any figure.
            szPrintStr = _dtPnt.Rows(nCtr).Item("stoitmName")
            sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
            e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)
            nPntTop = nPntTop + sizStr.Height + 2

            ' A DBNull cell leaves its column blank. "##0.#" keeps at most one decimal: 12.25
            ' prints as 12.3, and both 12 and 0 print without a decimal point.
            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("CF")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("CF")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 240, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransRecvQty")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransRecvQty")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 200, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransInvQty")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransInvQty")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 160, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransVoidQty")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransVoidQty")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 120, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransferQty")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransferQty")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 80, nPntTop)
            End If
            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransAdjQty")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransAdjQty")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 40, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("BL")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("BL")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)
            End If

            ' sizStr holds whatever was measured last. If BL is null, it holds an earlier cell, or
            ' the item name when every cell is null. Every candidate uses fontFooter, so the line
            ' height stays consistent.
            nPntTop = nPntTop + sizStr.Height + 2

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("CFCost")) Then
                ' Costs use two decimals with group separators, and an explicit minus sign for
                ' negatives: 1234.5 prints as 1,234.50 and -3 as -3.00.
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("CFCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 240, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransRecvCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransRecvCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 200, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransInvCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransInvCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 160, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransVoidCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransVoidCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 120, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransferCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransferCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 80, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransAdjCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransAdjCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 40, nPntTop)
            End If

            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("BLCost")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("BLCost")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)
            End If

            ' The extra 6 units, rather than 2, visually separate one item's three lines from the
            ' next item.
            nPntTop = nPntTop + sizStr.Height + 6
        Next

        szPrintStr = "-"
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
        Loop While e.MarginBounds.Width > sizStr.Width
        e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)

        ' Draws a space, three line breaks and a period at the current position, so the printed
        ' area runs a few lines below the final rule.
        szPrintStr = " " & vbCrLf & vbCrLf & vbCrLf & "."
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompName)
        e.Graphics.DrawString(szPrintStr, fontCompName, Brushes.Black, e.MarginBounds.Left, nPntTop)

        ' The four fonts are created on every page event, so they are released here to avoid
        ' piling up GDI handles across pages.
        fontFooter.Dispose()
        fontCompName.Dispose()
        fontStd.Dispose()
        fontCompTitle.Dispose()

        ' Marks this as the last page, so the job ends after one page whatever the row count.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Decides, after a layout step, whether the current page must stop. It returns True when the
    ''' caller should stop drawing and leave the page, with e.HasMorePages already set. It can also
    ''' switch the caller's draw flag on and move its position back to the top margin, which is why
    ''' nPntTop and bDraw are ByRef.
    ''' </summary>
    Private Function DoPage(ByRef nPntTop As Integer, ByRef bDraw As Boolean, ByRef e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim nPnlTopLimit As Integer

        ' Page-break threshold. For example, a 1000-unit margin height gives 980. The first page
        ' break adds 980 to _nPrevTop, so the next page starts drawing once its layout reaches
        ' 980.
        nPnlTopLimit = e.MarginBounds.Height - 20
        Dim font As Font
        ' The cap test runs first, so an over-long layout stops the job even when a page break
        ' would also apply. The registry value is read on each call.
        If nPntTop + _nPrevTop > _nMaxPaperHeight AndAlso mdRegistry.mdRegGetLocalMachineString("PaperLengthNotControl", "0") <> "1" Then 'if nPntTop > _nMaxPaperHeight = stop
            ' With PaperLengthNotControl set to "1" this branch is not entered, and the page-break
            ' branches below are still evaluated.
            If mdRegistry.mdRegGetLocalMachineString("PaperLengthNotControl", "0") = "1" Then
                Return False
            Else
                font = New Font(_szFontRptName, 13, FontStyle.Regular)
                ' When drawing is on, the notice goes 15 units below the current line. During a
                ' replay nothing has been drawn yet, so it goes at the top margin.
                If bDraw Then
                    nPntTop = nPntTop + 15
                    e.Graphics.DrawString("--Too many item. Stop Here--", font, Brushes.Black, e.MarginBounds.Left, nPntTop)
                Else
                    e.Graphics.DrawString("--Too many item. Stop Here--", font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
                End If
                ' Resetting _nPrevTop and ending the job lets the next print start from the first
                ' row.
                _nPrevTop = 0
                e.HasMorePages = False
                font.Dispose()
                Return True
            End If
        ElseIf _nPrevTop > 0 And bDraw And nPntTop >= nPnlTopLimit Then
            _nPrevTop = _nPrevTop + nPnlTopLimit - e.MarginBounds.Top
            e.HasMorePages = True
            Return True
        ElseIf _nPrevTop <= nPntTop And bDraw = False Then
            bDraw = True
            nPntTop = e.MarginBounds.Top
        ElseIf _nPrevTop = 0 And nPntTop >= nPnlTopLimit And bDraw Then
            _nPrevTop = _nPrevTop + nPnlTopLimit
            e.HasMorePages = True
            Return True
        End If

        ' False tells the caller to keep laying out rows on this page.
        Return False
    End Function
    ''' <summary>
    ''' Final length check for the worksheet, without page-break logic. When the layout plus earlier
    ''' pages exceeds _nMaxPaperHeight, it draws the stop notice and the trailing lines, ends the
    ''' job, and returns True.
    ''' </summary>
    Private Function DoIfPaperTooLong(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal nPntTop As Integer) As Boolean
        If mdRegistry.mdRegGetLocalMachineString("PaperLengthNotControl", "0") = "1" Then
            Return False
        End If
        If nPntTop + _nPrevTop > _nMaxPaperHeight Then 'if nPntTop > _nMaxPaperHeight = stop
            _nPrevTop = 0
            Dim fontFooter As Font
            fontFooter = New Font(_szFontRptName, 13, FontStyle.Regular)
            ' nPntTop is ByVal, so the 15-unit offset moves only the notice and leaves the
            ' caller's position unchanged.
            nPntTop = nPntTop + 15
            e.Graphics.DrawString("--Too many item. Stop Here--", fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)

            Dim szPrintStr As String

            ' Repeats the trailing blank lines the sheets draw at their end, so a stopped job
            ' finishes the same way.
            szPrintStr = " " & vbCrLf & vbCrLf & vbCrLf & "."
            e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)

            e.HasMorePages = False

            fontFooter.Dispose()
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' Physical inventory worksheet that may span pages: item names on the left and each item's
    ''' total balance right-aligned under "Qty". It is re-entered once per page, and each call lays
    ''' out the whole sheet from the top while DoPage decides which part is actually drawn.
    ''' </summary>
    Private Sub PrintDoc_StockPhyWorksheet(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nPntTop As Integer = e.MarginBounds.Top
        Dim nPntLft As Integer = e.MarginBounds.Left
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Each page starts as if it will be the last, and with drawing off. DoPage turns drawing
        ' on once the layout reaches the right point, and sets HasMorePages when this page fills
        ' up.
        e.HasMorePages = False
        _bDraw = False

        Dim fontStd As New Font(_szFontRptName, 9, FontStyle.Regular)
        Dim fontCompName As New Font(_szFontRptName, 11, FontStyle.Regular)
        Dim fontCompTitle As New Font(_szFontRptName, 13, FontStyle.Regular)
        Dim szPrintStr As String
        Dim nCtr As Integer = 0
        Dim sizStr As New SizeF
        ' Holds the width of the "Qty" heading, so names can be kept out of the quantity column.
        Dim nQtyRight As Integer

        nPntTop = e.MarginBounds.Top

        ' On the first page this call turns drawing on at once. On later pages it leaves _bDraw
        ' False, so the heading is only laid out. It returns True here only through the
        ' _nMaxPaperHeight cap.
        If DoPage(nPntTop, _bDraw, e) Then GoTo PrintExit 'only for not first page
        If DoIfPaperTooLong(e, nPntTop) Then GoTo PrintExit

        ' DrawCentre is called whatever _bDraw says, while the plain DrawString lines below are
        ' guarded.
        szPrintStr = _dtCompInfo.Rows(0).Item("cmpName")
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompName)
        DrawCentre(szPrintStr, fontCompName, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "")
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "Physical Inventory Worksheet"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompName)
        DrawCentre(szPrintStr, fontCompName, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "")
        nPntTop = nPntTop + sizStr.Height + 10

        szPrintStr = "Printing Date: " & Now.ToString(gszDateTimeShortFormat)
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        ' Guarded lines still advance nPntTop. The layout position therefore moves the same way
        ' whether or not the line is drawn, which the replay in DoPage depends on.
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = _szPrintTitle  'note: title has been trim and limit
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "-"
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        Loop While e.MarginBounds.Width > sizStr.Width
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "Item"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)

        szPrintStr = "Qty"
        sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)
        ' Taken from the "Qty" measurement just above, before sizStr is reused.
        nQtyRight = sizStr.Width

        nPntTop = nPntTop + sizStr.Height + 2

        szPrintStr = "-"
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        Loop While e.MarginBounds.Width > sizStr.Width
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
        nPntTop = nPntTop + sizStr.Height + 2

        Dim decGrandTtl As Decimal = 0
        For nCtr = 0 To _dtPnt.Rows.Count - 1
            szPrintStr = _dtPnt.Rows(nCtr).Item("stoitmName")
            sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
            ' Names are given the width from the left margin up to Right minus the "Qty" heading
            ' width. A True result from DrawOut ends this page at PrintExit.
            If DrawOut(szPrintStr, fontStd, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right - nQtyRight, e.Graphics, e, "", True) Then GoTo PrintExit

            ' A null TotalBL leaves the quantity blank. sizStr then still holds the name
            ' measurement used for the row advance.
            If Not IsDBNull(_dtPnt.Rows(nCtr).Item("TotalBL")) Then
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TotalBL")).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
                If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)
            End If

            nPntTop = nPntTop + sizStr.Height + 2
            ' The page-break check runs after each complete row, so a row is never split across
            ' pages. The row that crosses the limit is the last one drawn, and the next page
            ' resumes after it.
            If DoPage(nPntTop, _bDraw, e) Then GoTo PrintExit
        Next

        szPrintStr = "-"
        Do
            szPrintStr = szPrintStr & "-"
            sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
        Loop While e.MarginBounds.Width > sizStr.Width
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)

        szPrintStr = " " & vbCrLf & vbCrLf & vbCrLf & "."
        sizStr = e.Graphics.MeasureString(szPrintStr, fontCompName)
        If _bDraw Then e.Graphics.DrawString(szPrintStr, fontCompName, Brushes.Black, e.MarginBounds.Left, nPntTop)

        ' The cap is checked once more after the final rule, since the last rows may have pushed
        ' the layout past _nMaxPaperHeight.
        If DoIfPaperTooLong(e, nPntTop) Then GoTo PrintExit
        ' The sheet finished normally, so the page offset is cleared for the next print job.
        _nPrevTop = 0

PrintExit:
        ' Every GoTo path ends here, so _nDocPageHeight always records the last layout position
        ' plus 30, and the fonts are always released. The early paper-size exit skips this.
        _nDocPageHeight = nPntTop + 30

        fontStd.Dispose()
        fontCompName.Dispose()
        fontCompTitle.Dispose()
    End Sub

    ''' <summary>
    ''' The stock movement sheet with quantities only: the layout of the costed sheet without its
    ''' cost line.
    ''' </summary>
    Private Sub PrintDoc_StockTransaction(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' False omits the selling-price line under each item and the grand total.
        PrintDoc_StockTransactionQty(e, False)
    End Sub

    ''' <summary>
    ''' The quantity sheet with each item's total selling price (TransInvSumPrice) under its Out
    ''' quantity, and the grand total of those prices at the end.
    ''' </summary>
    Private Sub PrintDoc_StockTransactionTotalSellingPrice(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' True adds the per-item selling price and the grand total line.
        PrintDoc_StockTransactionQty(e, True)
    End Sub

    ''' <summary>
    ''' One page, as the costed sheet: heading, column titles, then per item the name line and the
    ''' quantity line with the same right-aligned columns 40 units apart.
    ''' </summary>
    Private Sub PrintDoc_StockTransactionQty(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal bSellingPrice As Boolean)
        ' Parallel arrays: column k reads szCols(k), shows szHeads(k) as its heading, and is
        ' right-aligned (6 - k) * 40 units from the right margin.
        Dim szCols() As String = New String() {"CF", "TransRecvQty", "TransInvQty", "TransVoidQty", "TransferQty", "TransAdjQty", "BL"}
        Dim szHeads() As String = New String() {"CF", "In", "Out", "Void", "TF", "Adj", "BL"}
        Dim nPntTop As Integer = e.MarginBounds.Top
        Dim szPrintStr As String
        Dim sizStr As New SizeF
        Dim nCtr, nCol As Integer
        Dim decGrandTtl As Decimal = 0
        ' A negative margin height cancels the job before any font is created.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim fontFooter As New Font(_szFontRptName, 6, FontStyle.Regular)
        Dim fontStd As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fontCompName As New Font(_szFontRptName, 11, FontStyle.Regular)
        Dim fontCompTitle As New Font(_szFontRptName, 13, FontStyle.Bold)

        szPrintStr = _dtCompInfo.Rows(0).Item("cmpName")
        DrawCentre(szPrintStr, fontCompName, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "")
        ' The company name is always followed by a 10-unit gap.
        nPntTop = nPntTop + e.Graphics.MeasureString(szPrintStr, fontCompName).Height + 10
        ' The title uses the bold 13-point font, while the date and report title use the 8-point
        ' font. Each line is centred and followed by a 10-unit gap.
        For Each szPrintStr In New String() {"Stock Transaction", "Printing Date: " & Now.ToString(gszDateTimeShortFormat), _szPrintTitle}
            Dim fontLine As Font = If(szPrintStr = "Stock Transaction", fontCompTitle, fontStd)
            sizStr = e.Graphics.MeasureString(szPrintStr, fontLine)
            e.Graphics.DrawString(szPrintStr, fontLine, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - sizStr.Width) / 2, nPntTop)
            nPntTop = nPntTop + sizStr.Height + 10
        Next
        ' Leaves the shared _bDraw flag True. PrintDoc_StockPhyWorksheet resets it at the start of
        ' each of its pages.
        _bDraw = True
        DrawLine(fontFooter, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        e.Graphics.DrawString("Item", fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)
        For nCol = 0 To szHeads.Length - 1
            sizStr = e.Graphics.MeasureString(szHeads(nCol), fontFooter)
            ' With k = 0 the offset is 240 and with k = 6 it is 0, matching the columns of the
            ' costed sheet.
            e.Graphics.DrawString(szHeads(nCol), fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - (6 - nCol) * 40, nPntTop)
        Next
        ' sizStr is the "BL" heading measured last. All headings share fontFooter.
        nPntTop = nPntTop + sizStr.Height + 2
        DrawLine(fontFooter, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        For nCtr = 0 To _dtPnt.Rows.Count - 1
            szPrintStr = _dtPnt.Rows(nCtr).Item("stoitmName")
            sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
            e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Left, nPntTop)
            nPntTop = nPntTop + sizStr.Height + 2
            For nCol = 0 To szCols.Length - 1
                ' A null cell leaves its column blank, and sizStr keeps the previous measurement
                ' for the advance below.
                If IsDBNull(_dtPnt.Rows(nCtr).Item(szCols(nCol))) Then Continue For
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item(szCols(nCol))).ToString("##0.#")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - (6 - nCol) * 40, nPntTop)
            Next
            ' The quantity line advances by the last measured cell. When every cell is null, it
            ' advances by the item name's height.
            nPntTop = nPntTop + sizStr.Height + 2
            ' Only non-null prices are printed and summed, so a table with no prices still prints
            ' a total of 0.00.
            If bSellingPrice AndAlso Not IsDBNull(_dtPnt.Rows(nCtr).Item("TransInvSumPrice")) Then
                decGrandTtl += CDec(_dtPnt.Rows(nCtr).Item("TransInvSumPrice"))
                szPrintStr = CDec(_dtPnt.Rows(nCtr).Item("TransInvSumPrice")).ToString("#,##0.00;-#,##0.00")
                sizStr = e.Graphics.MeasureString(szPrintStr, fontFooter)
                ' The 160 offset puts the price under the Out column, which holds TransInvQty.
                e.Graphics.DrawString(szPrintStr, fontFooter, Brushes.Black, e.MarginBounds.Right - sizStr.Width - 160, nPntTop)
                nPntTop = nPntTop + sizStr.Height + 2
            End If
            ' The extra 4 units give the same 6-unit gap between items that the costed sheet uses.
            nPntTop = nPntTop + 4
        Next
        DrawLine(fontFooter, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        ' The total is printed on the line of the closing rule, with the amount right-aligned at
        ' the right margin.
        If bSellingPrice Then
            e.Graphics.DrawString("Total Selling Price", fontStd, Brushes.Black, e.MarginBounds.Left, nPntTop)
            szPrintStr = decGrandTtl.ToString("#,##0.00;-#,##0.00")
            sizStr = e.Graphics.MeasureString(szPrintStr, fontStd)
            e.Graphics.DrawString(szPrintStr, fontStd, Brushes.Black, e.MarginBounds.Right - sizStr.Width, nPntTop)
            nPntTop = nPntTop + sizStr.Height + 2
        End If
        ' Trailing space, three line breaks and a period drawn below the last line, as on the
        ' other sheets.
        e.Graphics.DrawString(" " & vbCrLf & vbCrLf & vbCrLf & ".", fontCompName, Brushes.Black, e.MarginBounds.Left, nPntTop)

        fontFooter.Dispose()
        fontCompName.Dispose()
        fontStd.Dispose()
        fontCompTitle.Dispose()

        ' The sheet is always one page, however many rows _dtPnt holds.
        e.HasMorePages = False
    End Sub


End Class
