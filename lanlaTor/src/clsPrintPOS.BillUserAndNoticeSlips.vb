' Renders small single-page POS slips from PrintPageEventArgs handlers: a customer bill, a
' till-out amount slip, a move-table notice and a new-order notice, plus a converter for
' millisecond timestamps. Each handler cancels the job when the margin height is negative, builds
' its fonts from _szFontRptName, draws through the shared helpers, then disposes the fonts. The
' bill handler walks the page with DoPage, draws only while _bDraw is true, hands detail rows to
' PrintDtl_BillUser and records the height reached in _nDocPageHeight. The notice slips instead
' start from a registry offset and stack lines by measured text height.
Imports lanlaTor.mdModule
Imports System.Drawing.Printing

Public Partial Class clsPrintPOS

#Region "Variables Declaration"

#End Region

#Region "Print Bill"

    ''' <summary>
    ''' Lays out the bill header top-down (company name, optional branch name, title), then the
    ''' detail rows. Each line advances nTop by its measured height plus a small gap, and DoPage is
    ''' consulted between blocks so the layout can stop early by jumping to PrintEnd.
    ''' </summary>
    Private Sub PrintDoc_BillUser(ByVal e As PrintPageEventArgs)

        Dim dtable As DataTable
        Dim fontRpt As Font, fontRptTitle As Font, fontRptDocNo As Font
        Dim nLeft As Integer, nTop As Integer, nRight As Integer
        Dim nColWidth1 As Integer, nColWidth2 As Integer
        Dim szPrint As String
        Dim szPrintSize As SizeF
        Dim nColWidth3 As Integer

        nTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left

        Static nPageNo As Integer = 0

        ' Defaults to a single page; only the helpers that receive e could change it afterwards.
        e.HasMorePages = False
        _bDraw = False

        ' A negative height means the margins are larger than the paper, so nothing could be laid
        ' out.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If _nPrevTop = 0 Then
        End If

        fontRpt = New Font(_szFontRptName, 8, FontStyle.Regular)
        fontRptTitle = New Font(_szFontRptName, 10, FontStyle.Bold)
        fontRptDocNo = New Font(_szFontRptName, 13, FontStyle.Bold)

        Dim nColTrnQty As Integer
        Dim nColUnitPrice As Integer

        nColWidth1 = 0
        nColWidth3 = 10

        szPrint = "00000.00"
        szPrintSize = e.Graphics.MeasureString(szPrint, fontRpt)
        nColTrnQty = szPrintSize.Width

        szPrint = "00000"
        szPrintSize = e.Graphics.MeasureString(szPrint, fontRpt)
        nColUnitPrice = szPrintSize.Width


        ' Comp Name 
        If DoPage(nTop, _bDraw, e) Then GoTo PrintEnd

        ' Requires at least one row in _dtCompInfo; an empty table throws here.
        szPrint = _dtCompInfo.Rows(0).Item("cmpName")
        szPrintSize = e.Graphics.MeasureString(szPrint, fontRptTitle)
        If _bDraw Then
            ' Centred between the margins. Example: left 10, right 300 and width 100 give x = 105.
            e.Graphics.DrawString(szPrint, fontRptTitle, Brushes.Black,
                                       (e.MarginBounds.Left + e.MarginBounds.Right - szPrintSize.Width) / 2, nTop)
        End If
        ' Adding a Single height to an Integer rounds the sum, for example 100 + 15.6 + 5 gives
        ' 121.
        nTop = nTop + szPrintSize.Height + 5

        ' Bch Name
        If DoPage(nTop, _bDraw, e) Then GoTo PrintEnd
        ' The branch name comes from the second row and is printed only when that row exists and
        ' the value is neither DBNull nor empty; otherwise no space is reserved for it.
        If _dtCompInfo.Rows.Count > 1 Then
            ' AndAlso stops before the string comparison when the value is DBNull.
            If _dtCompInfo.Rows(1).Item("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(1).Item("cmpBchName") <> "" Then
                szPrint = _dtCompInfo.Rows(1).Item("cmpBchName")
                szPrintSize = e.Graphics.MeasureString(szPrint, fontRptTitle)
                If _bDraw Then
                    e.Graphics.DrawString(szPrint, fontRptTitle, Brushes.Black,
                                               (e.MarginBounds.Left + e.MarginBounds.Right - szPrintSize.Width) / 2, nTop)
                End If
                nTop = nTop + szPrintSize.Height + 5
                If DoPage(nTop, _bDraw, e) Then GoTo PrintEnd

            End If
        End If
        ' Reprint
        szPrint = _szPrintTitle
        ' The title is drawn at the current nTop, but nTop moves past it only when there are
        ' detail rows.
        szPrintSize = e.Graphics.MeasureString(szPrint, fontRptTitle)

        If _bDraw Then
            e.Graphics.DrawString(szPrint, fontRptTitle, Brushes.Black,
                                         (e.MarginBounds.Left + e.MarginBounds.Right - szPrintSize.Width) / 2, nTop)
        End If

        dtable = _dsPnt.Tables("VTrnFull")

        ' A non-zero row count converts to True; with no rows the bill ends after the title.
        If dtable.Rows.Count Then
            nTop = nTop + szPrintSize.Height + 1
            If DoPage(nTop, _bDraw, e) Then GoTo PrintEnd
            '====== Print Detail 

            If Not PrintDtl_BillUser(e, nTop, fontRpt, fontRptTitle, fontRptDocNo) Then GoTo PrintEnd

            ' Cleared only when the details finish; an early jump to PrintEnd leaves _nPrevTop
            ' unchanged.
            _nPrevTop = 0

        End If

PrintEnd:
        ' Reached both at the normal end and from every early exit, so the recorded height is
        ' where layout stopped plus 30, for example 480 gives 510.
        _nDocPageHeight = nTop + 30

        ' Every path after the fonts are created passes through here, so each font is disposed
        ' exactly once.
        fontRpt.Dispose()
        fontRptTitle.Dispose()
        fontRptDocNo.Dispose()

    End Sub

    Private Sub PrintDoc_ZCommission(ByVal e As PrintPageEventArgs)
    End Sub

#End Region

#Region "EoD: Till Out"

    ''' <summary>
    ''' Prints a heading, the print date and the till-out amount, positioned from a registry top
    ''' offset rather than from the page margins.
    ''' </summary>
    Private Sub PrintDoc_EodTillOut(ByVal e As PrintPageEventArgs)
        Dim nTop As Integer, nLeft As Integer
        Dim dtableDtl As DataTable
        Dim fontTitle As Font, fontHead As Font, fontInfo As Font, fontDtl As Font
        Dim szPrint As String
        Dim szPrintSize As SizeF
        Dim nDeptMarginTop As Integer

        nTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left

        dtableDtl = _dsPnt.Tables(1)

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        fontTitle = New Font(_szFontRptName, 15, FontStyle.Regular)
        fontDtl = New Font(_szFontRptName, 9)
        fontInfo = New Font(_szFontRptName, 12, FontStyle.Bold)
        fontHead = New Font(_szFontRptName, 14, FontStyle.Bold)

        Dim bDrawTax As Boolean

        ' The offset is read as a string from the local machine registry and turned into a number
        ' by mdVal, with "0" when the value is absent.
        nDeptMarginTop = mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Dept_Top", "0"))

        szPrint = "Till Out Amount"
        szPrintSize = e.Graphics.MeasureString(szPrint, fontHead)
        DrawCentre(szPrint, fontHead, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "")
        ' Headings leave a 2-unit gap below them and information lines leave a 5-unit gap.
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 2

        szPrint = "Date : " & _datePrint.ToString(mdConst.gszDateTimeShortFormat)
        szPrintSize = e.Graphics.MeasureString(szPrint, fontInfo)
        DrawOut(szPrint, fontInfo, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 5

        ' The amount uses the shared currency format so it matches other printed totals.
        szPrint = "Till Out : " & _decTillOut.ToString(mdConst.gszCurrencyFormat)
        szPrintSize = e.Graphics.MeasureString(szPrint, fontInfo)
        DrawOut(szPrint, fontInfo, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 5


        fontDtl.Dispose()
        fontInfo.Dispose()
        fontHead.Dispose()
        fontTitle.Dispose()
        e.HasMorePages = False
    End Sub

#End Region

#Region "Move Table"

    ''' <summary>
    ''' Prints the current time and the source and destination tables of a table move.
    ''' </summary>
    Private Sub PrintDoc_MoveTable(ByVal e As PrintPageEventArgs)
        Dim nTop As Integer, nLeft As Integer
        Dim fontTitle As Font, fontHead As Font, fontInfo As Font, fontDtl As Font
        Dim szPrint As String
        Dim szPrintSize As SizeF
        Dim nDeptMarginTop As Integer

        nTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        fontTitle = New Font(_szFontRptName, 15, FontStyle.Regular)
        fontDtl = New Font(_szFontRptName, 9)
        fontInfo = New Font(_szFontRptName, 12, FontStyle.Bold)
        fontHead = New Font(_szFontRptName, 14, FontStyle.Bold)

        Dim bDrawTax As Boolean

        nDeptMarginTop = mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Dept_Top", "0"))

        szPrint = Now.ToString(mdConst.gszDateTimeShortFormat)
        szPrintSize = e.Graphics.MeasureString(szPrint, fontDtl)
        ' The offset is not advanced after the timestamp, so the "Move Table" heading is drawn on
        ' the same starting row, with the time right-aligned and the heading placed by DrawOut.
        DrawRight(szPrint, fontDtl, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)

        szPrint = "Move Table"
        szPrintSize = e.Graphics.MeasureString(szPrint, fontHead)
        DrawOut(szPrint, fontHead, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 2

        szPrint = "From Table : " & _szSrcTable
        szPrintSize = e.Graphics.MeasureString(szPrint, fontInfo)
        DrawOut(szPrint, fontInfo, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 5

        szPrint = "To Table : " & _szDstTable
        szPrintSize = e.Graphics.MeasureString(szPrint, fontInfo)
        DrawOut(szPrint, fontInfo, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 5

        fontDtl.Dispose()
        fontInfo.Dispose()
        fontHead.Dispose()
        fontTitle.Dispose()
        e.HasMorePages = False
    End Sub

#End Region

#Region "New Order"

    ''' <summary>
    ''' Prints a notice with the current time and a "New Order Received" heading.
    ''' </summary>
    Private Sub PrintDoc_EOrderNewOrderNotify(ByVal e As PrintPageEventArgs)
        Dim nTop As Integer, nLeft As Integer
        Dim fontTitle As Font, fontHead As Font, fontInfo As Font, fontDtl As Font
        Dim szPrint As String
        Dim szPrintSize As SizeF
        Dim nDeptMarginTop As Integer

        nTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        fontTitle = New Font(_szFontRptName, 15, FontStyle.Regular)
        fontDtl = New Font(_szFontRptName, 9)
        fontInfo = New Font(_szFontRptName, 12, FontStyle.Bold)
        fontHead = New Font(_szFontRptName, 14, FontStyle.Bold)

        Dim bDrawTax As Boolean

        ' The default offset here is "5", unlike the "0" used by the other slips.
        nDeptMarginTop = mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Dept_Top", "5"))

        szPrint = Now.ToString(mdConst.gszDateTimeShortFormat)
        szPrintSize = e.Graphics.MeasureString(szPrint, fontInfo)
        DrawRight(szPrint, fontInfo, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        ' Unlike the move-table slip, the timestamp gets its own row before the heading.
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 2

        szPrint = "New Order Received"
        szPrintSize = e.Graphics.MeasureString(szPrint, fontHead)
        DrawOut(szPrint, fontHead, e.MarginBounds.Left, nDeptMarginTop, e.MarginBounds.Right, e.Graphics, e, "", True)
        nDeptMarginTop = nDeptMarginTop + szPrintSize.Height + 5

        fontDtl.Dispose()
        fontInfo.Dispose()
        fontHead.Dispose()
        fontTitle.Dispose()
        e.HasMorePages = False
    End Sub
#End Region


    ''' <summary>
    ''' Adds the milliseconds to the Unix epoch, so 86,400,000 gives one day after it. A zero
    ''' timestamp returns DBNull instead of a Date, which is why the return type is Object. The
    ''' constructed Date has an unspecified kind, so ToLocalTime treats it as UTC when converting.
    ''' </summary>
    Public Function mdConvertLongToDate(ByVal timestamp As Long, Optional ByVal bToLocalTime As Boolean = False) As Object
        If timestamp = 0 Then Return DBNull.Value
        If bToLocalTime = True Then
            Return (New Date(1970, 1, 1)).AddMilliseconds(timestamp).ToLocalTime
        Else
            Return (New Date(1970, 1, 1)).AddMilliseconds(timestamp)
        End If
    End Function

End Class
