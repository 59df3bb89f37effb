' Lays out one printed page for a point-of-sale transaction: a receipt when bRcp is True,
' otherwise an unfinalized bill. Settings come from one batch of TCommon, TSyncCommon and TSSTAcc
' queries. Header and item rows come from _dsPnt's VTrnFull table, payments from _dsPnt.Tables(3),
' and company details and images from _dtCompInfo. A single vertical cursor j moves down the
' margins as each block is measured with MeasureString and drawn through DrawOut, DrawRight,
' DrawCentre and DrawLine. After most blocks a DoPage call can end the layout early. The reached
' height and page size are stored in class fields, and DisposePrintFonts releases the fonts in the
' Finally block.
Imports System.IO

Partial Public Class clsPrintPOS

#Region "Print Report"
    ''' <summary>
    ''' Builds the whole page in one pass from top to bottom, so later blocks depend on j and on sz,
    ''' which still holds the last measured size. It expects VTrnFull, RptOther and _dtCompInfo to
    ''' each have at least a first row, because Rows(0) and ElementAtOrDefault(0) are read without a
    ''' count check. Any exception is shown in a message box, logged under "PrintDoc_Rcp" and ends
    ''' the method. HasMorePages stays False, so each call yields one page.
    ''' </summary>
    Private Sub PrintDoc_Rcp(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal bRcp As Boolean)
        Dim dtCom As DataTable = Nothing
        Dim sz3 As SizeF
        Dim boolClosePaper, boolRecSale, boolMPointActive, bMergeSameItemSameQtyInKOT, bRemoveZeroLineAmountItemInKOT, bEarnPointWithRedeem, bPrintNoGSTCalcInList, bShowPax, bShowTakeAway, bNoEngDesp, bIsBillDiscGSTInclusive, bIsTaxInvoice, bShowSSTNo As Boolean
        Dim decTotalAmt As Decimal
        Dim rsFull As DataTable
        Dim hashGstSummary As Hashtable
        Dim i As Integer
        Dim szPreparation, szQR1 As String
        Dim nModuleType As Integer
        Dim nQNOtype As mdConst.enumQueueNoType
        Dim nStartUpType, nPrintFlags As Integer
        Dim szTransFootNote, szTaxName As String
        Dim szRptBill As String = ""
        Dim szServiceName As String = ""
        szPreparation = ""
        szQR1 = ""
        decTotalAmt = 0
        szTransFootNote = ""
        Dim szSvcChgName As String = ""
        szTaxName = ""
        ' Collects one clsGSTCode per tax code string, keyed by that code. Each entry carries the
        ' sign printed before its item names, the percent, and running totals of tax and line
        ' amounts. The summary at the bottom of the receipt reads it back.
        hashGstSummary = New Hashtable
        bNoEngDesp = False
        bShowPax = False
        bRemoveZeroLineAmountItemInKOT = False
        bMergeSameItemSameQtyInKOT = False
        bPrintNoGSTCalcInList = True
        bShowTakeAway = False
        nModuleType = 0
        nQNOtype = mdConst.enumQueueNoType.Non
        bEarnPointWithRedeem = True
        Dim szServiceFeeTaxCode As String = ""
        nStartUpType = 0
        Dim hasGST, bSubTotal, boolIsPrintCopyInfo As Boolean
        Dim decPointPriceTotal, decRcpAmt As Decimal
        Dim dsW As DataSet
        Dim dtClone As DataTable
        ' Font roles as used below: ftC2 for body text, ftC4 for titles and labels, ftC5 for the
        ' large queue number, ftC6 for the company address, and ftC7 for highlighted values such
        ' as table no, bill no and totals.
        Dim ftC1 As Font, ftC2 As Font, ftC3 As Font, ftC4 As Font, ftC5 As Font, ftC6 As Font, ftC7 As Font
        ' bx is the pixel width kept for the quantity column, cb the longest quantity text length,
        ' cd the width kept clear at the right for the amount column, and j the vertical cursor in
        ' page units.
        Dim bx, j, nFlags, cb, nPrevTrnDocId, cd As Integer
        Dim sz, szDash As SizeF
        Dim szSQL, sz1, sz2, sz5, szTotalLineText As String
        Dim nLeftMargin, nTopMargin As Integer
        Dim drQty, drGst, drCurrent, drMerge As DataRow
        Dim mI As Integer
        Dim bOK As Boolean
        Dim drFull As DataRow
        Dim szTakeAwayLine, szStyle As String
        Dim drGstCode As clsPrintPOS.clsGSTCode
        Dim decGSTAmt As Decimal
        Dim drSvcGstCode As clsPrintPOS.clsGSTCode
        Dim decRndAmt As Decimal
        Dim boolIsRemarkAtBottom As Boolean
        Dim boolPrintPaySplitDetail As Boolean
        Dim drGstSum As clsPrintPOS.clsGSTCode
        Dim k, l As Integer

        Try
            ' One page per call: there is no continuation, and any overflow handling is left to
            ' DoPage.
            e.HasMorePages = False
            _bDraw = False

            dsW = New DataSet
            ' The SELECTs are read back by position as dsW.Tables(0) to Tables(22). Adding,
            ' removing or reordering any query here shifts every index used below, so the two
            ' lists must change together. Only the first query returns several columns; most of
            ' the others return one setting value.
            szSQL = " Select comInt32," & _
                    "ISNull(comFloat,0) as comFloat," & _
                    "comString " & _
                    " from TCommon where comid=" & 62 & "; "
            szSQL = szSQL & " Select comString from TCommon where comid=" & 48 & " "
            szSQL = szSQL & " Select comString from TCommon where comid=" & 63 & " "
            szSQL = szSQL & " Select comString from TCommon where comid=" & 64 & " "
            szSQL = szSQL & " Select comString from TCommon where comid=" & 65 & " "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 21 & "; "
            szSQL = szSQL & " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBSvcName & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 19 & "; "
            szSQL = szSQL & " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBGovName & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 85 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 100 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 125 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 130 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 135 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 136 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 137 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 148 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 53 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & 155 & "; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.com_nQueueNoType & "; "
            szSQL = szSQL & " Select comInt32  from TSyncCommon where comid=" & 11 & "; "
            ' This is the only query here that reads TSSTAcc. Its first row's sstaccCode becomes
            ' the tax code used for the service charge line.
            szSQL = szSQL & " Select * from TSSTAcc WHERE sstaccPercent=6 ; "
            szSQL = szSQL & " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.comStartUpType & "; "

            ' Fills dsW with one DataTable per SELECT, in the order they were appended.
            mdSqlComm.mdSQLFillData(szSQL, dsW, Nothing)

            ' The first setting row packs three switches into one integer. For example, nFlags = 5
            ' (bits 1 and 4) gives boolMPointActive True, boolRecSale False and boolClosePaper
            ' True.
            nFlags = dsW.Tables(0).Rows(0).Item("comInt32")
            boolMPointActive = If((nFlags And 1) = 1, True, False)
            boolRecSale = If((nFlags And 2) = 2, True, False)
            boolClosePaper = If((nFlags And 4) = 4, True, False)

            ' The same first row also provides a numeric setting (comFloat, with NULL turned into
            ' 0 by the query) and the string used for szRptBill.
            decTotalAmt = dsW.Tables(0).Rows(0).Item("comFloat")
            ' szTransFootNote is the text later centred near the end of a receipt. Tables 1 to 4
            ' are each read with Rows(0), so each of those settings must exist.
            szTransFootNote = dsW.Tables(1).Rows(0).Item(0)
            szRptBill = dsW.Tables(0).Rows(0).Item("comString")
            szServiceName = dsW.Tables(2).Rows(0).Item("comString")
            szPreparation = dsW.Tables(3).Rows(0).Item("comString")
            szQR1 = dsW.Tables(4).Rows(0).Item("comString")

            ' The stored switch alone is not enough. When clsCommon.IsMPointActive returns False,
            ' the flag is cleared for this print and the mismatch is logged.
            If boolMPointActive Then
                If clsCommon.IsMPointActive() Then
                Else
                    boolMPointActive = False
                    clsCommon.LogException("IsMPointActive=False, HWKey not same", Nothing)
                End If
            End If

            ' nPrintFlags bits used below: 8 makes every font 9 point, 4 enlarges body text to 11
            ' point, 2 makes the highlight font the body font and tightens the gap after the
            ' address, and 1 drops the ATT line.
            nPrintFlags = dsW.Tables(5).Rows(0).Item("comInt32")
            szSvcChgName = If(dsW.Tables(6).AsEnumerable.ElementAtOrDefault(0)("comString") Is DBNull.Value OrElse dsW.Tables(6).AsEnumerable.ElementAtOrDefault(0)("comString") = "", "Svc Chg", dsW.Tables(6).AsEnumerable.ElementAtOrDefault(0)("comString"))
            szTaxName = If(dsW.Tables(8).AsEnumerable.ElementAtOrDefault(0)("comString") Is DBNull.Value OrElse dsW.Tables(8).AsEnumerable.ElementAtOrDefault(0)("comString") = "", "Tax", dsW.Tables(8).AsEnumerable.ElementAtOrDefault(0)("comString"))
            ' These On/Off settings treat DBNull or 0 as False and any other number as True.
            bIsTaxInvoice = If(dsW.Tables(9).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(9).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            bNoEngDesp = If(dsW.Tables(11).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(11).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            bShowPax = If(dsW.Tables(12).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(12).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            bRemoveZeroLineAmountItemInKOT = If(dsW.Tables(13).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(13).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            bMergeSameItemSameQtyInKOT = If(dsW.Tables(14).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(14).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            bPrintNoGSTCalcInList = If(dsW.Tables(15).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(15).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 1, True, False)
            bShowTakeAway = If(dsW.Tables(16).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(16).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            ' nModuleType falls back to the global mdConst.gModuleType when the setting is NULL.
            ' Its 4096 bit later chooses how points and remarks are printed.
            nModuleType = If(dsW.Tables(17).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value, mdConst.gModuleType, dsW.Tables(17).AsEnumerable.ElementAtOrDefault(0)("comInt32"))
            bShowSSTNo = If(dsW.Tables(18).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(18).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 0, False, True)
            ' The value goes through mdUtil.mdVal and CInt before being stored as the queue number
            ' type enum.
            nQNOtype = CInt(mdUtil.mdVal(dsW.Tables(19).AsEnumerable.ElementAtOrDefault(0)("comInt32")))
            bEarnPointWithRedeem = If(dsW.Tables(20).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value OrElse dsW.Tables(20).AsEnumerable.ElementAtOrDefault(0)("comInt32") = 1, True, False)
            ' Uses the first TSSTAcc row at 6 percent for the service fee tax code, or "S6" when
            ' none exists. The code is also the key looked up in hashGstSummary.
            szServiceFeeTaxCode = If(dsW.Tables(21).Rows.Count > 0, dsW.Tables(21).Rows(0)("sstaccCode"), "S6")
            ' nStartUpType decides where the queue number shown at the top comes from. It falls
            ' back to the global start-up type when NULL.
            nStartUpType = If(dsW.Tables(22).AsEnumerable.ElementAtOrDefault(0)("comInt32") Is DBNull.Value, mdConst.gStartUpType, dsW.Tables(22).AsEnumerable.ElementAtOrDefault(0)("comInt32"))

            ' Sizes below 5 points fall back to 9. For example, 0 becomes 9 and 7 stays 7. ftC6 is
            ' built from this value.
            _nCompAddrFontSize = dsW.Tables(7).Rows(0).Item("comInt32")
            If _nCompAddrFontSize < 5 Then _nCompAddrFontSize = 9

            ' ##############################################################################
            rsFull = _dsPnt.Tables("VTrnFull")
            ' The first detail row decides for the whole bill whether amounts are tax inclusive.
            ' That choice controls GST signs, the Sub Total amount, whether a separate tax line
            ' appears, and whether the summary shows net or gross amounts.
            bIsBillDiscGSTInclusive = rsFull.Rows(0)("trndtlGSTInclusive")

            nTopMargin = e.MarginBounds.Top
            nLeftMargin = e.MarginBounds.Left
            szTotalLineText = ""

            ' Payment rows are only loaded for receipts. The bill path never reads dtCom, so it
            ' stays Nothing there.
            If bRcp Then
                dtCom = _dsPnt.Tables(3)
            End If

            ' A negative printable height cancels the print job. The Finally block still runs;
            ' fonts not yet created are Nothing and are skipped.
            If e.MarginBounds.Height < 0 Then
                e.Cancel = True
                MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Example: with nPrintFlags = 6, bit 8 is clear and bit 4 is set, so ftC2 and ftC3 are
            ' 11 point; bit 2 is set, so ftC7 is the same object as ftC2. With nPrintFlags = 0,
            ' ftC2 is 9 point and ftC7 is ftC5 at 16 point. With bit 8 set, ftC7 is a 9 point font
            ' of its own.
            If (nPrintFlags And 8) = 8 Then
                ftC1 = New Font(Me._szFontRptName, 9) : ftC2 = New Font(Me._szFontRptName, 9)
                ftC3 = New Font(Me._szFontRptName, 9)
                ftC4 = New Font(Me._szFontRptName, 9)
                ftC5 = New Font(Me._szFontRptName, 9)
                ftC6 = New Font(Me._szFontRptName, 9)
                ftC7 = New Font(Me._szFontRptName, 9)
            Else
                ftC1 = New Font(Me._szFontRptName, 8)
                If (nPrintFlags And 4) = 4 Then
                    ftC2 = New Font(Me._szFontRptName, 11)
                    ftC3 = New Font(Me._szFontRptName, 11)
                Else
                    ftC2 = New Font(Me._szFontRptName, 9)
                    ftC3 = New Font(Me._szFontRptName, 9)
                End If

                ftC4 = New Font(Me._szFontRptName, 11)
                ftC5 = New Font(Me._szFontRptName, 16)
                ftC6 = New Font(Me._szFontRptName, _nCompAddrFontSize)
                If (nPrintFlags And 2) = 2 Then
                    ftC7 = ftC2
                Else
                    ftC7 = ftC5
                End If
            End If

            i = 0
            ' The cursor starts at the top margin. Every block below adds its own measured height
            ' to j.
            j = e.MarginBounds.Top
            If DoPage(j, _bDraw, e) Then Exit Try

            sz5 = ""
            'POS Order No / Queue No
            If nQNOtype <> mdConst.enumQueueNoType.Non Then
                ' Start-up types 1 and 2 show trnhdrRefNo. Other types show OrderNo, trimmed, with
                ' every "TA" removed; for example "TA12" prints as "12".
                If nStartUpType = 1 OrElse nStartUpType = 2 Then
                    sz5 = rsFull.Rows(0).Item("trnhdrRefNo").ToString
                Else
                    sz5 = rsFull.Rows(0).Item("OrderNo").ToString.Trim.Replace("TA", "")
                End If
            End If
            ' The number is drawn in the large ftC5 font under a small caption and closed with a
            ' rule. Each part moves j by its height plus 2.
            If sz5 <> "" Then
                j = j + 10

                sz1 = "Your order number is"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                Me.DrawCentre(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak")
                j += sz.Height + 2

                sz1 = sz5
                sz = e.Graphics.MeasureString(sz1, ftC5)
                Me.DrawCentre(sz1, ftC5, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontL nobreak")
                j += sz.Height + 2

                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)
                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            '##############################################################################
            'Print Logo
            If Not (IsDBNull(_dtCompInfo.Rows(0).Item("cmpLogoPOS"))) Then
                Dim logoMs As New MemoryStream
                logoMs.Write(CType(_dtCompInfo.Rows(0).Item("cmpLogoPOS"), Byte()), 0, CType(_dtCompInfo.Rows(0).Item("cmpLogoPOS"), Byte()).Length)
                ' The x position centres the image between the margins. For example, with
                ' Left 5, Right 280 and width 200, x is 42. j advances by the image height even
                ' when nothing is drawn, so measuring and drawing reach the same positions.
                Dim Logo As Image = Image.FromStream(logoMs, False, False)
                If Me._bDraw Then
                    e.Graphics.DrawImage(Logo, New Point((e.MarginBounds.Left + e.MarginBounds.Right - Logo.Width) / 2, j))
                End If

                j = j + Logo.Height + 10
                Logo.Dispose()
                logoMs.Dispose()
            End If

            ''##############################################################################
            'Print Comp Address
            If DoPage(j, _bDraw, e) Then Exit Try

            ' The company name is centred in ftC4. Its measured size stays in sz and sets the step
            ' for the address and SST lines below.
            sz1 = _dtCompInfo.Rows(0).Item("cmpName")
            sz = e.Graphics.MeasureString(sz1, ftC4)
            Me.DrawCentre(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak")
            j += sz.Height + 1
            If DoPage(j, _bDraw, e) Then Exit Try

            sz1 = _dtCompInfo.Rows(0).Item("cmpFullAddr")
            ' j is not advanced after the address by the address's own height. The next step
            ' reuses sz from the name line.
            Me.DrawCentre(sz1, ftC6, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontAddr nobreak")
            ' The SST number line appears only when bShowSSTNo is set, one name line-height below
            ' the address.
            If bShowSSTNo Then
                j += sz.Height + 1
                sz1 = "(SST ID No : " & _dtCompInfo.Rows(0).Item("cmpSSTNo") & ")"
                Me.DrawCentre(sz1, ftC6, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontAddr nobreak")
            End If
            ' Bit 2 of the print flags shrinks the gap after the address block from 10 to 2.
            If (nPrintFlags And 2) = 2 Then
                j += sz.Height + 2
            Else
                j += sz.Height + 10
            End If

            If DoPage(j, _bDraw, e) Then Exit Try
            ' A transaction with a positive trnhdrVoidUserDocid prints as an audit slip (void
            ' details, blank boxes and an "Authorized By" area) instead of the receipt or bill
            ' title.
            If rsFull.Rows(0).Item("trnhdrVoidUserDocid") IsNot DBNull.Value AndAlso CDec(rsFull.Rows(0).Item("trnhdrVoidUserDocid")) > 0 Then
                ''##############################################################################
                'Print Void Info: OR & Date
                sz1 = "Audit Report"
                sz = e.Graphics.MeasureString(sz1, ftC5)
                Me.DrawCentre(sz1, ftC5, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontL nobreak")
                j += sz.Height + 10
                If DoPage(j, _bDraw, e) Then Exit Try

                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

                ' The printed date is the moment of printing, in dd/MM/yyyy followed by the global
                ' time format.
                sz1 = "Printed Date: " + Now.ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try
                j += sz.Height + 10

                If DoPage(j, _bDraw, e) Then Exit Try

                sz1 = "Void Receipt No: " & rsFull.Rows(0).Item("trnhdrVoidRcpStr")
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try
                j += sz.Height + 10
                If DoPage(j, _bDraw, e) Then Exit Try

                ' trnhdrVoidRefDate must hold a date here, because CDate fails on DBNull and that
                ' sends control to the Catch block.
                sz1 = "Void Receipt Date: " + CDate(rsFull.Rows(0).Item("trnhdrVoidRefDate")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try
                j += sz.Height + 10
                If DoPage(j, _bDraw, e) Then Exit Try

                sz1 = "Void By: " & rsFull.Rows(0).Item("trnhdrVoidUserName")
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try
                '##############################################################################
                DrawBreak("")
                DrawBreak("")

                ''##############################################################################
                'Block Box
                j += sz.Height + 10
                j += sz.Height + 10
                If DoPage(j, _bDraw, e) Then Exit Try

                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

                DrawBreak("")
                DrawBreak("")

                j += sz.Height + 10
                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

                ''##############################################################################
                DrawBreak("")
                DrawBreak("")
                j += sz.Height + 10
                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

                ''##############################################################################
                'Checker Block
                j += sz.Height + 10
                ' The "Authorized By" caption is followed by two empty line-heights and a closing
                ' rule, giving room for a signature.
                sz1 = "Authorized By"
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try

                '##############################################################################
                DrawBreak("")
                DrawBreak("")
                j += sz.Height + 10

                ''##############################################################################
                'Block Box
                j += sz.Height + 10
                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, True)
                If DoPage(j, _bDraw, e) Then Exit Try
                DrawBreak("")
                DrawBreak("")
            Else
                ' For receipts, a non-empty RptOther Str09 overrides the title. Otherwise a tax
                ' invoice or SST setting gives "TAX INVOICE", and any other receipt gives
                ' "RECEIPT". Bills are always titled "UNFINALIZED BILL".
                If bRcp Then
                    If _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str09") Is DBNull.Value OrElse _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str09") = "" Then
                        If bIsTaxInvoice OrElse bShowSSTNo Then
                            sz1 = "TAX INVOICE"
                        Else
                            sz1 = "RECEIPT"
                        End If
                    Else
                        sz1 = _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str09")
                    End If

                Else
                    sz1 = "UNFINALIZED BILL"
                End If
                sz = e.Graphics.MeasureString(sz1, ftC4)
                ' j is not advanced after the title. Each following block first adds the size
                ' still held in sz.
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM", True) Then Exit Try
                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            ' RptOther Str10 adds an optional second heading, 5 units below the title.
            If _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str10") IsNot DBNull.Value AndAlso _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str10") <> "" Then
                j += sz.Height + 5
                If DoPage(j, _bDraw, e) Then Exit Try
                sz1 = _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str10")
                sz = e.Graphics.MeasureString(sz1, ftC4)
                If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM nobreak", True) Then Exit Try
            End If

            ' A customer company name adds a "To:" block with the name and its address wrapped to
            ' the page width.
            If rsFull.Rows(0).Item("compcstName") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("compcstName") <> "" Then
                j += sz.Height + 1
                If DoPage(j, _bDraw, e) Then Exit Try
                sz1 = "To:"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS", True) Then Exit Try
                j += sz.Height + 1
                sz1 = rsFull.Rows(0).Item("compcstName")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS", True) Then Exit Try
                j += sz.Height + 1
                If DoPage(j, _bDraw, e) Then Exit Try

                Dim szAddr, szSign As String
                Dim arAddr(7) As String
                Dim nAddrCount As Integer
                szAddr = ""
                szSign = ""

                nAddrCount = 0

                ' When compcstAddr1 is DBNull, parts 2 to 7 are not read at all and no address
                ' lines print.
                If rsFull.Rows(0).Item("compcstAddr" & 1) Is DBNull.Value Then
                    szAddr = ""
                Else
                    szAddr = rsFull.Rows(0).Item("compcstAddr" & 1)
                    ' The address parts compcstAddr2 to compcstAddr7 are joined with ", ".
                    ' Blank parts are skipped. A new line starts when the joined text would be
                    ' wider than MarginBounds.Width or longer than 100 characters. Each
                    ' finished line ends with "," and the last one with ".". There can be at
                    ' most 7 lines, which fits arAddr(0..7).
                    For i = 2 To 7
                        szSign = rsFull.Rows(0).Item("compcstAddr" & i).ToString
                        If szSign.Trim <> "" Then
                            sz = e.Graphics.MeasureString(szAddr & ", " & szSign, ftC2)

                            If sz.Width > e.MarginBounds.Width Or (szAddr & ", " & szSign).Length > 100 Then
                                arAddr(nAddrCount) = szAddr & ","
                                nAddrCount = nAddrCount + 1
                                szAddr = szSign
                            Else
                                szAddr = szAddr & ", " & szSign
                            End If
                        End If
                    Next
                End If

                ' Worked case: parts "Lot 1", "Road 2" and "Town 3", where the text with "Town 3"
                ' added is too wide. This gives arAddr(0) = "Lot 1, Road 2," and arAddr(1) = "Town
                ' 3.". The loop variable i is reused here after the join loop has finished.
                If szAddr <> "" Then
                    arAddr(nAddrCount) = szAddr & "."
                    nAddrCount = nAddrCount + 1
                End If
                For i = 0 To nAddrCount - 1
                    sz = e.Graphics.MeasureString(arAddr(i), ftC2)
                    If Me.DrawOut(arAddr(i), ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS", True) Then Exit Try

                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                Next
            End If

            ''##############################################################################
            'Start-Hilight 
            j += sz.Height + 1
            If DoPage(j, _bDraw, e) Then Exit Try

            Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

            ''##############################################################################
            'Table No
            sz2 = ""
            ' The table block depends on the global mdConst.gStartUpType, not on the nStartUpType
            ' setting read above. The label text comes from the registry and defaults to "TABLE :
            ' ".
            If mdConst.gStartUpType = mdConst.enumStartUpType.Non Or mdConst.gStartUpType = mdConst.enumStartUpType.POS_Barcode Or mdConst.gStartUpType = mdConst.enumStartUpType.POS_Rtl_PLU Then
                sz1 = mdRegistry.mdRegGetLocalMachineString(_szMachantCode & "TableName", "TABLE : ")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                ' Receipts show the stored OrderNo; bills show the in-memory _szOrderNum.
                If bRcp Then
                    sz2 = rsFull.Rows(0).Item("OrderNo")
                Else
                    sz2 = _szOrderNum
                End If
                sz3 = e.Graphics.MeasureString(sz2, ftC7)

                ' The smaller label is moved down so it lines up with the bottom of the larger
                ' value. For example, a value height of 25 and a label height of 14, with fonts of
                ' 16 and 9 points, gives j + 25 - 14 - 1.78, which rounds to j + 9.
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Left, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS c51 nobreak", True) Then Exit Try
                ' The value starts 3 units to the right of the label's measured width.
                If DrawOut(sz2, ftC7, e.MarginBounds.Left + sz.Width + 3, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c52 nobreak", True) Then Exit Try

                '##############################################################################
                'End Hilight Table No 
            End If

            ' When bit 1 is set, only the table line's height is added and the ATT line is
            ' skipped.
            If (nPrintFlags And 1) = 1 Then
                If sz2 <> "" Then
                    j += sz3.Height + 1
                End If
                If DoPage(j, _bDraw, e) Then Exit Try
            Else
                ' PageBounds.Width is in hundredths of an inch, so 200 is a 2-inch page. Narrow
                ' pages stack lines. Wider pages advance j only by the baseline offset (about 9 in
                ' the example above), so the right-aligned ATT text shares the row with the table
                ' number.
                If e.PageBounds.Width <= 200 Then
                    If sz2 <> "" Then
                        j += sz3.Height + 1
                    End If
                    If DoPage(j, _bDraw, e) Then Exit Try
                Else
                    If sz2 <> "" Then
                        j += sz3.Height - sz.Height - ftC7.Size / ftC2.Size
                    End If
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                'ATT
                sz1 = "ATT : " & rsFull.Rows(0).Item("CreatedUserName")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If e.PageBounds.Width <= 200 Then
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                Else
                    If DrawRight(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c53 nobreak", True) Then Exit Try
                End If

                j += sz.Height + 1
                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            'PAX
            If bShowPax Then
                ' The "##0.####" format drops trailing zeros, so a pax of 2 prints as "2" and 2.5
                ' as "2.5".
                sz1 = "PAX : " + CDec(rsFull.Rows(0).Item("trnhdrPax")).ToString("##0.####")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                j += sz.Height + 1

                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            'BILLER
            If rsFull.Rows(0).Item("BillUserName") <> "" Then
                sz1 = "BILLER : " & rsFull.Rows(0).Item("BillUserName")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If e.PageBounds.Width <= 200 Then
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                Else
                    If DrawRight(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                End If
                j += sz.Height + 1

                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            ''##############################################################################
            'Bill No
            boolIsPrintCopyInfo = True
            If clsKeyCode.GetKeyCode() = "C7yR" AndAlso rsFull.Rows(0).Item("trnhdrRcpStr").ToString.Contains(mdConst.gszRcpPrefix) Then
                boolIsPrintCopyInfo = False
            End If

            If boolIsPrintCopyInfo Then
                ' The bill number value is drawn in the highlight font, with its label lined up
                ' using the same offset rule as the table number.
                If rsFull.Rows(0).Item("trnhdrid") IsNot DBNull.Value Then
                    sz1 = "BILL NO : "
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    sz2 = rsFull.Rows(0).Item("trnhdrRcpStr")
                    sz3 = e.Graphics.MeasureString(sz1, ftC7)
                    nPrevTrnDocId = rsFull.Rows(0).Item("trnhdrRcpid")
                    szTotalLineText = sz2

                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS c41", True) Then Exit Try
                    If DrawOut(sz2, ftC7, e.MarginBounds.Left + sz.Width + 3, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c42 nobreak", True) Then Exit Try
                    j += sz3.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If
            End If

            sz1 = "DATE : "
            sz = e.Graphics.MeasureString(sz1, ftC2)

            ' Receipts show the stored creation time. Bills show the current time, because they
            ' are not yet recorded as receipts.
            If bRcp Then
                Dim dtOrderDate As Date = rsFull.Rows(0).Item("trnhdrCreateDate")
                sz2 = CDate(rsFull.Rows(0).Item("trnhdrCreateDate")).ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            Else
                sz2 = Now.ToString("dd/MM/yyyy " + mdConst.gszTimeFormat)
            End If

            sz3 = e.Graphics.MeasureString(sz1, ftC2)

            If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c41", True) Then Exit Try
            If DrawOut(sz2, ftC2, e.MarginBounds.Left + sz.Width + 3, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c42", True) Then Exit Try
            j += sz.Height + 1
            If DoPage(j, _bDraw, e) Then Exit Try

            'Collection Date
            If (mdConst.gModuleType And mdConst.enumModuleType.DepositSelectItem) <> 0 OrElse (mdConst.gModuleType And mdConst.enumModuleType.DepositNoItem) <> 0 Then
                If rsFull.Rows(0).Item("trnhdrCollectDate") IsNot DBNull.Value Then
                    sz1 = "Collection Date: " + CDate(rsFull.Rows(0).Item("trnhdrCollectDate")).ToString("dd/MM/yyyy")
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If
            End If

            'Ref No
            If nQNOtype = mdConst.enumQueueNoType.Auto Then
                If rsFull.Rows(0).Item("trnhdrRefNo").ToString.Trim <> "" Then
                    sz1 = "Ref# : " + rsFull.Rows(0).Item("trnhdrRefNo").ToString.Trim
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If
            End If

            ''##############################################################################
            'Hline
            Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

            ' The quantity column width fits the longest formatted quantity. For quantities 1,
            ' 12.5 and 3, the texts are "1", "12.5" and "3", so cb = 4 and bx is the width of
            ' "0000" in ftC2. Rows with NULL quantity do not count.
            cb = 0

            For i = 0 To rsFull.Rows.Count - 1
                drQty = rsFull.Rows(i)
                If drQty("trndtlQty") IsNot DBNull.Value Then
                    sz1 = CDec(drQty("trndtlQty")).ToString("##0.####")
                    cb = If(cb > sz1.Length, cb, sz1.Length)
                End If
            Next
            sz1 = New String("0"c, cb)
            sz = e.Graphics.MeasureString(sz1, ftC2)

            bx = CInt(sz.Width)
            ' cd starts at 30 but is recomputed for each item row before any name is drawn.
            cd = 30

            hasGST = False

            ' hasGST becomes True only when the bill is tax inclusive and at least one detail row
            ' has a non-empty trndtlGSTCode. Otherwise no signs are added and no tax summary
            ' prints.
            If bIsBillDiscGSTInclusive Then
                For i = 0 To rsFull.Rows.Count - 1
                    drGst = rsFull.Rows(i)

                    If drGst("trndtlGSTCode") <> "" Then
                        hasGST = True
                        Exit For
                    End If
                Next
            End If

            ' The extra Boolean "delete" column is added before Merge copies the rows in, so each
            ' row gets it with a DBNull value. Flags and merged sums then change only dtClone, and
            ' rsFull keeps its original values for the header fields read later.
            dtClone = New DataTable
            dtClone.Columns.Add("delete", Type.GetType("System.Boolean"))
            dtClone.Merge(rsFull, False, MissingSchemaAction.AddWithKey)

            'Remove LineAmt = 0
            For i = 0 To dtClone.Rows.Count - 1
                drCurrent = dtClone.Rows(i)
                If bRemoveZeroLineAmountItemInKOT Then
                    If CDec(drCurrent("trndtlLineAmt")) = 0 AndAlso Not IsDBNull(drCurrent("trndtlQty")) Then
                        drCurrent("delete") = True
                    End If
                End If
            Next

            ' Each unflagged row absorbs later unflagged rows that have the same name, the same
            ' unit price (LineTotal divided by quantity), non-negative quantities, and no property
            ' add, minus or percent amounts on either row. Because merging keeps the unit price
            ' unchanged, later rows still compare correctly against the grown row.
            If bMergeSameItemSameQtyInKOT Then
                For i = 0 To dtClone.Rows.Count - 1
                    drMerge = dtClone.Rows(i)
                    If IsDBNull(drMerge("delete")) OrElse drMerge("delete") = False Then
                        For mI = i + 1 To dtClone.Rows.Count - 1
                            If IsDBNull(dtClone.Rows(mI)("delete")) OrElse dtClone.Rows(mI)("delete") = False Then
                                If Not IsDBNull(dtClone.Rows(mI)("trndtlQty")) AndAlso Not IsDBNull(drMerge("trndtlQty")) Then
                                    If mdUtil.mdVal(dtClone.Rows(mI)("trndtlQty")) >= 0 AndAlso mdUtil.mdVal(drMerge("trndtlQty")) >= 0 Then
                                        If CDec(dtClone.Rows(mI).Item("LineTotal") / dtClone.Rows(mI).Item("trndtlQty")) = CDec(drMerge("LineTotal") / drMerge("trndtlQty")) AndAlso dtClone.Rows(mI).Item("trndtlRcpName") = drMerge("trndtlRcpName") AndAlso mdUtil.mdVal(drMerge("trndtlPropAddAmt")) = 0 AndAlso mdUtil.mdVal(drMerge("trndtlPropMinusAmt")) = 0 AndAlso mdUtil.mdVal(drMerge("trndtlPropMinusPercent")) = 0 AndAlso mdUtil.mdVal(dtClone.Rows(mI)("trndtlPropAddAmt")) = 0 AndAlso mdUtil.mdVal(dtClone.Rows(mI)("trndtlPropMinusAmt")) = 0 AndAlso mdUtil.mdVal(dtClone.Rows(mI)("trndtlPropMinusPercent")) = 0 Then
                                            ' Example: row A with quantity 1 and total 5.00, and
                                            ' row C with quantity 2 and total 10.00, both at unit
                                            ' price 5. After merging, A has quantity 3 and total
                                            ' 15.00, and C is flagged so the print loop skips it.
                                            ' The tax, service and line amounts are added the same
                                            ' way.
                                            drMerge("LineTotal") = drMerge("LineTotal") + dtClone.Rows(mI)("LineTotal")
                                            drMerge("trndtlQty") = drMerge("trndtlQty") + dtClone.Rows(mI)("trndtlQty")
                                            drMerge("trndtlGSTAmt") = drMerge("trndtlGSTAmt") + dtClone.Rows(mI)("trndtlGSTAmt")
                                            drMerge("trndtlGSTLineAmt") = drMerge("trndtlGSTLineAmt") + dtClone.Rows(mI)("trndtlGSTLineAmt")
                                            drMerge("trndtlSvcAmt") = drMerge("trndtlSvcAmt") + dtClone.Rows(mI)("trndtlSvcAmt")
                                            drMerge("trndtlLineAmt") = drMerge("trndtlLineAmt") + dtClone.Rows(mI)("trndtlLineAmt")

                                            dtClone.Rows(mI).Item("delete") = True
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            ' The print loop walks dtClone in its original order and skips rows flagged by either
            ' pass above.
            For i = 0 To dtClone.Rows.Count - 1
                drFull = dtClone.Rows(i)

                If Not IsDBNull(drFull("delete")) AndAlso drFull("delete") = True Then
                    Continue For
                End If
                szTakeAwayLine = ""
                ' " <T>" is appended to the item name when the setting is on and the row is marked
                ' take-away.
                If bShowTakeAway AndAlso drFull("trndtlTakeAway") Then
                    szTakeAwayLine = " <T>"
                End If
                ' A row with NULL quantity gets no quantity text. bOK then switches its name to
                ' the "cs1" style.
                bOK = False
                If drFull("trndtlQty") Is DBNull.Value Then
                    bOK = True
                Else
                    sz1 = CDec(drFull("trndtlQty")).ToString("##0.####")
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c1", True) Then Exit Try
                End If

                'Discount Amt
                If drFull("LineTotal") = 0 AndAlso drFull("trndtlDesp2") = "" AndAlso drFull("trndtlPropAddAmt") > 0 Then
                    sz1 = CDec(drFull("trndtlPropAddAmt")).ToString("#,##0.00;-#,##0.00")
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    ' cd keeps the amount's width plus 3 clear at the right, so the name is cut
                    ' off before it reaches the amount.
                    cd = sz.Width + 3

                    sz1 = drFull("trndtlRcpName")

                    If drFull("trndtlSpCat") = mdConst.enumSpCat.SubItem Then
                        If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx + 5, j, e.MarginBounds.Right() - cd, e.Graphics, e, "fontS c2 sub nobreak", True) Then Exit Try
                    Else
                        If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx, j, e.MarginBounds.Right() - cd, e.Graphics, e, "fontS c2 nobreak", True) Then Exit Try
                    End If

                    sz1 = CDec(drFull("trndtlPropAddAmt")).ToString("#,##0.00;-#,##0.00")
                    If DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try

                    j += sz.Height + 2
                    If DoPage(j, _bDraw, e) Then Exit Try
                Else
                    'Line Total
                    If CDec(drFull("LineTotal")) <> 0 Then
                        sz1 = CDec(drFull("LineTotal")).ToString("#,##0.00;-#,##0.00")
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        cd = sz.Width + 3
                    Else
                        cd = 80
                    End If

                    ' The registry value "AllowChangeItemName" picks the name field: "0" (also the
                    ' default) prints trndtlRcpName, and any other value prints trndtlDesp1.
                    If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "0" Then
                        sz1 = drFull("trndtlRcpName") & szTakeAwayLine
                    Else
                        sz1 = drFull("trndtlDesp1") & szTakeAwayLine
                    End If

                    If hasGST Then
                        ' A row gets a sign when it has a tax code, or when its line type is not
                        ' 13. A row with no code and another line type is totalled under the
                        ' empty-string key.
                        If drFull("trndtlGSTCode") <> "" OrElse mdUtil.mdVal(drFull("trndtlLineType")) <> 13 Then
                            drGstCode = CType(hashGstSummary.Item(drFull("trndtlGSTCode")), clsPrintPOS.clsGSTCode)

                            If drGstCode Is Nothing Then
                                drGstCode = New clsPrintPOS.clsGSTCode
                                drGstCode.szCode = drFull("trndtlGSTCode")
                                drGstCode.decPercent = drFull("trndtlGSTPercent")
                                ' Signs are handed out in the order codes first appear: the first
                                ' code gets _szSign(0), the second _szSign(1), and so on. Example:
                                ' two rows with the same code and tax 0.60 and 0.30 give one entry
                                ' with decGSTAmt 0.90. Its decLineAmt is the sum of their tax line
                                ' and service amounts.
                                drGstCode.szSign = _szSign(hashGstSummary.Count)
                                drGstCode.decGSTAmt = drFull("trndtlGSTAmt")
                                drGstCode.decLineAmt = drFull("trndtlGSTLineAmt") + mdUtil.mdVal(drFull("trndtlSvcAmt"))

                                hashGstSummary.Add(drFull("trndtlGSTCode"), drGstCode)
                            Else
                                drGstCode.decGSTAmt += drFull("trndtlGSTAmt")
                                drGstCode.decLineAmt += (drFull("trndtlGSTLineAmt") + mdUtil.mdVal(drFull("trndtlSvcAmt")))
                            End If

                            sz1 = drGstCode.szSign + " " + sz1
                        End If
                    End If

                    szStyle = ""
                    If bOK Then
                        szStyle = "fontS cs1 c2 nobreak"
                    Else
                        szStyle = "fontS c2 nobreak"
                    End If

                    ' Combo child lines are indented 5 units past the quantity column.
                    If drFull("trndtlLineType") = mdConst.enumTrnDtlLineType.LineCmbChild Then
                        If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx + 5, j, e.MarginBounds.Right() - cd, e.Graphics, e, szStyle, True) Then Exit Try
                    Else
                        If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx, j, e.MarginBounds.Right() - cd, e.Graphics, e, szStyle, True) Then Exit Try
                    End If

                    'Line Total
                    If CDec(drFull("LineTotal")) <> 0 Then
                        sz1 = CDec(drFull("LineTotal")).ToString("#,##0.00;-#,##0.00")
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        If DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                        cd = sz.Width + 3
                    End If

                    j += sz.Height + 2
                    If DoPage(j, _bDraw, e) Then Exit Try

                    'Item Desp2
                    sz1 = drFull("trndtlDesp2")
                    If sz1 <> "" Then
                        Dim bQtyPrint As Boolean = False
                        If CDec(drFull("trndtlPropAddAmt") * drFull("trndtlQty")) <> 0 AndAlso drFull("trndtlQty") > 1 Then
                            bQtyPrint = True
                            sz1 = CDec(drFull("trndtlQty")).ToString("##0.####")

                            If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c1", True) Then Exit Try
                        End If

                        sz1 = drFull("trndtlDesp2")

                        If bQtyPrint Then
                            If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx, j, e.MarginBounds.Right() - cd, e.Graphics, e, "fontS c2 nobreak", True) Then Exit Try
                        Else
                            If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx, j, e.MarginBounds.Right() - cd, e.Graphics, e, "fontS cs1 c2 nobreak", True) Then Exit Try
                        End If
                        If CDec(drFull("trndtlPropAddAmt") * drFull("trndtlQty")) <> 0 Then
                            sz1 = CDec(drFull("trndtlPropAddAmt") * drFull("trndtlQty")).ToString("#,##0.00;-#,##0.00")

                            sz = e.Graphics.MeasureString(sz1, ftC2)
                            If DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                        End If
                        j += sz.Height + 2

                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If

                    ' When this setting is True, a non-empty trndtlDesp3 adds one more line in the
                    ' description column.
                    If bNoEngDesp Then
                        sz1 = drFull("trndtlDesp3")
                        If sz1 <> "" Then
                            If DrawOut(sz1, ftC2, e.MarginBounds.Left + bx, j, e.MarginBounds.Right() - cd, e.Graphics, e, "fontS cs1 c2", True) Then Exit Try

                            j += sz.Height + 2
                            If DoPage(j, _bDraw, e) Then Exit Try
                        End If
                    End If
                End If
            Next

            '**********************
            sz1 = "------------------"
            szDash = e.Graphics.MeasureString(sz1, ftC2)
            If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "", False) Then Exit Try
            Me.DrawDiv("", "c3 ld lh", True)
            ' Only half a dash height is added, so the next row sits close under the rule. For
            ' example, sz height 14 and dash height 14 give j + 7.
            j += sz.Height - szDash.Height / 2

            If DoPage(j, _bDraw, e) Then Exit Try

            bSubTotal = False
            ' When the rounded amount equals the gross amount, the whole adjustments block (Sub
            ' Total, discounts, service, tax and rounding) is skipped.
            If CDec(rsFull.Rows(0).Item("trnhdrRoundAmt")) <> CDec(rsFull.Rows(0).Item("trnhdrGrossAmt")) Then

                ' Sub Total is left out for tax-inclusive bills that have neither a service fee
                ' nor rounding. For inclusive bills it adds the tax back, so gross 100.00 with tax
                ' 6.00 shows 106.00.
                If bIsBillDiscGSTInclusive AndAlso mdUtil.mdVal(rsFull.Rows(0)("trnhdrServiceFee")) = 0 AndAlso mdUtil.mdVal(rsFull.Rows(0)("trnhdrRounding")) = 0 Then
                Else
                    bSubTotal = True
                    sz1 = "Sub Total:"
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht nobreak", True) Then Exit Try

                    If bIsBillDiscGSTInclusive Then
                        sz1 = CDec(rsFull.Rows(0)("trnhdrGrossAmt") + rsFull.Rows(0)("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
                    Else
                        sz1 = CDec(rsFull.Rows(0)("trnhdrGrossAmt")).ToString("#,##0.00;-#,##0.00")
                    End If

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                ' A non-zero before-tax percentage puts the rate in the label, as in "Discount
                ' 10% :". Otherwise only "Discount: " is shown.
                If CDec(rsFull.Rows(0)("trnhdrMinusAmtBeforeTax")) <> 0 Then
                    bSubTotal = True

                    If CDec(rsFull.Rows(0)("trnhdrDiscountAmtBeforeTax")) <> 0 Then
                        sz1 = "Discount  " + CDec(rsFull.Rows(0)("trnhdrDiscountAmtBeforeTax")).ToString("##0.####") + "% :"
                    Else
                        sz1 = "Discount: "
                    End If
                    sz = e.Graphics.MeasureString(sz1, ftC2)

                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try

                    sz1 = CDec(rsFull.Rows(0).Item("trnhdrMinusAmtBeforeTax")).ToString("#,##0.00;-#,##0.00")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try

                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                ' decGSTAmt is reused here to hold the service fee.
                If CDec(rsFull.Rows(0)("trnhdrServiceFee")) <> 0 Then
                    bSubTotal = True
                    decGSTAmt = rsFull.Rows(0).Item("trnhdrServiceFee")
                    sz1 = szSvcChgName + " :"

                    ' For the service line only the sign is taken. If the service tax code has no
                    ' entry yet, one is created at 6 percent with zero amounts, so its sign is
                    ' shown and it appears in the summary.
                    If hasGST Then
                        drSvcGstCode = CType(hashGstSummary.Item(szServiceFeeTaxCode), clsPrintPOS.clsGSTCode)

                        If drSvcGstCode Is Nothing Then
                            drSvcGstCode = New clsPrintPOS.clsGSTCode
                            drSvcGstCode.szCode = szServiceFeeTaxCode
                            drSvcGstCode.decPercent = 6
                            drSvcGstCode.szSign = _szSign(hashGstSummary.Count)
                            hashGstSummary.Add(szServiceFeeTaxCode, drSvcGstCode)
                        End If

                        sz1 = drSvcGstCode.szSign + " " + sz1
                    End If

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try

                    sz1 = decGSTAmt.ToString("#,##0.00;-#,##0.00")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                ' Tax-inclusive bills print no separate tax line, because the tax is already in
                ' Sub Total.
                If bIsBillDiscGSTInclusive Then
                ElseIf CDec(rsFull.Rows(0)("trnhdrTaxFee")) <> 0 Then
                    bSubTotal = True

                    sz1 = szTaxName + " :"

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try

                    sz1 = CDec(rsFull.Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                ' The after-tax discount follows the same label rule as the before-tax one.
                If CDec(rsFull.Rows(0).Item("trnhdrMinusAmtAfterTax")) <> 0 Then
                    bSubTotal = True
                    If CDec(rsFull.Rows(0).Item("trnhdrDiscountAmtAfterTax")) <> 0 Then
                        sz1 = "Discount  " + CDec(rsFull.Rows(0).Item("trnhdrDiscountAmtAfterTax")).ToString("##0.####") + "% :"
                    Else
                        sz1 = "Discount: "
                    End If
                    sz = e.Graphics.MeasureString(sz1, ftC2)

                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try

                    sz1 = CDec(rsFull.Rows(0).Item("trnhdrMinusAmtAfterTax")).ToString("#,##0.00;-#,##0.00")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                'rounding
                If rsFull.Rows(0)("trnhdrRounding") <> 0 Then
                    bSubTotal = True
                    sz1 = "Rounding:"
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try

                    sz1 = CDec(rsFull.Rows(0).Item("trnhdrRounding")).ToString("#,##0.00;-#,##0.00")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                ' The closing rule appears only when at least one adjustment line printed.
                If bSubTotal = True Then
                    sz1 = "------------------"
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "", False) Then Exit Try

                    Me.DrawDiv("", "c3 ld lh", True)
                    j += sz.Height + 2
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If
            End If

            ' In the deposit module, a deposit received or refunded shows Deposit as
            ' trnhdrRoundAmt and Balance as trnhdrTotalAmt instead of a grand total.
            If (mdConst.gModuleType And mdConst.enumModuleType.DepositSelectItem) <> 0 AndAlso (rsFull.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv OrElse rsFull.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRefund) Then
                sz1 = "Deposit (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                sz2 = CDec(rsFull.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                sz3 = e.Graphics.MeasureString(sz2, ftC2)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try
                If Me.DrawRight(sz2, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3", True) Then Exit Try

                j += sz3.Height - 3
                If DoPage(j, _bDraw, e) Then Exit Try
                sz1 = "Balance (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                sz2 = CDec(rsFull.Rows(0).Item("trnhdrTotalAmt")).ToString("#,##0.00;-#,##0.00")
                sz3 = e.Graphics.MeasureString(sz2, ftC7)

                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht", True) Then Exit Try
                If Me.DrawRight(sz2, ftC7, e.MarginBounds.Right - sz3.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS c3 nobreak", True) Then Exit Try
                If DoPage(j, _bDraw, e) Then Exit Try
            ElseIf Not bRcp AndAlso _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str06") <> "" Then
                sz1 = "Total (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                sz2 = CDec(rsFull.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")

                sz3 = e.Graphics.MeasureString(sz2, ftC7)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht nobreak", True) Then Exit Try
                If Me.DrawRight(sz2, ftC7, e.MarginBounds.Right - sz3.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c3 nobreak", True) Then Exit Try
                j += sz3.Height + 1
                If DoPage(j, _bDraw, e) Then Exit Try

                sz1 = "Deposit (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                sz2 = CDec(mdUtil.mdVal(_dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str06"))).ToString("#,##0.00;-#,##0.00")
                sz3 = e.Graphics.MeasureString(sz2, ftC7)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht nobreak", True) Then Exit Try
                If Me.DrawRight(sz2, ftC7, e.MarginBounds.Right - sz3.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c3 nobreak", True) Then Exit Try
                j += sz3.Height + 1
                If DoPage(j, _bDraw, e) Then Exit Try

                decRndAmt = CDec(CDec(rsFull.Rows(0)("trnhdrRoundAmt")) - mdUtil.mdVal(_dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str06")))
                sz1 = "Grand Total (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)

                sz2 = decRndAmt.ToString("#,##0.00;-#,##0.00")

                sz3 = e.Graphics.MeasureString(sz2, ftC7)
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht nobreak", True) Then Exit Try
                If Me.DrawRight(sz2, ftC7, e.MarginBounds.Right - sz3.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c3 nobreak", True) Then Exit Try
                If DoPage(j, _bDraw, e) Then Exit Try
            Else
                ' In the usual case, Grand Total is the rounded amount in the highlight font, with
                ' its label lined up using the same offset rule as the table number.
                sz1 = "Grand Total (" + mdConst.gszCurrencySymbol + "):"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                sz2 = CDec(rsFull.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                sz3 = e.Graphics.MeasureString(sz2, ftC7)
                decRcpAmt = clsCommon.DecimalRound(CDec(rsFull.Rows(0).Item("trnhdrRoundAmt")), 2)

                Dim nPointPrice As Integer = CInt(CDec(rsFull.Rows(0).Item("trnhdrPointPrice")) * decTotalAmt)
                decPointPriceTotal = rsFull.Rows(0).Item("trnhdrPointPrice")
                If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - szDash.Width, CInt(j + sz3.Height - sz.Height - (ftC7.Size / ftC2.Size)), e.MarginBounds.Right(), e.Graphics, e, "fontS cs1 c2 rht nobreak", True) Then Exit Try
                If Me.DrawRight(sz2, ftC7, e.MarginBounds.Right - sz3.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontHilight c3 nobreak", True) Then Exit Try
                If DoPage(j, _bDraw, e) Then Exit Try
            End If

            ''##############################################################################
            'Hline
            j += sz3.Height - 3

            If DoPage(j, _bDraw, e) Then Exit Try

            sz1 = "------------------"
            sz = e.Graphics.MeasureString(sz1, ftC2)

            If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "", False) Then Exit Try

            j = j + 3

            If DoPage(j, _bDraw, e) Then Exit Try

            sz1 = "------------------"
            sz = e.Graphics.MeasureString(sz1, ftC2)

            If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "", False) Then Exit Try

            DrawBreak("")
            DrawDoubleDashed("")
            Me.DrawDiv("", "cb", False)

            j += sz.Height - 3

            If DoPage(j, _bDraw, e) Then Exit Try

            If bRcp Then
                'Change Printing 
                If dtCom.Rows.Count = 1 AndAlso dtCom.Rows(0)("trnpymType") = mdConst.enumPymType.Cash Then
                    sz1 = "Tendered: " + CDec(rsFull.Rows(0).Item("trnhdrPymRecvAmt")).ToString("#,##0.00;-#,##0.00")
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS rht nobreak", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                    sz1 = "Change: " + CDec(rsFull.Rows(0).Item("trnhdrPymChgAmt")).ToString("#,##0.00;-#,##0.00")
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If Me.DrawRight(sz1, ftC2, e.MarginBounds.Right - sz.Width, j, e.MarginBounds.Right(), e.Graphics, e, "fontS rht nobreak", True) Then Exit Try
                    j += sz.Height + 1
                    If DoPage(j, _bDraw, e) Then Exit Try
                Else
                    Dim bIsSignOnBillPayDetail As Boolean = False
                    Dim szOtherPayDtlText As String = ""
                    For i = 0 To dtCom.Rows.Count - 1
                        Dim szIssuerFullname As String = ""
                        Dim szRefNoPrint As String = dtCom.Rows(i)("trnpymNo")
                        If dtCom.Rows(i)("trnpymIssuerName") IsNot DBNull.Value AndAlso dtCom.Rows(i)("trnpymIssuerName") <> "" Then
                            szIssuerFullname = "\" & dtCom.Rows(i)("trnpymIssuerName")
                            If dtCom.Rows(i)("trnpymRefNo") IsNot DBNull.Value AndAlso dtCom.Rows(i)("trnpymRefNo") <> "" Then
                                ' With an issuer and a reference, only the last five characters
                                ' are shown. For example, "1234567890" prints as "**67890".
                                ' Math.Max keeps short values whole, so "123" prints as "**123".
                                szRefNoPrint = "**" + dtCom.Rows(i)("trnpymRefNo").ToString.Substring(Math.Max(0, dtCom.Rows(i)("trnpymRefNo").ToString.Length - 5))
                            End If
                        End If
                        sz1 = dtCom.Rows(i)("pymTypeName") & szIssuerFullname & " : " & szRefNoPrint & " : " & CDec(dtCom.Rows(i)("trnpymAmt")).ToString("#,##0.00;-#,##0.00")
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        Me.DrawRight(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS rht nobreak", True)

                        j += sz.Height + 1
                        If DoPage(j, _bDraw, e) Then Exit Try
                        ' When several payments have other-payment text, the last non-empty one is
                        ' printed. Any payment type marked for signing adds the signature area.
                        If dtCom.Rows(i)("pymtypeOthersText") IsNot DBNull.Value AndAlso dtCom.Rows(i)("pymtypeOthersText") <> "" Then
                            szOtherPayDtlText = dtCom.Rows(i)("pymtypeOthersText")
                        End If
                        If dtCom.Rows(i)("pymtypeSignBill") = True Then
                            bIsSignOnBillPayDetail = True
                        End If
                    Next
                    If bIsSignOnBillPayDetail Then
                        j += sz.Height + 1
                        sz1 = "Signature"
                        sz = e.Graphics.MeasureString(sz1, ftC4)
                        If DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM ", True) Then Exit Try
                        ' Five "Signature" line-heights are left blank for the customer to sign.
                        j = j + sz.Height * 5
                        DrawBreak("")
                        DrawBreak("")
                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If
                    If szOtherPayDtlText <> "" Then
                        Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)
                        j += sz.Height + 1

                        sz1 = szOtherPayDtlText
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS", True) Then Exit Try
                        j += sz.Height + 1
                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If
                End If

                'Print Customer Tel 
                Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)
                boolIsRemarkAtBottom = False
                ' For this key code the customer block is skipped. Otherwise a cstid above 1 with
                ' a non-empty name prints the name, then the phone and card number when present.
                If clsKeyCode.GetKeyCode() = "K3yHt6" Then
                ElseIf rsFull.Rows(0).Item("cstid") > 1 _
                AndAlso rsFull.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstName") <> "" Then

                    boolIsRemarkAtBottom = True
                    sz1 = ""
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    sz1 = rsFull.Rows(0).Item("cstName")
                    sz = e.Graphics.MeasureString(sz1, ftC2)

                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    If rsFull.Rows(0).Item("cstTel") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstTel") <> "" Then
                        sz1 = rsFull.Rows(0).Item("cstTel")
                        sz = e.Graphics.MeasureString(sz1, ftC2)

                        If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                        j += sz.Height + 1

                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If

                    If rsFull.Rows(0).Item("cstCardNum") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstCardNum") <> "" Then
                        sz1 = rsFull.Rows(0).Item("cstCardNum")
                        sz = e.Graphics.MeasureString(sz1, ftC2)

                        If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                        j += sz.Height + 1

                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If
                End If

                'Print Cust Remark
                If clsKeyCode.GetKeyCode() = "BkJ8" Then
                    If (nModuleType And 4096) <> 0 Then
                        boolIsRemarkAtBottom = True

                        If rsFull.Rows(0).Item("trnhdrRemarks") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrRemarks") <> "" Then
                            sz1 = rsFull.Rows(0).Item("trnhdrRemarks")

                            sz = e.Graphics.MeasureString(sz1, ftC2)
                            If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                            j += sz.Height + 1

                            If DoPage(j, _bDraw, e) Then Exit Try
                        End If
                    End If
                Else
                    If (nModuleType And 4096) <> 0 Then
                        If rsFull.Rows(0).Item("cstid") > 1 _
                        AndAlso rsFull.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstName") <> "" Then

                            boolIsRemarkAtBottom = True
                            boolPrintPaySplitDetail = True
                            ' Earned points are hidden when the point price is 0. They are also
                            ' hidden when earning with redemption is off and a payment named
                            ' 'Redeem' exists.
                            If mdUtil.mdVal(rsFull.Rows(0).Item("trnhdrPointPrice")) = 0 Then
                                boolPrintPaySplitDetail = False
                            Else
                                If Not bEarnPointWithRedeem AndAlso dtCom.Select("pymTypeName='Redeem'").Length > 0 Then
                                    boolPrintPaySplitDetail = False
                                End If
                            End If
                            If boolPrintPaySplitDetail Then
                                ' CInt rounds to the nearest even integer at .5, so a point price
                                ' of 12.5 prints as 12.
                                sz1 = mdConst.gszCustPointEarnWording & " : " & CStr(CInt(rsFull.Rows(0).Item("trnhdrPointPrice")))
                                sz = e.Graphics.MeasureString(sz1, ftC2)
                                If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                                j += sz.Height + 1

                                If DoPage(j, _bDraw, e) Then Exit Try
                            End If
                            For i = 0 To dtCom.Rows.Count - 1
                                If dtCom.Rows(i)("pymTypeName") = "Redeem" Then
                                    ' Redeemed points come from the payment's trnpymNo. A sales
                                    ' void shows them negated, so "200" prints as -200.
                                    Dim nRedeemPoint As Integer = CInt(mdUtil.mdVal(dtCom.Rows(i)("trnpymNo")))
                                    If rsFull.Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSalesVoid Then
                                        nRedeemPoint = -1 * nRedeemPoint
                                    End If
                                    sz1 = mdConst.gszCustPointRedeemWording & " : " & CStr(nRedeemPoint)
                                    sz = e.Graphics.MeasureString(sz1, ftC2)
                                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                                    j += sz.Height + 1

                                    If DoPage(j, _bDraw, e) Then Exit Try
                                End If
                            Next

                            If rsFull.Rows(0).Item("trnhdrRemarks") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrRemarks") <> "" Then
                                sz1 = rsFull.Rows(0).Item("trnhdrRemarks")
                                sz = e.Graphics.MeasureString(sz1, ftC4)

                                If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                                j += sz.Height + 1

                                If DoPage(j, _bDraw, e) Then Exit Try
                            End If
                        End If
                    Else
                        If rsFull.Rows(0).Item("trnhdrRemarks") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrRemarks") <> "" Then
                            sz1 = rsFull.Rows(0).Item("trnhdrRemarks")

                            sz = e.Graphics.MeasureString(sz1, ftC2)
                            If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                            j += sz.Height + 1

                            If DoPage(j, _bDraw, e) Then Exit Try
                        End If
                    End If
                End If

                'Print Eorder Ref No/Memo/Delivery Address
                boolIsRemarkAtBottom = False
                If rsFull.Rows(0).Item("trnhdrEodrRefNo") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrEodrRefNo") <> "" Then
                    boolIsRemarkAtBottom = True

                    sz1 = "eOrder # : " & rsFull.Rows(0).Item("trnhdrEodrRefNo")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                If rsFull.Rows(0).Item("trnhdrDvMemo") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrDvMemo") <> "" Then
                    boolIsRemarkAtBottom = True

                    sz1 = "Memo : "

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    sz1 = rsFull.Rows(0).Item("trnhdrDvMemo")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                If rsFull.Rows(0).Item("trnhdrDvAddr") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("trnhdrDvAddr") <> "" Then
                    boolIsRemarkAtBottom = True

                    sz1 = "Delivery Address : "

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    sz1 = rsFull.Rows(0).Item("trnhdrDvAddr")

                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                If boolIsRemarkAtBottom Then
                    Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)
                End If

                ' end of print cust remark
                If DoPage(j, _bDraw, e) Then Exit Try

                'print summary GST code 
                If hasGST = True Then
                    k = 0
                    sz1 = szTaxName + "(" + mdConst.gszCurrencySymbol + ")"
                    sz = e.Graphics.MeasureString(sz1, ftC2)
                    k = CInt(sz.Width + 30)

                    l = 0
                    If hasGST = True Then
                        sz1 = szTaxName + " Summary :"
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        If Me.DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                        j = j + sz.Height
                        If DoPage(j, _bDraw, e) Then Exit Try

                        sz1 = szTaxName + "(" + mdConst.gszCurrencySymbol + ")"
                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - 3, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try
                        l = e.MarginBounds.Right - sz.Width - 3

                        sz1 = "Amount(" + mdConst.gszCurrencySymbol + ")"

                        sz = e.Graphics.MeasureString(sz1, ftC2)
                        If Me.DrawOut(sz1, ftC2, l - sz.Width - 3, j, e.MarginBounds.Right, e.Graphics, e, "fontS nobreak", True) Then Exit Try

                        j = j + sz.Height
                        If DoPage(j, _bDraw, e) Then Exit Try

                        For i = 0 To hashGstSummary.Count - 1
                            ' Entries come out in the Hashtable's own enumeration order, which
                            ' does not depend on the order in which the signs were assigned.
                            drGstSum = CType(hashGstSummary.Values.Cast(Of Object).ElementAtOrDefault(i), clsPrintPOS.clsGSTCode)

                            sz1 = drGstSum.szSign + " - " + drGstSum.decPercent.ToString("##0.####") + "%"

                            sz = e.Graphics.MeasureString(sz1, ftC2)
                            If Me.DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                            ' Tax-inclusive bills show the net amount. For example, line total
                            ' 10.60 with tax 0.60 shows 10.00. Other bills show decLineAmt as
                            ' stored.
                            If bIsBillDiscGSTInclusive Then
                                sz1 = (drGstSum.decLineAmt - drGstSum.decGSTAmt).ToString("#,##0.00;-#,##0.00")
                                sz = e.Graphics.MeasureString(sz1, ftC2)
                                If Me.DrawOut(sz1, ftC2, l - sz.Width - 3, j, e.MarginBounds.Right, e.Graphics, e, "fontS nobreak", True) Then Exit Try
                            Else
                                sz1 = drGstSum.decLineAmt.ToString("#,##0.00;-#,##0.00")
                                sz = e.Graphics.MeasureString(sz1, ftC2)
                                If Me.DrawOut(sz1, ftC2, l - sz.Width - 3, j, e.MarginBounds.Right, e.Graphics, e, "fontS nobreak", True) Then Exit Try
                            End If

                            sz1 = drGstSum.decGSTAmt.ToString("#,##0.00;-#,##0.00")
                            sz = e.Graphics.MeasureString(sz1, ftC2)
                            If Me.DrawOut(sz1, ftC2, e.MarginBounds.Right - sz.Width - 3, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                            j = j + sz.Height
                            If DoPage(j, _bDraw, e) Then Exit Try
                        Next
                    End If

                    ' One more line-height of space separates the summary from the footnote.
                    j = j + sz.Height

                    If DoPage(j, _bDraw, e) Then Exit Try
                End If

                sz1 = szTransFootNote
                sz = e.Graphics.MeasureString(sz1, ftC2)

                ' The footnote from the settings batch is centred 1 unit inside each margin. j is
                ' not advanced after it.
                Me.DrawCentre(sz1, ftC2, e.MarginBounds.Left + 1, j, e.MarginBounds.Right() - 1, e.Graphics, e, "fontS nobreak")
                If DoPage(j, _bDraw, e) Then Exit Try
            Else
                ' The customer block on a bill is the same as on a receipt, but framed by rules
                ' above and below, and followed by the "This is not a receipt." notice.
                If rsFull.Rows(0).Item("cstid") > 1 _
                AndAlso rsFull.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstName") <> "" Then
                    Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)

                    sz1 = ""

                    sz = e.Graphics.MeasureString(sz1, ftC2)

                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    sz1 = rsFull.Rows(0).Item("cstName")

                    sz = e.Graphics.MeasureString(sz1, ftC2)

                    If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                    j += sz.Height + 1

                    If DoPage(j, _bDraw, e) Then Exit Try

                    If rsFull.Rows(0).Item("cstTel") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstTel") <> "" Then
                        sz1 = rsFull.Rows(0).Item("cstTel")
                        sz = e.Graphics.MeasureString(sz1, ftC2)

                        If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                        j += sz.Height + 1

                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If

                    If rsFull.Rows(0).Item("cstCardNum") IsNot DBNull.Value AndAlso rsFull.Rows(0).Item("cstCardNum") <> "" Then
                        sz1 = rsFull.Rows(0).Item("cstCardNum")
                        sz = e.Graphics.MeasureString(sz1, ftC2)

                        If DrawOut(sz1, ftC2, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontS nobreak", True) Then Exit Try

                        j += sz.Height + 1

                        If DoPage(j, _bDraw, e) Then Exit Try
                    End If
                    Me.DrawLine(ftC2, e.MarginBounds.Left(), j, e.MarginBounds.Right(), e.Graphics, False)
                End If

                sz1 = "This is not a receipt."

                sz = e.Graphics.MeasureString(sz1, ftC2)
                If Me.DrawCentre(sz1, ftC2, e.MarginBounds.Left + 1, j, e.MarginBounds.Right() - 1, e.Graphics, e, "fontS nobreak") Then Exit Try
            End If

            ' A non-empty RptOther Str11 adds one more centred line after the footnote or notice.
            If _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str11") IsNot DBNull.Value AndAlso _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str11") <> "" Then
                j += sz.Height + 5

                sz1 = _dsPnt.Tables("RptOther").AsEnumerable.ElementAtOrDefault(0)("Str11")
                sz = e.Graphics.MeasureString(sz1, ftC2)
                If Me.DrawCentre(sz1, ftC2, e.MarginBounds.Left + 1, j, e.MarginBounds.Right() - 1, e.Graphics, e, "fontS nobreak") Then Exit Try
            End If

            If DoPage(j, _bDraw, e) Then Exit Try

            'Print footer image
            If bRcp Then
                ' The footer image is centred like the logo and moves j by its height plus 10. Its
                ' stream is disposed after the image.
                If Not (IsDBNull(_dtCompInfo.Rows(0).Item("cmpFooterImg"))) Then
                    j += sz.Height + 5
                    Dim FooterImagemS As New MemoryStream
                    FooterImagemS.Write(CType(_dtCompInfo.Rows(0).Item("cmpFooterImg"), Byte()), 0, CType(_dtCompInfo.Rows(0).Item("cmpFooterImg"), Byte()).Length)
                    Dim footerimg As Image = Image.FromStream(FooterImagemS)
                    If Me._bDraw Then
                        e.Graphics.DrawImage(footerimg, New Point((e.MarginBounds.Left + e.MarginBounds.Right - footerimg.Width) / 2, j))
                    End If

                    j = j + footerimg.Height + 10
                    footerimg.Dispose()
                    FooterImagemS.Dispose()
                    If DoPage(j, _bDraw, e) Then Exit Try
                End If
            End If

            'Print footer
            If DoPage(j, _bDraw, e) Then Exit Try
            If bRcp Then
                ' Receipts end with a fixed centred credit line.
                j += sz.Height + 5

                sz1 = "Power by vendor.example"
                sz = e.Graphics.MeasureString(sz1, ftC2)
                Me.DrawCentre(sz1, ftC2, e.MarginBounds.Left + 1, j, e.MarginBounds.Right() - 1, e.Graphics, e, "fontS nobreak")
                If DoPage(j, _bDraw, e) Then Exit Try
            End If
            ' A two-line string, a space then a dot, is drawn last at the current cursor. j is not
            ' advanced for it.
            sz1 = " " + vbCrLf + "."
            sz = e.Graphics.MeasureString(sz1, ftC4)
            If Me.DrawOut(sz1, ftC4, e.MarginBounds.Left, j, e.MarginBounds.Right(), e.Graphics, e, "fontM", True) Then Exit Try

            ' Page width and height are kept in class fields, together with the layout's end.
            _nPrintPageWidth = e.PageBounds.Width
            _nPrintPageHeight = e.PageBounds.Height

            _nPrevTop = 0
            ' The stored height is the cursor plus 30. For example, j = 1450 gives 1480.
            _nPrintHeight = j + 30

        Catch ex As Exception
            ' Any exception shows its message, is logged, and ends the method. The Finally block
            ' still disposes the fonts.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            clsCommon.LogException("PrintDoc_Rcp", ex)
            Exit Sub
        Finally
            ' ftC7 is ftC2 or ftC5 in some layouts: it is disposed here only when it is a font of its own.
            DisposePrintFonts(ftC1, ftC2, ftC3, ftC4, ftC5, ftC6, If(ftC7 Is ftC2 OrElse ftC7 Is ftC5, Nothing, ftC7))
        End Try
    End Sub

    ''' <summary>
    ''' Disposes each font passed in and skips Nothing entries. That covers fonts never created on
    ''' an early exit, and ftC7 when it is shared with ftC2 or ftC5.
    ''' </summary>
    Private Shared Sub DisposePrintFonts(ByVal ParamArray arFonts() As Font)
        For Each ft As Font In arFonts
            If ft IsNot Nothing Then ft.Dispose()
        Next
    End Sub

#End Region

End Class
