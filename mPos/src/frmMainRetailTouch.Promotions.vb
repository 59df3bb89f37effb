' Drives the customer-facing display and the promotion pricing of the order lines held in
' _dtOdrDtl. SetCustDisp writes a message to one of two on-screen labels and, when a VFD is
' attached, to the matching 20-character VFD line. DoMemberPromotion sends every order line
' through DoPromotion, which passes the form's _dtPmt table and the first header row's customer id
' to clsMain.DoPromotion, then refreshes the list. DoBuyFreePmt rebuilds buy-X-get-Y promotions
' from scratch. It deletes lines flagged 2, restores saved prices and clears all promotion
' markers. Then, for each distinct schedule that passes its date, time and weekday checks, it tags
' matching lines and marks them as bought, free or discounted in numbered groups.
Imports Newtonsoft
Imports Newtonsoft.Json
Imports mPos.clsReportingHelper

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    Private Sub SetCustDisp(nline12 As Integer, szMsg As String, TextAlign As System.Drawing.ContentAlignment)
        If nline12 = 1 Then
            If _lbCstDispLine1 IsNot Nothing Then
                _lbCstDispLine1.Text = szMsg
                _lbCstDispLine1.TextAlign = TextAlign
            End If
        ElseIf nline12 = 2 Then
            If _lbCstDispLine2 IsNot Nothing Then
                _lbCstDispLine2.Text = szMsg
                _lbCstDispLine2.TextAlign = TextAlign
            End If
        End If
        ' The VFD line holds 20 characters, so longer text is cut to its first 20. With TopRight
        ' alignment the text is also left-padded to right-align it, so "Total" becomes 15 spaces
        ' followed by "Total". Other alignments are truncated only and left unpadded.
        If mdMain._gcVFD IsNot Nothing Then
            Dim intMaxChars As Integer = 20
            Dim szOutput As String
            If TextAlign = Drawing.ContentAlignment.TopRight Then
                szOutput = If(szMsg.Length > intMaxChars, szMsg.Substring(0, intMaxChars), szMsg).PadLeft(intMaxChars, " "c)
            Else
                If szMsg.Length > intMaxChars Then
                    szMsg = szMsg.Substring(0, intMaxChars)
                End If
                szOutput = szMsg
            End If
            If nline12 = 1 Then
                mdMain._gcVFD.MsgLine1 = szOutput
            ElseIf nline12 = 2 Then
                mdMain._gcVFD.MsgLine2 = szOutput
            End If
        End If
    End Sub

    ''' <summary>
    ''' _bIsMember decides the last flag: for a member the promotion is applied, otherwise the price
    ''' is reversed so member pricing is taken back off. LVRefresh runs once after all lines so the
    ''' list shows the new prices.
    ''' </summary>
    Private Sub DoMemberPromotion()
        Dim _mainRow As DataRow
        For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
            _mainRow = _dtOdrDtl.Rows(i)
            If _bIsMember Then
                DoPromotion(_mainRow.Item("stoitmid"), 0, Nothing, _mainRow, _bIsMember, False)
            Else
                'remove member promo
                DoPromotion(_mainRow.Item("stoitmid"), 0, Nothing, _mainRow, _bIsMember, True)
            End If

        Next
        LVRefresh()
    End Sub

    ''' <summary>
    ''' mnitmid, drRef and the empty string are passed through unchanged. The customer id is read
    ''' from _dtOdrHdr.Rows(0), so the header table needs at least one row.
    ''' </summary>
    Private Sub DoPromotion(stoitmid As Integer, mnitmid As Integer, drRef As DataRow, drDtl As DataRow, bIsMmrPmt As Boolean, bReversePrice As Boolean)
        clsMain.DoPromotion(Me, _dtPmt, stoitmid, mnitmid, "", drRef, drDtl, bIsMmrPmt, bReversePrice, _dtOdrHdr.Rows(0).Item("cstid"))
    End Sub

    ''' <summary>
    ''' Exits early when the advance promotion module bit is off, when order items are combined, or
    ''' when the grid has no rows.
    ''' </summary>
    Public Sub DoBuyFreePmt()
        If (mdConst.gModuleType And mdConst.enumModuleType.AdvancePromotion) = 0 Then Exit Sub
        If mdConst.gbCombineOrderItem = True Then Exit Sub
        If dgOrder.Rows.Count = 0 Then Exit Sub

        Dim IsValid As Boolean
        Dim drPmt() As DataRow
        Dim dtPmt As DataTable

        ' Sorting a copy leaves _dtPmt in its own order. Higher buy type and higher buy value come
        ' first, with ties broken by schedule id. lstActiveAMid then keeps the distinct non-zero
        ' schedule ids in that order. Earlier schedules claim lines first, because the tagging
        ' loop skips lines that already carry a pmtschdrefid.
        Dim dvPmt As DataView = New DataView(_dtPmt.Copy)
        dvPmt.Sort = "pmtschdrefBuyType desc, pmtschdrefBuyVal desc, pmtschdrefid ASC" 'eg buy 10 true, buy 30 true
        dtPmt = dvPmt.ToTable

        Dim PrevAMid As Integer = 0
        Dim lstActiveAMid As New List(Of Integer)
        For i As Integer = 0 To dtPmt.Rows.Count - 1
            If dtPmt(i)("pmtschdrefid") = 0 Then Continue For
            If PrevAMid = dtPmt(i)("pmtschdrefid") Then Continue For
            If lstActiveAMid.Contains(dtPmt(i)("pmtschdrefid")) Then Continue For 'avoid duplicate
            lstActiveAMid.Add(dtPmt(i)("pmtschdrefid"))
        Next
        If lstActiveAMid.Count = 0 Then Exit Sub
        '---------------------------------------------


        'remove existing buyfree
        For i As Integer = _dtOdrDtl.Rows.Count - 1 To 0 Step -1
            ' The loop walks backwards so that rows removed by Delete do not shift the indexes
            ' still to be visited.
            If _dtOdrDtl.Rows(i).Item("odrdtlPmtCheck") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i).Item("odrdtlPmtCheck") = 2 Then
                _dtOdrDtl.Rows(i).Delete()
            End If
        Next
        ' AcceptChanges takes the deleted rows out of the Rows collection; otherwise the later
        ' loops would read deleted rows and fail on Item access.
        _dtOdrDtl.AcceptChanges()

        'Reset buy-free
        For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
            ' A price saved in odrdtlOrgPrice by an earlier pass is restored before that field is
            ' cleared, so each run starts from undiscounted lines. Group 0 means the line belongs
            ' to no promotion group.
            If _dtOdrDtl.Rows(i).Item("odrdtlOrgPrice") IsNot DBNull.Value Then
                _dtOdrDtl.Rows(i).Item("odrdtlPrice") = _dtOdrDtl.Rows(i).Item("odrdtlOrgPrice")
            End If
            _dtOdrDtl.Rows(i).Item("odrdtlPropMinusAmt") = 0
            _dtOdrDtl.Rows(i).Item("odrdtlPropMinusPercent") = 0
            _dtOdrDtl.Rows(i).Item("odrdtlOrgPrice") = DBNull.Value
            _dtOdrDtl.Rows(i).Item("odrdtlReadOnly") = DBNull.Value
            _dtOdrDtl.Rows(i).Item("pmtschdrefid") = DBNull.Value
            _dtOdrDtl.Rows(i).Item("odrdtlPmtCheck") = 0
            _dtOdrDtl.Rows(i).Item("odrdtlCmbGp") = 0 'used to group the promo items
        Next


        'restart the check
        For k As Integer = 0 To lstActiveAMid.Count - 1
            ' Picks the detail rows of this schedule that match the current member status and have
            ' an active header, ordered by detail id. drPmt(0) supplies the header-level buy and
            ' free values, types, dates and weekday mask. A schedule with a zero buy or free value
            ' is skipped.
            drPmt = dtPmt.Select("pmtschdrefid=" & lstActiveAMid(k) & " AND pmtschdhdrIsMbrPmt=" + If(_bIsMember, "1", "0") & " AND pmtschdhdrActive=1", "pmtschddtlid")
            If drPmt.Length = 0 Then Continue For
            If mdUtil.mdVal(drPmt(0)("pmtschdrefBuyVal")) = 0 Then Continue For
            If mdUtil.mdVal(drPmt(0)("pmtschdrefFreeVal")) = 0 Then Continue For
            'Check time
            Dim AMTimeFrom As Date = drPmt(0)("pmtschdhdrTimeFrom")
            Dim AMTimeTo As Date = drPmt(0)("pmtschdhdrTimeTo")
            Dim AMDateFrom As Date = drPmt(0)("pmtschdhdrDateFrom")
            Dim AMDateTo As Date = drPmt(0)("pmtschdhdrDateTo")
            IsValid = False

            'check on date
            If AMDateFrom < Now And AMDateTo.AddDays(1) > Now Then
                'correct date
            Else
                Continue For
            End If

            ' Equal start and end hour and minute means no time window. Otherwise the window is
            ' placed on today's date and must strictly contain now, so a window whose start is
            ' later than its end never matches.
            If AMTimeFrom.Hour = AMTimeTo.Hour And AMTimeFrom.Minute = AMTimeTo.Minute Then
                'no time limitation
            Else
                Dim dtFrom As New DateTime(Now.Year, Now.Month, Now.Day, AMTimeFrom.Hour, AMTimeFrom.Minute, 0)
                Dim dtTo As New DateTime(Now.Year, Now.Month, Now.Day, AMTimeTo.Hour, AMTimeTo.Minute, 0)
                If dtFrom < Now And dtTo > Now Then
                    'correct time
                Else
                    Continue For
                End If
            End If

            'check dow
            Dim DOW As Integer
            Dim TodayDOW As Integer
            DOW = drPmt(0)("pmtschdhdrDOW")
            ' DayOfWeek is remapped to 1 for Monday through 7 for Sunday to line up with the
            ' bitmask below.
            TodayDOW = Now.DayOfWeek
            If TodayDOW = 0 Then
                TodayDOW = 7 ' bcos in .net, sunday is 0, and saturday is 6, 
                'user expects in sunday to be 7, and saturday to be 6,
            End If
            ' pmtschdhdrDOW is a bitmask with Monday as 1 up to Sunday as 64. For example, 65
            ' enables Monday and Sunday only.
            If (DOW And 1) <> 0 And TodayDOW = 1 Then IsValid = True 'monday
            If (DOW And 2) <> 0 And TodayDOW = 2 Then IsValid = True 'tuesday
            If (DOW And 4) <> 0 And TodayDOW = 3 Then IsValid = True 'wenesday
            If (DOW And 8) <> 0 And TodayDOW = 4 Then IsValid = True 'thursday
            If (DOW And 16) <> 0 And TodayDOW = 5 Then IsValid = True 'friday
            If (DOW And 32) <> 0 And TodayDOW = 6 Then IsValid = True 'saturday
            If (DOW And 64) <> 0 And TodayDOW = 7 Then IsValid = True 'sunday
            If IsValid = False Then Continue For
            '---------------------------------------------

            'Add PMTSCHDREFID
            For m As Integer = 0 To drPmt.Length - 1
                For r As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    If _dtOdrDtl.Rows(r).Item("pmtschdrefid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r).Item("pmtschdrefid") > 0 Then
                        Continue For
                    End If
                    If _dtOdrDtl.Rows(r)("odrdtlQty") <= 0 Then
                        Continue For 'skip void item
                    End If

                    IsValid = False
                    If drPmt(m).Item("mnitmid") IsNot DBNull.Value AndAlso drPmt(m).Item("mnitmid") > 0 AndAlso
                        _dtOdrDtl.Rows(r)("mnitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("mnitmid") > 0 AndAlso
                        drPmt(m).Item("mnitmid") = _dtOdrDtl.Rows(r)("mnitmid") Then
                        IsValid = True
                    ElseIf drPmt(m).Item("mncatid") IsNot DBNull.Value AndAlso drPmt(m).Item("mncatid") > 0 AndAlso
                        _dtOdrDtl.Rows(r)("mncatid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("mncatid") > 0 AndAlso
                        drPmt(m).Item("mncatid") = _dtOdrDtl.Rows(r)("mncatid") Then
                        IsValid = True
                    ElseIf drPmt(m).Item("stoitmid") IsNot DBNull.Value AndAlso drPmt(m).Item("stoitmid") > 0 AndAlso
                            _dtOdrDtl.Rows(r)("stoitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("stoitmid") > 0 AndAlso
                            drPmt(m).Item("stoitmid") = _dtOdrDtl.Rows(r)("stoitmid") Then
                        IsValid = True
                    ElseIf drPmt(m).Item("stoitmCatid") IsNot DBNull.Value AndAlso drPmt(m).Item("stoitmCatid") > 0 AndAlso
                            _dtOdrDtl.Rows(r)("catitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("catitmid") > 0 AndAlso
                            drPmt(m).Item("stoitmCatid") = _dtOdrDtl.Rows(r)("catitmid") Then
                        IsValid = True
                    ElseIf drPmt(m).Item("itmtypeid") IsNot DBNull.Value AndAlso drPmt(m).Item("itmtypeid") > 0 AndAlso
                            _dtOdrDtl.Rows(r)("itmtypeid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("itmtypeid") > 0 AndAlso
                            drPmt(m).Item("itmtypeid") = _dtOdrDtl.Rows(r)("itmtypeid") Then
                        IsValid = True
                    ElseIf drPmt(m).Item("itmgrpid") IsNot DBNull.Value AndAlso drPmt(m).Item("itmgrpid") > 0 AndAlso
                            _dtOdrDtl.Rows(r)("itmgrpid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(r)("itmgrpid") > 0 AndAlso
                            drPmt(m).Item("itmgrpid") = _dtOdrDtl.Rows(r)("itmgrpid") Then
                        IsValid = True
                    End If
                    If IsValid = True Then
                        _dtOdrDtl.Rows(r).Item("pmtschdrefid") = drPmt(m).Item("pmtschdrefid")
                    End If
                Next
            Next
            '---------------------------------------------

            Dim c As Integer
            Dim buyQty As Decimal = 0
            Dim isMeet As Boolean
            ' Starts one above the highest group already assigned in this pass, so groups from
            ' different schedules do not collide.
            Dim purchaseGp As Integer = mdUtil.mdVal(_dtOdrDtl.Compute("MAX(odrdtlCmbGp)", "")) + 1
            Dim buyVal As Decimal = drPmt(0)("pmtschdrefBuyVal")
            Dim freeVal As Decimal = drPmt(0)("pmtschdrefFreeVal")
            Dim buyType As Integer = drPmt(0)("pmtschdrefBuyType")
            Dim freeType As Integer = drPmt(0)("pmtschdrefFreeType")

            ' Except for free types 5 and 8, buyVal is lowered by one, so the line that receives
            ' the discount is counted outside the bought lines. For example, buy 3 with a percent
            ' discount marks 2 lines as bought and discounts one more.
            Select Case freeType
                Case 5, 8 'fix value X free X, disc price from X
                    'buyVal same as value
                Case Else
                    buyVal = buyVal - 1 '1 item will be free, 1 will be original price
            End Select



            ' Buy type 5 compares the total quantity of tagged lines with buyVal. Free type 8
            ' needs at least buyVal, while the others need more than buyVal. For example, buy 10
            ' free 2 with free type 5 needs 11 units.
            If buyType = 5 Then 'fix value X free Y, example buy 10 free 2, require exactly 10, same price to be grouped. ignore pmt

                isMeet = False
                buyQty = mdUtil.mdVal(_dtOdrDtl.Compute("SUM(odrdtlQty)", "pmtschdrefid=" & lstActiveAMid(k)))
                If freeType = 8 Then 'special. disc price from X free Y, require equal/more
                    If buyQty >= buyVal Then
                        isMeet = True
                    End If
                Else 'normal, require more than
                    If buyQty > buyVal Then
                        isMeet = True
                    End If
                End If

                If isMeet Then
                    Dim _repeat As Boolean = True
                    Dim rows() As DataRow

                    ' Each pass re-selects the still-unchecked tagged lines from most to least
                    ' expensive and stops once too few lines remain. Line count is compared here,
                    ' not quantity. Marked lines get odrdtlPmtCheck 1 and drop out of the next
                    ' select.
                    While _repeat
                        _repeat = True

                        rows = _dtOdrDtl.Select("pmtschdrefid=" & lstActiveAMid(k) & " AND odrdtlPmtCheck=0", "odrdtlPrice desc")
                        If freeType = 8 Then 'special. disc price from X free Y, require equal/more
                            If rows.Length >= buyVal Then
                            Else
                                _repeat = False
                            End If
                        Else
                            If rows.Length > buyVal Then
                            Else
                                _repeat = False
                            End If
                        End If

                        If _repeat Then
                            Dim originalPrice As Decimal = 0
                            ' The buyVal most expensive unchecked lines are marked as bought in
                            ' this group, and their prices are summed for free type 8.
                            For i As Decimal = 0 To buyVal - 1
                                rows(i)("odrdtlPmtCheck") = 1
                                rows(i)("odrdtlCmbGp") = purchaseGp
                                originalPrice += rows(i)("odrdtlPrice")
                            Next
                            If freeType = 5 Then 'fixed priced

                                ' With one free item, the cheapest unchecked line is zeroed, its
                                ' price saved in odrdtlOrgPrice and the line made read-only.
                                If freeVal = 1 Then 'this is one item free one item at the lowest price
                                    rows(rows.Length - 1)("odrdtlPmtCheck") = 1
                                    rows(rows.Length - 1)("odrdtlCmbGp") = purchaseGp
                                    rows(rows.Length - 1)("odrdtlReadOnly") = True
                                    rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                                    rows(rows.Length - 1)("odrdtlPrice") = 0
                                Else
                                    ' Frees the cheapest lines, limited to those left beyond the
                                    ' bought ones. For example, with 7 rows, buyVal 5 and freeVal
                                    ' 3, freeCount is 2, c becomes 2 and the last two rows are
                                    ' zeroed.
                                    Dim freeCount As Integer = rows.Length - buyVal
                                    If freeVal - freeCount >= 0 Then
                                        c = freeCount
                                    ElseIf freeVal - freeCount < 0 Then
                                        c = freeVal
                                    End If
                                    For i As Integer = 1 To c
                                        rows(rows.Length - i)("odrdtlPmtCheck") = 1
                                        rows(rows.Length - i)("odrdtlCmbGp") = purchaseGp
                                        rows(rows.Length - i)("odrdtlReadOnly") = True
                                        rows(rows.Length - i)("odrdtlOrgPrice") = rows(rows.Length - i)("odrdtlPrice")
                                        rows(rows.Length - i)("odrdtlPrice") = 0
                                    Next
                                End If
                            ElseIf freeType = 7 Then 'percent
                                ' buyVal is 0 only when the schedule said buy 1. Then no line is
                                ' marked as bought and each pass discounts the most expensive
                                ' unchecked line by itself. The percent is stored negated and the
                                ' price is left as is.
                                If buyVal = 0 Then
                                    rows(0)("odrdtlPmtCheck") = 1
                                    rows(0)("odrdtlCmbGp") = purchaseGp
                                    rows(0)("odrdtlReadOnly") = False
                                    rows(0)("odrdtlOrgPrice") = rows(0)("odrdtlPrice")
                                    rows(0)("odrdtlPropMinusPercent") = -freeVal
                                Else
                                    rows(rows.Length - 1)("odrdtlPmtCheck") = 1
                                    rows(rows.Length - 1)("odrdtlCmbGp") = purchaseGp
                                    rows(rows.Length - 1)("odrdtlReadOnly") = False
                                    rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                                    rows(rows.Length - 1)("odrdtlPropMinusPercent") = -freeVal
                                End If
                            ElseIf freeType = 6 Then 'amount
                                ' This mirrors the percent branch, but stores a negated fixed
                                ' amount in odrdtlPropMinusAmt.
                                If buyVal = 0 Then
                                    rows(0)("odrdtlPmtCheck") = 1
                                    rows(0)("odrdtlCmbGp") = purchaseGp
                                    rows(0)("odrdtlReadOnly") = False
                                    rows(0)("odrdtlOrgPrice") = rows(0)("odrdtlPrice")
                                    rows(0)("odrdtlPropMinusAmt") = -freeVal
                                Else
                                    rows(rows.Length - 1)("odrdtlPmtCheck") = 1
                                    rows(rows.Length - 1)("odrdtlCmbGp") = purchaseGp
                                    rows(rows.Length - 1)("odrdtlReadOnly") = False
                                    rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                                    rows(rows.Length - 1)("odrdtlPropMinusAmt") = -freeVal
                                End If
                            ElseIf freeType = 8 Then 'disc price from X

                                ' The group's new total is the summed price of the bought lines
                                ' minus freeVal; for example, lines of 40, 30 and 20 with freeVal
                                ' 15 give 75. That total is handed to InsertItemDiscount with the
                                ' group number.
                                Dim tmpNewPrice As Decimal = originalPrice - freeVal
                                InsertItemDiscount(mdConst.enumDiscountType.Discount, True, tmpNewPrice, True, purchaseGp)

                            End If
                            ' Each successful pass opens a new group, so repeated sets of the same
                            ' schedule stay separate.
                            purchaseGp += 1
                        End If
                    End While
                End If
            ElseIf buyType = 4 Then 'Price 
                ' buyQty holds the summed price of the unchecked tagged lines here, not a
                ' quantity, and it must exceed buyVal. This branch runs at most once per schedule.
                buyQty = mdUtil.mdVal(_dtOdrDtl.Compute("SUM(odrdtlPrice)", "pmtschdrefid=" & lstActiveAMid(k) & " AND odrdtlPmtCheck=0"))
                If buyQty > buyVal Then
                    'without qty and with qty promo different
                    'consider :on curply 50 can choose 3 products(50 each), others are 40 buy the curply can choose 2 only.
                    Dim firstIndex As Integer = 0, origPrice As Decimal = 0
                    Dim rows() As DataRow
                    rows = _dtOdrDtl.Select("pmtschdrefid=" & lstActiveAMid(k) & " AND odrdtlPmtCheck=0", "odrdtlPrice desc")
                    ' Prices are added from the most expensive line down until buyVal is reached,
                    ' and firstIndex records the first line after that point. For example, with
                    ' prices 50, 50, 40, 30 and buyVal 100, firstIndex is 2. If the threshold is
                    ' reached only on the last line, firstIndex stays 0 and nothing is applied.
                    For ix As Integer = 0 To rows.Length - 1 'get the first index that pass the price
                        If origPrice < buyVal Then
                            origPrice += rows(ix)("odrdtlPrice")
                        ElseIf firstIndex = 0 Then
                            firstIndex = ix
                        End If
                    Next

                    If firstIndex > 0 AndAlso firstIndex < rows.Length Then
                        ' Unlike buy type 5, every selected line, including those past the
                        ' threshold, joins one group.
                        For ix As Integer = 0 To rows.Length - 1
                            rows(ix)("odrdtlPmtCheck") = 1
                            rows(ix)("odrdtlCmbGp") = purchaseGp
                        Next

                        If freeType = 5 Then 'fixed priced

                            If freeVal = 1 Then 'this is one item free one item at the lowest price
                                rows(rows.Length - 1)("odrdtlReadOnly") = True
                                rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                                rows(rows.Length - 1)("odrdtlPrice") = 0
                            Else
                                ' Counting from the cheapest end, up to freeVal lines past
                                ' firstIndex are zeroed. In the 50, 50, 40, 30 example with
                                ' freeVal 2, both the 40 and the 30 become free.
                                Dim freeCount As Integer = rows.Length - firstIndex
                                If freeVal - freeCount >= 0 Then
                                    c = freeCount
                                ElseIf freeVal - freeCount < 0 Then
                                    c = freeVal
                                End If
                                For i As Integer = 1 To c
                                    rows(rows.Length - i)("odrdtlReadOnly") = True
                                    rows(rows.Length - i)("odrdtlOrgPrice") = rows(rows.Length - i)("odrdtlPrice")
                                    rows(rows.Length - i)("odrdtlPrice") = 0
                                Next
                            End If
                        ElseIf freeType = 7 Then 'percent 
                            ' Only the cheapest line gets the negated percent or amount, and it
                            ' stays editable.
                            rows(rows.Length - 1)("odrdtlReadOnly") = False
                            rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                            rows(rows.Length - 1)("odrdtlPropMinusPercent") = -freeVal
                        ElseIf freeType = 6 Then 'amount 
                            rows(rows.Length - 1)("odrdtlReadOnly") = False
                            rows(rows.Length - 1)("odrdtlOrgPrice") = rows(rows.Length - 1)("odrdtlPrice")
                            rows(rows.Length - 1)("odrdtlPropMinusAmt") = -freeVal
                        End If

                    End If
                End If
            End If

            ' Lines tagged for this schedule but not used by it lose their tag, so a later
            ' schedule in the list can still claim them.
            For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                If _dtOdrDtl.Rows(i).Item("odrdtlPmtCheck") = 0 Then
                    _dtOdrDtl.Rows(i).Item("pmtschdrefid") = DBNull.Value
                End If
            Next
        Next 'pmt schedule
    End Sub

End Class
