Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

#Region "Cash Close"

    ''' <summary>
    ''' This prints the cash-close or end-of-day slip. It draws the shop header, then the till
    ''' movements when _nStyle2 is 1, then the detail section.
    ''' </summary>
    Private Sub PrintDoc_CashClose(ByVal e As PrintPageEventArgs)

        Dim nPosY As Integer = e.MarginBounds.Top  ' To Control the Print Position from Top (Y axis)
        Dim nPosX As Integer = e.MarginBounds.Left
        Dim sPrintString As String
        Dim SizeF As SizeF
        Dim LineSizeF As System.Drawing.SizeF
        Dim nAmtWidth As Integer
        Dim nSpace As Integer
        Dim nPaperWidth As Integer
        Dim nDescPos As Integer
        Dim szSERVICECHARGE As String = ""
        Dim szGOVTAX As String = ""
        Dim szDateFormat As String
        Dim fTotalCash As Decimal
        Dim ds As DataSet
        Dim dt As DataTable
        Dim szCashCols() As String
        Dim szCashLabels() As String
        'Font
        Dim fntSmall As System.Drawing.Font
        Dim fntSmallBold As System.Drawing.Font
        Dim fntLarge As System.Drawing.Font
        Dim fntAddr As System.Drawing.Font

        Dim nIdx As Integer

        szDateFormat = mdConst.gszTimeFormat
        If mdRegistry.mdRegGetLocalMachineString("ReportFullDate", "0") = "1" Then
            szDateFormat = mdConst.gszDateTimeShortFormat
        End If

        Static nPrevTop As Integer = 0

        ' The slip prints as one page unless a later step sets HasMorePages.
        e.HasMorePages = False 'Default single page
        _bDraw = False

        ' A negative margin height means the paper size could not be resolved. The job is
        ' cancelled before any data is loaded or fonts are created.
        If e.MarginBounds.Height < 0 Then 'Paper size fail
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ds = New DataSet

        ' Both queries run in one batch, so the order matters: Tables(0) is comid 3 (service
        ' charge label) and Tables(1) is comid 2 (government tax label). Each query must return at
        ' least one row, or the (0) index below throws.
        sPrintString = " Select comFloat,comString  from TCommon where comid=" & 3 & "; "
        sPrintString = sPrintString & " Select comFloat,comString  from TCommon where comid=" & 2 & "; "
        mdSqlComm.mdSQLFillData(sPrintString, ds, Nothing)

        ' If the stored label is null or empty, the default text is used. OrElse ensures a DBNull
        ' value is never compared with "".
        szSERVICECHARGE = If(ds.Tables(0)(0)("comString") Is DBNull.Value OrElse ds.Tables(0)(0)("comString") = "", "Svc Chg", ds.Tables(0)(0)("comString"))
        szGOVTAX = If(ds.Tables(1)(0)("comString") Is DBNull.Value OrElse ds.Tables(1)(0)("comString") = "", "Gov Tax", ds.Tables(1)(0)("comString"))

        fntSmall = DoFont("fontS", _szFontRptName, 8, System.Drawing.FontStyle.Regular)
        fntSmallBold = DoFont("fontM", _szFontRptName, 10, System.Drawing.FontStyle.Bold)
        fntLarge = DoFont("fontL", _szFontRptName, 13, System.Drawing.FontStyle.Bold)
        fntAddr = DoFont("fontAddr", _szFontRptName, 9, System.Drawing.FontStyle.Regular)

        nIdx = 0
        nSpace = 10
        'Recalc position based on font format
        sPrintString = "100,000.00" ' example of longest value textstring to calculate position
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
        nAmtWidth = SizeF.Width
        ' This sample's width offsets the denomination labels from the right edge, leaving room
        ' for the "x n" counts.
        sPrintString = "0000000" ' example of longest value textstring to calculate position
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
        nPaperWidth = SizeF.Width

        nPosY = e.MarginBounds.Top
        ' Every DoPage check that returns True jumps to isDONE. That label still records the
        ' printed height and releases the fonts.
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

        sPrintString = _dtCompInfo.Rows(0)("cmpActComName")
        DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPosY += SizeF.Height + 5
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


        sPrintString = _dtCompInfo.Rows(0)("cmpFullAddr")
        DrawCentre(sPrintString, fntAddr, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontAddr")
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

        ' The SST line prints only when an ID is present. AndAlso keeps DBNull from reaching the
        ' <> comparison.
        If (_dtCompInfo.Rows(0)("cmpSSTNo") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpSSTNo") <> "") Then
            sPrintString = "(SST ID No : " & _dtCompInfo.Rows(0)("cmpSSTNo") & ")"
            DrawCentre(sPrintString, fntAddr, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontAddr")
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
        End If


        ' The branch name prints only when it is non-null and non-empty.
        If (_dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "") Then
            sPrintString = CStr(_dtCompInfo.Rows(0)("cmpBchName"))
            DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
            nPosY += SizeF.Height + 5
            If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
        End If

        sPrintString = _szPrintTitle
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
        DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPosY += SizeF.Height + 10
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


        ' The cash section prints only for _nStyle2 = 1. Every branch reads the last row of
        ' VChrTrn, so an empty table throws here.
        If _nStyle2 = 1 Then
            dt = _dsPnt.Tables("VChrTrn")

            If _bEOD Then
                ' The end-of-day header prints only when the last movement is the EOD record.
                ' Otherwise nothing in this section is printed.
                If dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeEOD Then
                    sPrintString = "Closing End Of Day"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
                    DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    DrawLine(fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

                    sPrintString = "Closing by: " + dt.Rows(dt.Rows.Count - 1)("chrtrnUserName")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    sPrintString = ""
                    ' The "From" part is added only when a previous EOD record exists with more
                    ' than one column. Otherwise only the closing time prints, without a label.
                    If _dsPnt.Tables("LastEODRecord").Rows.Count > 0 AndAlso _dsPnt.Tables("LastEODRecord").Columns.Count > 1 Then
                        sPrintString = " From : " + CDate(_dsPnt.Tables("LastEODRecord").Rows(0)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat) & vbNewLine
                        sPrintString = sPrintString & " To     : "
                    End If
                    sPrintString = sPrintString + CDate(dt.Rows(dt.Rows.Count - 1)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat)

                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    ' The line advance uses the height of the one-line text "From", not the height
                    ' of the combined From/To string.
                    sPrintString = "From"

                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    DrawLine(fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
                    sPrintString = "Cashier"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
                    DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
                    nPosY += SizeF.Height + 2
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    For nIdx = 0 To dt.Rows.Count - 1
                        ' Only till-open records are listed under Cashier.
                        If dt.Rows(nIdx)("chrtrnType") <> mdConst.enumChrType.TypeOpen Then Continue For
                        sPrintString = CDate(dt.Rows(nIdx)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortSimpleFormat)
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True)

                        sPrintString = dt(nIdx)("chrtrnUserName")
                        If dt(nIdx)("MachineName") IsNot DBNull.Value AndAlso dt(nIdx)("MachineName") <> "" Then
                            sPrintString = sPrintString + " : " + dt(nIdx)("MachineName")
                        End If
                        ' If DrawOut returns True, printing ends at isDONE.
                        If DrawOut(sPrintString, fntSmall, e.MarginBounds.Left + SizeF.Width + 4, nPosY, e.MarginBounds.Right - nAmtWidth, e.Graphics, e, "fontS c32", True) Then GoTo isDONE
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    Next
                End If

            Else
                ' The closing slip prints only when the last movement is a close or an EOD. Any
                ' other last row skips the whole cash section.
                If dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeClose Or dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeEOD Then
                    'for EOD must check last turnover
                    If dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeEOD Then
                        ' Removing the end-of-day row makes the previous closing record the last
                        ' row, so every later "last row" read in this branch uses the close, not
                        ' the EOD. RemoveAt changes the table held in _dsPnt, so any later read of
                        ' VChrTrn also sees it without that row.
                        dt.Rows.RemoveAt(dt.Rows.Count - 1)
                    End If

                    nPosY += SizeF.Height + 10
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "Closing Cash"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
                    DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    DrawLine(fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

                    sPrintString = "Closing by: " + dt.Rows(dt.Rows.Count - 1)("chrtrnUserName")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "From : "
                    ' The first till-open row gives the start time. If there is no open row,
                    ' Select returns an empty array and this index throws.
                    sPrintString = sPrintString + CDate(dt.Select("chrtrnType=" & mdConst.enumChrType.TypeOpen)(0)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat)

                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "To     : "
                    sPrintString = sPrintString + CDate(dt.Rows(dt.Rows.Count - 1)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat)

                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    DrawLine(fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

                    fTotalCash = 0
                    ' The width of a sample time sets where descriptions start. This aligns the
                    ' "Cash Sales" and "Cash Deposit" labels with the descriptions in the movement
                    ' rows.
                    SizeF = e.Graphics.MeasureString(New Date(2000, 1, 1).ToString(mdConst.gszTimeFormat), fntSmall)
                    nDescPos = e.MarginBounds.Left + SizeF.Width + 4

                    ' The loop stops one row early because the last row is the closing record. Its
                    ' amount is the counted cash, not a movement, so it must stay out of
                    ' fTotalCash.
                    For nIdx = 0 To dt.Rows.Count - 2
                        sPrintString = CDate(dt.Rows(nIdx)("chrtrnCreateTime")).ToString(szDateFormat)
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True)

                        sPrintString = mdConst.mdGetChrType(dt(nIdx)("chrtrnType"))
                        If dt(nIdx)("chrtrnMemo") IsNot DBNull.Value AndAlso dt(nIdx)("chrtrnMemo") <> "" Then
                            sPrintString = sPrintString + " : " + dt(nIdx)("chrtrnMemo")
                        End If

                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left + SizeF.Width + 4, nPosY, e.MarginBounds.Right - nAmtWidth, e.Graphics, e, "fontS c2", True)
                        sPrintString = CDec(dt.Rows(nIdx)("chrtrnAmount")).ToString("#,##0.00;-#,##0.00")
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)

                        fTotalCash += CDec(dt.Rows(nIdx)("chrtrnAmount"))
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    Next

                    sPrintString = "Cash Sales"
                    DrawOut(sPrintString, fntSmall, nDescPos, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1", True)
                    ' Cash sales are added to the expected total. VTrnPymTotalCash must hold at
                    ' least one row.
                    fTotalCash += _dsPnt.Tables("VTrnPymTotalCash")(0)(0)
                    sPrintString = CDec(_dsPnt.Tables("VTrnPymTotalCash")(0)(0)).ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    ' A zero deposit is left off the slip. Adding it would not change the total.
                    If _dsPnt.Tables("DepositVTrnPymTotalCash")(0)(0) <> 0 Then
                        sPrintString = "Cash Deposit"
                        DrawOut(sPrintString, fntSmall, nDescPos, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1", True)
                        fTotalCash += _dsPnt.Tables("DepositVTrnPymTotalCash")(0)(0)
                        sPrintString = CDec(_dsPnt.Tables("DepositVTrnPymTotalCash")(0)(0)).ToString("#,##0.00;-#,##0.00")
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    End If


                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    ' The advance uses the height of the last amount measured, not that of the
                    ' rule.
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "Total Cash:"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nAmtWidth, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1 rht", True)

                    sPrintString = fTotalCash.ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)


                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    ' These two arrays are parallel: label i describes column i. Both must keep
                    ' the same length and the same highest-to-lowest order.
                    szCashCols = New String() {"chrtrn100d00", "chrtrn50d00", "chrtrn20d00", "chrtrn10d00", "chrtrn5d00", "chrtrn2d00", "chrtrn1d00", _
                                               "chrtrn0d50", "chrtrn0d20", "chrtrn0d10", "chrtrn0d05", "chrtrn0d01"}
                    szCashLabels = New String() {"100.00", "50.00", "20.00", "10.00", "5.00", "2.00", "1.00", _
                                                 "0.50", "0.20", "0.10", "0.05", "0.01"}
                    For nIdx = 0 To szCashCols.Length - 1
                        sPrintString = mdConst.gszCurrencySymbol & " " & szCashLabels(nIdx)

                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nPaperWidth, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1 rht", True)


                        ' A null count prints as "x 0" instead of failing in CInt.
                        If IsDBNull(dt(dt.Rows.Count - 1)(szCashCols(nIdx))) Then
                            sPrintString = "x 0"
                        Else
                            sPrintString = "x " & CInt(dt(dt.Rows.Count - 1)(szCashCols(nIdx)))
                        End If

                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nSpace - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    Next

                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "Cash In Drawer:"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nAmtWidth - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1 rht", True)


                    ' The closing record stores the counted cash as a negative amount, so it is
                    ' negated for display. For example, a stored -1,250.00 prints as 1,250.00.
                    sPrintString = CDec(-dt.Rows(dt.Rows.Count - 1)("chrtrnAmount")).ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)

                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    sPrintString = "Cash Different:"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nAmtWidth - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1 rht", True)

                    ' The difference is counted cash minus expected cash. For example, counted
                    ' 1,250.00 against a Total Cash of 1,260.00 prints -10.00, meaning the drawer
                    ' is short.
                    sPrintString = CDec(-dt.Rows(dt.Rows.Count - 1)("chrtrnAmount") - fTotalCash).ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
                    DrawOut(sPrintString, fntSmallBold, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    ' The second rule is drawn 3 units lower to form a double underline under the
                    ' difference.
                    nPosY += 3
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 2
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                End If
            End If
        End If


        ' Style 13 prints sales by department. Every other style prints the general detail with
        ' the service charge and tax labels. A False return stops the page.
        If _nStyle1 = 13 Then
            If Not PrintDtl_SalesByDepartment(e, nPosY, fntSmall, fntSmallBold, fntLarge) Then
                GoTo isDONE
            End If
        Else
            If Not PrintDetail(e, nPosY, fntSmall, fntSmallBold, fntLarge, szSERVICECHARGE, szGOVTAX) Then
                GoTo isDONE
            End If
        End If

        If DoIfPaperTooLong(e, nPosY) Then GoTo isDONE
        ' After a complete print, the page offset is reset so the next job starts from the top.
        _nPrevTop = 0

' All exits after the paper check arrive here. The recorded heights add 30 units below the last
' printed line.
isDONE:
        _nDocPageHeight = nPosY + 30
        _nPrintPageWidth = e.PageBounds.Width
        _nPrintPageHeight = e.PageBounds.Height
        _nPrintHeight = nPosY + 30

        fntSmall.Dispose()
        fntSmallBold.Dispose()
        fntLarge.Dispose()

    End Sub


#End Region

End Class
