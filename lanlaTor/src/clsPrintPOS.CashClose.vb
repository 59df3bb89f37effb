' Prints a cash-close or end-of-day page into a PrintPageEventArgs graphics surface: a centred
' company header, then an optional cash section built from the drawer transactions, then a detail
' body. Every drawn row advances one running Y position, and DoPage is checked after each advance;
' when it returns True, control jumps to a single exit label that records the used height and
' disposes the fonts. The cash section is chosen by _nStyle2 and _bEOD, and the body by _nStyle1:
' either the department report or PrintDetail. PrintDetail builds its lines through PrintDtl_Line
' and PrintDtl_Title, which share the same ByRef top and return whether the page must stop. Data
' comes from the shared _dsPnt tables and _dtCompInfo, which must be loaded before printing.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

#Region "Cash Close"

    ''' <summary>
    ''' Page handler for the cash-close report. Layout and stopping are driven by nPosY and DoPage,
    ''' and every stop after the fonts are created ends at isDONE, so the page sizes are recorded
    ''' there.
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

        ' The cash rows print time only by default; setting the ReportFullDate value under the
        ' local machine key to "1" switches them to the short date-time format.
        szDateFormat = mdConst.gszTimeFormat
        If mdRegistry.mdRegGetLocalMachineString("ReportFullDate", "0") = "1" Then
            szDateFormat = mdConst.gszDateTimeShortFormat
        End If

        Static nPrevTop As Integer = 0

        ' _bDraw is reset before layout and is passed to every DoPage call below.
        e.HasMorePages = False 'Default single page
        _bDraw = False

        ' A negative margin height means the paper size cannot hold the margins. The job is
        ' cancelled and the sub returns before any font exists, so nothing needs disposing on this
        ' path.
        If e.MarginBounds.Height < 0 Then 'Paper size fail
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ds = New DataSet

        ' Two statements run in one batch, so ds gets two tables: Tables(0) holds the service
        ' charge name and Tables(1) holds the government tax name.
        sPrintString = " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBSvcName & "; "
        sPrintString = sPrintString & " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBGovName & "; "
        mdSqlComm.mdSQLFillData(sPrintString, ds, Nothing)

        ' Row 0 is read directly, so each query must return a row. OrElse stops before comparing
        ' DBNull with "", and a null or empty name falls back to the default label.
        szSERVICECHARGE = If(ds.Tables(0)(0)("comString") Is DBNull.Value OrElse ds.Tables(0)(0)("comString") = "", "Svc Chg", ds.Tables(0)(0)("comString"))
        szGOVTAX = If(ds.Tables(1)(0)("comString") Is DBNull.Value OrElse ds.Tables(1)(0)("comString") = "", "Gov Tax", ds.Tables(1)(0)("comString"))

        ' The keys passed to DoFont match the font keys given to DrawCentre and DrawOut later. The
        ' four fonts are disposed at isDONE.
        fntSmall = DoFont("fontS", _szFontRptName, 8, System.Drawing.FontStyle.Regular)
        fntSmallBold = DoFont("fontM", _szFontRptName, 10, System.Drawing.FontStyle.Bold)
        fntLarge = DoFont("fontL", _szFontRptName, 13, System.Drawing.FontStyle.Bold)
        fntAddr = DoFont("fontAddr", _szFontRptName, 9, System.Drawing.FontStyle.Regular)

        nIdx = 0
        ' Gap in pixels between the denomination counts and the right margin.
        nSpace = 10
        'Recalc position based on font format
        sPrintString = "100,000.00" ' example of longest value textstring to calculate position
        ' The width of the widest expected amount reserves the amount column, and the widest-count
        ' sample sets how far the denomination labels sit from the right margin.
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
        nAmtWidth = SizeF.Width
        sPrintString = "0000000" ' example of longest value textstring to calculate position
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
        nPaperWidth = SizeF.Width

        nPosY = e.MarginBounds.Top
        ' DoPage returning True means the page must stop here, so control skips to isDONE to
        ' record sizes and dispose fonts.
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

        ' The company name is measured in the bold font. The address and SST lines below advance
        ' by this same SizeF, because they do not re-measure.
        sPrintString = _dtCompInfo.Rows(0)("cmpActComName")
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
        DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPosY += SizeF.Height + 5
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


        sPrintString = _dtCompInfo.Rows(0)("cmpFullAddr")
        DrawCentre(sPrintString, fntAddr, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontAddr")
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

        ' AndAlso guards the comparison, so a DBNull SST number never reaches the string compare
        ' and the whole line is left out.
        If (_dtCompInfo.Rows(0)("cmpSSTNo") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpSSTNo") <> "") Then
            sPrintString = "(SST ID No : " & _dtCompInfo.Rows(0)("cmpSSTNo") & ")"
            DrawCentre(sPrintString, fntAddr, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontAddr")
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
        End If


        ' The branch name line prints only when it is present and non-empty. It is measured in its
        ' own bold font.
        If (_dtCompInfo.Rows(0)("cmpBchName") IsNot DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "") Then
            sPrintString = CStr(_dtCompInfo.Rows(0)("cmpBchName"))
            SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
            DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
            nPosY += SizeF.Height + 5
            If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
        End If

        sPrintString = _szPrintTitle
        SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
        DrawCentre(sPrintString, fntSmallBold, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPosY += SizeF.Height + 10
        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


        ' With _nStyle2 = 1 the cash section is printed from VChrTrn. Its last row is read as the
        ' latest drawer record, so the table must hold at least one row.
        If _nStyle2 = 1 Then
            dt = _dsPnt.Tables("VChrTrn")

            ' On an end-of-day print, the cashier summary appears only if the latest record is an
            ' EOD entry; otherwise the section is skipped silently.
            If _bEOD Then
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
                    ' When a previous EOD record exists, with a row and more than one column, the
                    ' string becomes two lines: "From : previous EOD" and then "To : this EOD".
                    ' Without it, only this EOD time prints.
                    If _dsPnt.Tables("LastEODRecord").Rows.Count > 0 AndAlso _dsPnt.Tables("LastEODRecord").Columns.Count > 1 Then
                        sPrintString = " From : " + CDate(_dsPnt.Tables("LastEODRecord").Rows(0)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat) & vbNewLine
                        sPrintString = sPrintString & " To     : "
                    End If
                    sPrintString = sPrintString + CDate(dt.Rows(dt.Rows.Count - 1)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortFormat)

                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS", True)
                    ' "From" is measured only to get a single line height for the advance below.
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

                    ' Only Open records are listed, one per shift opening. Each shows the open
                    ' time, then the user and, when set, the machine name.
                    For nIdx = 0 To dt.Rows.Count - 1
                        If dt.Rows(nIdx)("chrtrnType") <> mdConst.enumChrType.TypeOpen Then Continue For
                        sPrintString = CDate(dt.Rows(nIdx)("chrtrnCreateTime")).ToString(mdConst.gszDateTimeShortSimpleFormat)
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c31", True)

                        sPrintString = dt(nIdx)("chrtrnUserName")
                        If dt(nIdx)("MachineName") IsNot DBNull.Value AndAlso dt(nIdx)("MachineName") <> "" Then
                            sPrintString = sPrintString + " : " + dt(nIdx)("MachineName")
                        End If
                        ' This is the one DrawOut in the cash section whose result is checked;
                        ' True stops the page.
                        If DrawOut(sPrintString, fntSmall, e.MarginBounds.Left + SizeF.Width + 4, nPosY, e.MarginBounds.Right - nAmtWidth, e.Graphics, e, "fontS c32", True) Then GoTo isDONE
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    Next
                End If

            Else
                ' In the non-EOD path, the closing block prints only when the latest record is a
                ' Close or an EOD.
                If dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeClose Or dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeEOD Then
                    'for EOD must check last turnover
                    If dt.Rows(dt.Rows.Count - 1)("chrtrnType") = mdConst.enumChrType.TypeEOD Then
                        ' For EOD, the EOD row is removed so that the last row becomes the
                        ' preceding close. This changes the VChrTrn table in _dsPnt itself, not a
                        ' copy.
                        dt.Rows.RemoveAt(dt.Rows.Count - 1)
                    End If

                    ' This advance uses the SizeF of the report title, measured last, to leave a
                    ' gap before "Closing Cash".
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
                    ' The first Open row found by Select gives the start time, so at least one
                    ' Open row must be present.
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
                    ' The width of a sample time string plus 4 gives nDescPos, the x of the
                    ' description column. This lets "Cash Sales" and "Cash Deposit" line up with
                    ' the transaction descriptions.
                    SizeF = e.Graphics.MeasureString(New Date(2000, 1, 1).ToString(mdConst.gszTimeFormat), fntSmall)
                    nDescPos = e.MarginBounds.Left + SizeF.Width + 4

                    ' The loop stops at Count - 2 so the close row is left out. Its amount is
                    ' shown separately as Cash In Drawer. Every other row is printed and summed
                    ' into fTotalCash.
                    For nIdx = 0 To dt.Rows.Count - 2
                        sPrintString = CDate(dt.Rows(nIdx)("chrtrnCreateTime")).ToString(szDateFormat)
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c1", True)

                        ' The label is the type name from mdGetChrType, with the memo appended
                        ' after " : " when it is non-empty.
                        sPrintString = mdConst.mdGetChrType(dt(nIdx)("chrtrnType"))
                        If dt(nIdx)("chrtrnMemo") IsNot DBNull.Value AndAlso dt(nIdx)("chrtrnMemo") <> "" Then
                            sPrintString = sPrintString + " : " + dt(nIdx)("chrtrnMemo")
                        End If

                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Left + SizeF.Width + 4, nPosY, e.MarginBounds.Right - nAmtWidth, e.Graphics, e, "fontS c2", True)
                        ' The format has an explicit negative section, so -20 prints as "-20.00"
                        ' and 1234.5 as "1,234.50".
                        sPrintString = CDec(dt.Rows(nIdx)("chrtrnAmount")).ToString("#,##0.00;-#,##0.00")
                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)

                        fTotalCash += CDec(dt.Rows(nIdx)("chrtrnAmount"))
                        nPosY += SizeF.Height + 1
                        If DoPage(nPosY, _bDraw, e) Then GoTo isDONE
                    Next

                    sPrintString = "Cash Sales"
                    DrawOut(sPrintString, fntSmall, nDescPos, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1", True)
                    ' Cash sales from VTrnPymTotalCash, one row and one column, are added to the
                    ' expected cash.
                    fTotalCash += _dsPnt.Tables("VTrnPymTotalCash")(0)(0)
                    sPrintString = CDec(_dsPnt.Tables("VTrnPymTotalCash")(0)(0)).ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE


                    ' The deposit line and its addition are skipped when the deposit cash total is
                    ' zero.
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


                    ' The dashed rule is right-aligned over the amount column. The advance after
                    ' it reuses the amount's SizeF height.
                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "Total Cash:"
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    ' The label sits one amount width left of its own width from the right margin,
                    ' so it ends where the amount column begins.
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

                    ' The column and label arrays are parallel: index n of szCashCols holds the
                    ' count for the denomination in szCashLabels(n), from 100.00 down to 0.01.
                    szCashCols = New String() {"chrtrn100d00", "chrtrn50d00", "chrtrn20d00", "chrtrn10d00", "chrtrn5d00", "chrtrn2d00", "chrtrn1d00", _
                                               "chrtrn0d50", "chrtrn0d20", "chrtrn0d10", "chrtrn0d05", "chrtrn0d01"}
                    szCashLabels = New String() {"100.00", "50.00", "20.00", "10.00", "5.00", "2.00", "1.00", _
                                                 "0.50", "0.20", "0.10", "0.05", "0.01"}
                    For nIdx = 0 To szCashCols.Length - 1
                        sPrintString = mdConst.gszCurrencySymbol & " " & szCashLabels(nIdx)

                        SizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                        ' Each denomination label is right-aligned, ending nPaperWidth left of the
                        ' right margin, so the counts fit in the space after it.
                        DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - SizeF.Width - nPaperWidth, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c2 cs1 rht", True)


                        ' Counts come from the close row. A null count prints as "x 0"; otherwise
                        ' CInt converts it, for example "x 3".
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


                    ' The close amount is stored negative, so it is negated for display. A stored
                    ' -1,250.00 prints as 1,250.00.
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

                    ' Difference = counted drawer cash minus expected cash. With a stored close of
                    ' -1,250.00 and fTotalCash of 1,200.00, this prints 50.00; with fTotalCash of
                    ' 1,300.00 it prints -50.00.
                    sPrintString = CDec(-dt.Rows(dt.Rows.Count - 1)("chrtrnAmount") - fTotalCash).ToString("#,##0.00;-#,##0.00")
                    SizeF = e.Graphics.MeasureString(sPrintString, fntSmallBold)
                    DrawOut(sPrintString, fntSmallBold, e.MarginBounds.Right - SizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS c3", True)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    sPrintString = "------------------"
                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    ' Advancing only 3 pixels makes the next dashed line print just under this
                    ' one, giving a double rule under the difference.
                    nPosY += 3
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                    LineSizeF = e.Graphics.MeasureString(sPrintString, fntSmall)
                    DrawOut(sPrintString, fntSmall, e.MarginBounds.Right - LineSizeF.Width - 5, nPosY, e.MarginBounds.Right, e.Graphics, e, "fontS rht lh", True)
                    nPosY += SizeF.Height + 2
                    If DoPage(nPosY, _bDraw, e) Then GoTo isDONE

                End If
            End If
        End If


        ' Style 13 prints the department sales body. Otherwise PrintDetail prints the summary,
        ' using the service charge and tax names loaded above. Both return False when the page
        ' must stop.
        If _nStyle1 = 13 Then
            If Not PrintDtl_SalesByDepartment(e, nPosY, fntSmall, fntSmallBold, fntLarge) Then
                GoTo isDONE
            End If
        Else
            If Not PrintDetail(e, nPosY, fntSmall, fntSmallBold, fntLarge, szSERVICECHARGE, szGOVTAX) Then
                GoTo isDONE
            End If
        End If

        ' If the content is too long for the paper, stop. Otherwise the page finished, so
        ' _nPrevTop is reset to 0.
        If DoIfPaperTooLong(e, nPosY) Then GoTo isDONE
        _nPrevTop = 0

' Every exit after font creation lands here. The final Y plus a 30-pixel bottom margin is stored
' as both the document and print height, along with the physical page size.
isDONE:
        _nDocPageHeight = nPosY + 30
        _nPrintPageWidth = e.PageBounds.Width
        _nPrintPageHeight = e.PageBounds.Height
        _nPrintHeight = nPosY + 30

        fntSmall.Dispose()
        fntSmallBold.Dispose()
        fntLarge.Dispose()
        fntAddr.Dispose()

    End Sub


#End Region

    ''' <summary>
    ''' Body of the close-cash and end-of-day report below the cash section, the same report the
    ''' ESC/POS printer prints: sales with expenses, rounding, service charge and tax; the cash
    ''' sales and deposit audits; drawer movements with the till out and the cash over or short;
    ''' knock-off payments; the audit trail and the sales totals. The listings that follow are
    ''' printed when their tables hold rows. Returns False as soon as the page must stop.
    ''' </summary>
    Private Function PrintDetail(ByVal e As PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font, ByVal fontM As Font, ByVal fontL As Font,
                                 ByVal szSvcName As String, ByVal szTaxName As String) As Boolean
        ' decTot carries the running total through the sales, cash audit, deposit and drawer
        ' blocks in order, so later lines depend on what earlier lines added or subtracted.
        Dim dt As DataTable
        Dim dr As DataRow
        Dim decSvc, decTax, decRnd, decTot, decDeposit, decTillOut As Decimal
        Dim szLabel As String

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        ' TrnHdrSumAmount is read at row 0, so it must hold one summary row.
        dt = _dsPnt.Tables("TrnHdrSumAmount")
        decSvc = dt.Rows(0)("TotaltrnhdrServiceFee")
        decTax = dt.Rows(0)("TotaltrnhdrTaxFee")
        ' Rounding is the rounded total minus the raw total. A total of 10.02 rounded to 10.00
        ' gives -0.02.
        decRnd = dt.Rows(0)("TotaltrnhdrRoundAmt") - dt.Rows(0)("TotaltrnhdrTotalAmt")
        ' As in TextMsg, with tax included the gross is the total less tax and service charge.
        If gbTaxInclusive Then
            decTot = CDec(dt.Rows(0)("TotaltrnhdrTotalAmt")) - decTax - decSvc
        Else
            decTot = dt.Rows(0)("TotaltrnhdrGrossAmt")
        End If
        ' PrintDtl_Line returns True when the page must stop, and this function turns that into
        ' False for its caller. The same pattern holds for every line below.
        If PrintDtl_Line(e, nPntTop, fontS, "Gross Sales", CInt(dt.Rows(0)("Qty")), decTot) Then Return False
        ' Only payment types flagged as expenses are listed here. Each is printed negated and
        ' taken off the gross sales.
        For Each dr In _dsPnt.Tables("VTrnPymGroup").Rows
            If dr("pymtypeExpenses") Is DBNull.Value OrElse dr("pymtypeExpenses") = 0 Then Continue For
            If PrintDtl_Line(e, nPntTop, fontS, "- " & dr("pymtypeName"), CInt(dr("Qty")), -dr("Amount")) Then Return False
            decTot -= dr("Amount")
        Next
        If decRnd <> 0 Then
            If PrintDtl_Line(e, nPntTop, fontS, "+ Rounding", "", decRnd) Then Return False
            decTot += decRnd
        End If
        ' Nett Sales and the service and tax lines appear only when either charge is non-zero.
        ' Example: gross 100.00, expense 5.00, rounding -0.02, service 10.00, tax 6.00 gives nett
        ' 94.98 and total 110.98.
        If decSvc <> 0 OrElse decTax <> 0 Then
            If PrintDtl_Line(e, nPntTop, fontS, "= Nett Sales:", "", decTot) Then Return False
            If decSvc <> 0 Then
                If PrintDtl_Line(e, nPntTop, fontS, "+ " & szSvcName & ":", "", decSvc) Then Return False
                decTot += decSvc
            End If
            If decTax <> 0 Then
                If PrintDtl_Line(e, nPntTop, fontS, "+ " & szTaxName & ":", "", decTax) Then Return False
                decTot += decTax
            End If
        End If
        ' Total Sales always prints, whether or not any charge applied.
        If PrintDtl_Line(e, nPntTop, fontS, "= Total Sales:", "", decTot) Then Return False
        ' Invoices are not paid in cash, so they come off the total.
        dt = _dsPnt.Tables("InvoiceTrnHdrSumAmount")
        ' The invoice lines and the Total Cash Sales subtotal appear only when the invoiced amount
        ' is non-zero.
        If dt.Rows(0)("TotaltrnhdrRoundAmt") <> 0 Then
            If PrintDtl_Line(e, nPntTop, fontS, "- Invoice:", "", dt.Rows(0)("TotaltrnhdrRoundAmt")) Then Return False
            decTot -= dt.Rows(0)("TotaltrnhdrRoundAmt")
            If PrintDtl_Line(e, nPntTop, fontS, "= Total Cash Sales:", "", decTot) Then Return False
        End If

        ' Every payment type other than cash and expenses is taken off; knock-off cash is added. A
        ' credit note's own payment (Knock Off or Refund, as the back office saves it) is left out: the
        ' note went off with the invoices, and what a refund paid back in cash is in the knock-off cash.
        If PrintDtl_Title(e, nPntTop, fontS, fontM, "Cash Sales Audit") Then Return False
        If PrintDtl_Line(e, nPntTop, fontS, "Total Sales:", "", decTot) Then Return False
        For Each dr In _dsPnt.Tables("VTrnPymGroup").Rows
            ' Expense types are excluded by a non-null flag read as a Boolean, and Cash is
            ' excluded by name, so only non-cash tenders are subtracted.
            If (dr("pymtypeExpenses") IsNot DBNull.Value AndAlso dr("pymtypeExpenses")) OrElse dr("pymtypeName") = "Cash" Then Continue For
            If dr("pymtypeName") = "Knock Off" OrElse dr("pymtypeName") = "Refund" Then Continue For
            If PrintDtl_Line(e, nPntTop, fontS, "- " & dr("pymtypeName"), CInt(dr("Qty")), -dr("Amount")) Then Return False
            decTot -= dr("Amount")
        Next
        dt = _dsPnt.Tables("VKnkOffTotalCash")
        ' Knock-off cash is added only when the table has a row and the mdVal of its total is
        ' non-zero.
        If dt.Rows.Count > 0 AndAlso mdVal(dt.Rows(0)("TotalAmount")) <> 0 Then
            If PrintDtl_Line(e, nPntTop, fontS, "+ Knock Off", "", dt.Rows(0)("TotalAmount")) Then Return False
            decTot += dt.Rows(0)("TotalAmount")
        End If
        If PrintDtl_Line(e, nPntTop, fontS, "= Cash Sales:", "", decTot) Then Return False

        ' The deposit audit mirrors the cash sales audit: non-cash deposit tenders are subtracted,
        ' and only the cash part joins decTot.
        dt = _dsPnt.Tables("DepositTrnHdrSumAmount")
        decDeposit = dt.Rows(0)("TotaltrnhdrRoundAmt")
        If decDeposit <> 0 Then
            If PrintDtl_Title(e, nPntTop, fontS, fontM, "Cash Deposit Audit") Then Return False
            If PrintDtl_Line(e, nPntTop, fontS, "Total Deposit:", CInt(dt.Rows(0)("Qty")), decDeposit) Then Return False
            For Each dr In _dsPnt.Tables("DepositVTrnPymGroup").Rows
                If (dr("pymtypeExpenses") IsNot DBNull.Value AndAlso dr("pymtypeExpenses")) OrElse dr("pymtypeName") = "Cash" Then Continue For
                If PrintDtl_Line(e, nPntTop, fontS, "- " & dr("pymtypeName"), CInt(dr("Qty")), -dr("Amount")) Then Return False
                decDeposit -= dr("Amount")
            Next
            If PrintDtl_Line(e, nPntTop, fontS, "= Cash Deposit:", "", decDeposit) Then Return False
            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            ' Cash deposits are added to the running cash total before the drawer movements are
            ' applied.
            decTot += decDeposit
            If PrintDtl_Line(e, nPntTop, fontS, "= Total Cash:", "", decTot) Then Return False
        End If

        ' Drawer movements are added as stored; the close amount, stored negative, is the till out.
        For Each dr In _dsPnt.Tables("ChrTrnGroupByType").Rows
            ' EOD and pending-close groups are skipped. The Close group is held back as the till
            ' out; if several Close rows exist, the last one wins, and with none the till out
            ' stays 0.
            If dr("chrtrnType") = mdConst.enumChrType.TypeEOD OrElse dr("chrtrnType") = mdConst.enumChrType.TypePendingClose Then Continue For
            If dr("chrtrnType") = mdConst.enumChrType.TypeClose Then
                decTillOut = dr("Amount")
                Continue For
            End If
            szLabel = mdConst.mdGetChrType(dr("chrtrnType"))
            ' The "+" and "-" prefixes only label the line. The amount itself is added with
            ' whatever sign it was stored with.
            If dr("chrtrnType") = mdConst.enumChrType.TypeOpen OrElse dr("chrtrnType") = mdConst.enumChrType.TypeAdditionalCash Then
                szLabel = "+ " & szLabel
            ElseIf dr("chrtrnType") = mdConst.enumChrType.TypeExpenses OrElse dr("chrtrnType") = mdConst.enumChrType.TypeBankIn Then
                szLabel = "- " & szLabel
            End If
            If PrintDtl_Line(e, nPntTop, fontS, szLabel, CInt(dr("Qty")), dr("Amount")) Then Return False
            decTot += dr("Amount")
        Next
        If PrintDtl_Line(e, nPntTop, fontS, "- Till Out", "", decTillOut) Then Return False
        decTot += decTillOut
        ' The total is negated so that more cash counted than expected shows positive. Example:
        ' cash sales 500, open 100, till out -620 gives decTot -20, which prints 20.00 over.
        If PrintDtl_Line(e, nPntTop, fontS, "= Cash Over (+) / Short (-)", "", -decTot) Then Return False

        dt = _dsPnt.Tables("VKnkOffPymOthers")
        If dt.Rows.Count > 0 Then
            If PrintDtl_Title(e, nPntTop, fontS, fontM, "Knock Off Payment") Then Return False
            ' The total is reset here, so the knock-off listing sums only its own rows and no
            ' longer carries the cash figures.
            decTot = 0
            For Each dr In dt.Rows
                If PrintDtl_Line(e, nPntTop, fontS, dr("pymtypeName"), "", dr("amount")) Then Return False
                decTot += dr("amount")
            Next
            DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
            If PrintDtl_Line(e, nPntTop, fontS, "Total Knock Off Payment", "", decTot) Then Return False
        End If

        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        If PrintDtl_Title(e, nPntTop, fontS, fontM, "Audit Trail") Then Return False
        ' Log table suffix and label; the amount column is named Total plus the suffix.
        For Each szLabel In New String() {"DeleteItem|Deleted Item", "ModifyItem|Modified Item", "DeleteTable|Deleted Table", "Void|Voided"}
            dt = _dsPnt.Tables("LogTotal" & szLabel.Split("|"c)(0))
            ' Row 0 must exist in each log table. An entry with a zero count is left out.
            If dt.Rows(0)("TotalCount") = 0 Then Continue For
            ' The "##0.####" format drops trailing zeros, so a count of 3 prints "3" and 2.5
            ' prints "2.5".
            If PrintDtl_Line(e, nPntTop, fontS, szLabel.Split("|"c)(1), CDec(dt.Rows(0)("TotalCount")).ToString("##0.####"), dt.Rows(0)("Total" & szLabel.Split("|"c)(0))) Then Return False
        Next

        If PrintDtl_Title(e, nPntTop, fontS, fontM, "Sales") Then Return False
        For Each szLabel In New String() {"TotalSalesByTranaction|Total Transaction", "TotalProperty|Total Property", "RoundAmount|Total Round"}
            dt = _dsPnt.Tables(szLabel.Split("|"c)(0))
            ' A sales summary table with no rows is skipped instead of failing on row 0.
            If dt.Rows.Count = 0 Then Continue For
            If PrintDtl_Line(e, nPntTop, fontS, szLabel.Split("|"c)(1), CDec(dt.Rows(0)("Qty")).ToString("##0.####"), dt.Rows(0)("Amount")) Then Return False
        Next
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)

        ' Each listing returns False to stop the page. Some listings run only when their source
        ' table has rows, so an empty table never calls them.
        If Not PrintDtl_DiscountList(e, nPntTop, fontS, fontM, fontL) Then Return False
        If Not PrintDtl_ExtraChargesList(e, nPntTop, fontS, fontM, fontL) Then Return False
        If _dsPnt.Tables("DepositTransaction").Rows.Count > 0 AndAlso Not PrintDtl_DepositList(e, nPntTop, fontS, fontM, fontL) Then Return False
        If Not PrintDtl_KnockOffList(e, nPntTop, fontS, fontM, fontL) Then Return False
        If _dsPnt.Tables("Tranaction").Rows.Count > 0 AndAlso Not PrintDtl_TransactionList(e, nPntTop, fontS, fontM, fontL) Then Return False
        If _dsPnt.Tables("OnHour").Rows.Count > 0 AndAlso Not PrintDtl_OnHours(e, nPntTop, fontS, fontM, fontL) Then Return False
        ' The stock balance table is loaded only when RptShowStockBalance is on.
        If _dsPnt.Tables.Contains("StockPhyWorksheet") AndAlso Not PrintDtl_StockBalance(e, nPntTop, fontS, fontM, fontL) Then Return False
        ' The director report is last, and its result becomes this function's result.
        Return PrintDtl_DirectorReport(e, nPntTop, fontS, fontM, fontL)
    End Function

    ''' <summary>
    ''' One detail line: the label, the quantity when given, and the amount at the right edge.
    ''' Returns True when the page must stop after it.
    ''' </summary>
    Private Function PrintDtl_Line(ByVal e As PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font,
                                   ByVal szLabel As String, ByVal szQty As String, ByVal decAmt As Decimal) As Boolean
        ' The amount column width is the measured width of "100,000.00". The label is clipped two
        ' amount widths short of the right margin to leave room for the quantity and the amount.
        Dim nAmtWidth As Integer = e.Graphics.MeasureString("100,000.00", fontS).Width
        Dim szAmt As String = decAmt.ToString("#,##0.00;-#,##0.00")
        Dim sizStr As SizeF = e.Graphics.MeasureString(szAmt, fontS)
        ' Only the label's DrawOut result can stop the line. The quantity and amount draws ignore
        ' their results.
        If DrawOut(szLabel, fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right - nAmtWidth * 2, e.Graphics, e, "fontS c31", True) Then Return True
        If szQty <> "" Then
            ' The quantity is right-aligned so that it ends 10 pixels left of the amount column.
            ' An empty quantity is not drawn.
            DrawOut(szQty, fontS, e.MarginBounds.Right - nAmtWidth - 10 - e.Graphics.MeasureString(szQty, fontS).Width, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c32", True)
        End If
        DrawOut(szAmt, fontS, e.MarginBounds.Right - sizStr.Width - 5, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontS c33", True)
        ' The row advances by the amount's measured height plus 1, and the caller gets DoPage's
        ' verdict.
        nPntTop += sizStr.Height + 1
        Return DoPage(nPntTop, _bDraw, e)
    End Function

    ''' <summary>
    ''' A centred section heading with a rule under it. Returns True when the page must stop.
    ''' </summary>
    Private Function PrintDtl_Title(ByVal e As PrintPageEventArgs, ByRef nPntTop As Integer, ByVal fontS As Font, ByVal fontM As Font, ByVal szTitle As String) As Boolean
        ' The heading is advanced and checked with DoPage before the rule is drawn, so a stop
        ' comes before the rule and the rule is drawn at the new top.
        DrawCentre(szTitle, fontM, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, e, "fontM")
        nPntTop += e.Graphics.MeasureString(szTitle, fontM).Height + 1
        If DoPage(nPntTop, _bDraw, e) Then Return True
        DrawLine(fontS, e.MarginBounds.Left, nPntTop, e.MarginBounds.Right, e.Graphics, False)
        Return False
    End Function


End Class
