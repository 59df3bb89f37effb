' Applies scheduled promotions to the order lines in _dtOdrDtl and mirrors messages to the
' customer display. DoMemberPromotion sends every line through DoPromotion, which forwards it with
' the customer id of the first header row to clsMain.DoPromotion. DoBuyFreePmt first clears every
' promotion mark and restores saved prices. It then takes each scheme from a sorted copy of _dtPmt
' in turn and tags matching unclaimed lines with the scheme id. The lines it consumes get
' odrdtlPmtCheck=1 and a shared odrdtlCmbGp number, and the untouched lines are released for the
' next scheme, so the sort order decides which scheme wins a line.
Partial Public Class frmMainRetail
    Inherits Form

    Private Sub SetCustDisp(ByVal nline12 As Integer, ByVal szMsg As String, ByVal TextAlign As ContentAlignment)
        If nline12 = 1 Then
            If _lbCstDispLine1 IsNot Nothing Then
                _lbCstDispLine1.Text = szMsg
                _lbCstDispLine1.TextAlign = TextAlign
            End If
        ElseIf nline12 = 2 Then
            If (_lbCstDispLine2 IsNot Nothing) Then
                _lbCstDispLine2.Text = szMsg
                _lbCstDispLine2.TextAlign = TextAlign
            End If
        End If
        If (_gcVFD IsNot Nothing) Then
            ' Text sent to the VFD is limited to 20 characters; longer text keeps its first 20.
            Dim nMaxLen As Integer = 20

            Dim vfdMsg As String

            ' Only TopRight is padded, with leading spaces up to 20, so "TOTAL 12.50" (11
            ' characters) becomes 9 spaces plus the text. Every other alignment, including
            ' MiddleRight, sends the text unpadded.
            If TextAlign = ContentAlignment.TopRight Then
                vfdMsg = If(szMsg.Length > nMaxLen, szMsg.Substring(0, nMaxLen), szMsg).PadLeft(nMaxLen, " "c)
            Else
                If szMsg.Length > nMaxLen Then
                    szMsg = szMsg.Substring(0, nMaxLen)
                End If
                vfdMsg = szMsg
            End If

            ' The VFD line is replaced in full with the padded or truncated text.
            If nline12 = 1 Then
                _gcVFD.MsgLine1 = vfdMsg
            ElseIf nline12 = 2 Then
                _gcVFD.MsgLine2 = vfdMsg
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the per-line promotion for every order line with no menu item id, no reference row and
    ''' bReversePrice True. The list is redrawn once after all lines are done.
    ''' </summary>
    Private Sub DoMemberPromotion()
        For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
            Dim drDtl As DataRow = _dtOdrDtl.Rows(i)

            ' Both branches make the same call; _bIsMember itself carries the member state into
            ' DoPromotion.
            If _bIsMember Then
                DoPromotion(drDtl("stoitmid"), 0, Nothing, drDtl, _bIsMember, True)
            Else
                DoPromotion(drDtl("stoitmid"), 0, Nothing, drDtl, _bIsMember, True)
            End If
        Next

        LVRefresh()
    End Sub

    ''' <summary>
    ''' Adds the form, _dtPmt, an empty string and the customer id from the first row of _dtOdrHdr,
    ''' so the header table must hold at least one row when this runs.
    ''' </summary>
    Private Sub DoPromotion(ByVal stoitmid As Integer, ByVal mnitmid As Integer, _
                            ByVal drRef As DataRow, ByVal drDtl As DataRow, _
        ByVal bIsMmrPmt As Boolean, ByVal bReversePrice As Boolean)
        clsMain.DoPromotion(Me, _dtPmt, stoitmid, mnitmid, "", drRef, drDtl, bIsMmrPmt, bReversePrice, _dtOdrHdr.Rows(0)("cstid"))
        Exit Sub
    End Sub

    Public Sub DoBuyFreePmt()
        ' Does nothing unless the AdvancePromotion bit is set in gModuleType, combining of order
        ' items is off, and the order grid has rows.
        If (gModuleType And enumModuleType.AdvancePromotion) = 0 Then
            Exit Sub
        End If

        If gbCombineOrderItem = True Then
            Exit Sub
        End If

        If dgOrder.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim drs() As DataRow

        ' Works on a sorted copy so _dtPmt keeps its own row order. Schemes with the higher buy
        ' type value, then the higher buy value, come first, and ties go to the lowest reference
        ' id. Because claimed lines are skipped by later schemes, the earlier schemes get first
        ' pick.
        Dim dvTemp As DataView = New DataView(_dtPmt.Copy)
        dvTemp.Sort = "pmtschdrefBuyType desc, pmtschdrefBuyVal desc, pmtschdrefid ASC"
        Dim dtPmtTemp As DataTable = dvTemp.ToTable

        Dim nCurRefId As Integer = 0
        Dim arrListPmtRefId As New List(Of Integer)
        ' Collects each non-zero scheme reference id once, in sorted order, so a scheme is
        ' evaluated one time even when several rows share its id.
        For i As Integer = 0 To dtPmtTemp.Rows.Count - 1
            If dtPmtTemp(i)("pmtschdrefid") = 0 Then
                Continue For
            End If

            If nCurRefId = dtPmtTemp(i)("pmtschdrefid") Then
                Continue For
            End If

            If arrListPmtRefId.Contains(dtPmtTemp(i)("pmtschdrefid")) = True Then
                Continue For
            End If

            arrListPmtRefId.Add(dtPmtTemp(i)("pmtschdrefid"))
        Next

        ' With no schemes, the method returns before the reset below, so earlier promotion marks
        ' stay on the lines.
        If arrListPmtRefId.Count = 0 Then
            Exit Sub
        End If
        ' clear promotion indicator 
        For i As Integer = _dtOdrDtl.Rows.Count - 1 To 0 Step -1
            ' Walking backwards keeps the remaining indexes valid while rows are deleted.
            ' AcceptChanges then makes the deletions final, and it also commits every other
            ' pending change in the table.
            If _dtOdrDtl.Rows(i)("odrdtlPmtCheck") Is DBNull.Value = False AndAlso _dtOdrDtl.Rows(i)("odrdtlPmtCheck") = 2 Then
                _dtOdrDtl.Rows(i).Delete()
            End If
        Next
        _dtOdrDtl.AcceptChanges()

        ' remove existing member promotion
        For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
            ' Restores the pre-promotion price before the fields are cleared, so each run starts
            ' from the same base. Without it, a line zeroed from 12.00 by an earlier run would be
            ' priced at 0 from then on.
            If _dtOdrDtl.Rows(i)("odrdtlOrgPrice") Is DBNull.Value = False Then
                _dtOdrDtl.Rows(i)("odrdtlPrice") = _dtOdrDtl.Rows(i)("odrdtlOrgPrice")
            End If
            _dtOdrDtl.Rows(i)("odrdtlPropMinusAmt") = 0
            _dtOdrDtl.Rows(i)("odrdtlPropMinusPercent") = 0
            _dtOdrDtl.Rows(i)("odrdtlOrgPrice") = DBNull.Value
            _dtOdrDtl.Rows(i)("odrdtlReadOnly") = DBNull.Value
            _dtOdrDtl.Rows(i)("pmtschdrefid") = DBNull.Value
            _dtOdrDtl.Rows(i)("odrdtlPmtCheck") = 0
            _dtOdrDtl.Rows(i)("odrdtlCmbGp") = 0
        Next
        ' For each scheme: validate it, tag the matching lines, apply the reward, then release the
        ' lines it did not consume.
        For x As Integer = 0 To arrListPmtRefId.Count - 1
            ' Uses only active detail rows of this scheme whose member flag matches the current
            ' customer state, ordered by detail id. The first row supplies the scheme-wide
            ' buy/free values, dates, times and day mask, and an empty result skips the scheme.
            drs = dtPmtTemp.Select("pmtschdrefid=" & arrListPmtRefId.Item(x) & " AND pmtschdhdrIsMbrPmt=" & If(_bIsMember, "1", "0") & " AND pmtschdhdrActive=1", "pmtschddtlid")

            If drs.Length <> 0 Then
                ' A buy or free value that mdVal reads as zero skips the scheme.
                If mdVal(drs(0)("pmtschdrefBuyVal")) = 0 Then
                    Continue For
                End If

                If mdVal(drs(0)("pmtschdrefFreeVal")) = 0 Then
                    Continue For
                End If

                'Check time and date, dow
                Dim timeFrom As Date = drs(0)("pmtschdhdrTimeFrom")
                Dim timeTo As Date = drs(0)("pmtschdhdrTimeTo")
                Dim dateFrom As Date = drs(0)("pmtschdhdrDateFrom")
                Dim dateTo As Date = drs(0)("pmtschdhdrDateTo")

                Dim bValid As Boolean = False

                ' One day is added to the end date so the whole of dateTo counts. With dateTo at
                ' 00:00 on the 10th, any moment before 00:00 on the 11th passes; both bounds are
                ' strict.
                If dateFrom < Now And dateTo.AddDays(1) > Now Then
                    'time to = time from, means all day
                    If timeFrom.Hour = timeTo.Hour And timeFrom.Minute = timeTo.Minute Then
                        'Allow promotion as time range has been mark as all day pmt.
                    Else
                        ' Only the hours and minutes of the stored times are used, placed on
                        ' today's date, and both ends are exclusive. A window of 11:00 to 14:00
                        ' accepts 12:30 but not exactly 11:00.
                        Dim dateTimeFrom As New Date(Now.Year, Now.Month, Now.Day, timeFrom.Hour, timeFrom.Minute, 0)
                        Dim dateTimeTo As New Date(Now.Year, Now.Month, Now.Day, timeTo.Hour, timeTo.Minute, 0)

                        If dateTimeFrom < Now And dateTimeTo > Now Then
                            'in between time range
                        Else
                            Continue For
                        End If
                    End If
                Else
                    Continue For
                End If

                'Check for DOW
                Dim nDOW As Integer = drs(0)("pmtschdhdrDOW")
                ' .NET numbers Sunday as 0; it is moved to 7 so Monday=1 through Sunday=7, and day
                ' n is bit 2^(n-1) of pmtschdhdrDOW. A mask of 65 (1+64) allows Monday and Sunday
                ' only.
                Dim nCurDOW As Integer = Now.DayOfWeek

                If nCurDOW = 0 Then nCurDOW = 7

                If (nDOW And 1) <> 0 And nCurDOW = 1 Then
                    bValid = True
                End If
                If (nDOW And 2) <> 0 And nCurDOW = 2 Then
                    bValid = True
                End If
                If (nDOW And 4) <> 0 And nCurDOW = 3 Then
                    bValid = True
                End If
                If (nDOW And 8) <> 0 And nCurDOW = 4 Then
                    bValid = True
                End If
                If (nDOW And 16) <> 0 And nCurDOW = 5 Then
                    bValid = True
                End If
                If (nDOW And 32) <> 0 And nCurDOW = 6 Then
                    bValid = True
                End If
                If (nDOW And 64) <> 0 And nCurDOW = 7 Then
                    bValid = True
                End If

                ' bValid is reused below as the per-line match flag.
                If Not bValid Then
                    Continue For
                End If

                ' Tags order lines with this scheme's id. Lines already tagged by an earlier
                ' scheme or an earlier detail row are skipped, as are lines with zero or negative
                ' quantity, so a line belongs to at most one scheme.
                For j As Integer = 0 To drs.Length - 1
                    For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                        If _dtOdrDtl.Rows(i)("pmtschdrefid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("pmtschdrefid") > 0 Then Continue For
                        If _dtOdrDtl.Rows(i)("odrdtlQty") <= 0 Then Continue For

                        ' Keys are tried in a fixed order: mnitmid, mncatid, stoitmid, stoitmCatid
                        ' against the line's catitmid, itmtypeid, then itmgrpid. The first key
                        ' where both sides are positive and equal wins, and a null or zero key on
                        ' either side never matches.
                        bValid = False
                        If drs(j)("mnitmid") IsNot DBNull.Value AndAlso drs(j)("mnitmid") > 0 AndAlso _dtOdrDtl.Rows(i)("mnitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("mnitmid") > 0 _
                                        AndAlso drs(j)("mnitmid") = _dtOdrDtl.Rows(i)("mnitmid") Then
                            bValid = True
                        ElseIf drs(j)("mncatid") IsNot DBNull.Value AndAlso drs(j)("mncatid") > 0 AndAlso _dtOdrDtl.Rows(i)("mncatid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("mncatid") > 0 _
                                        AndAlso drs(j)("mncatid") = _dtOdrDtl.Rows(i)("mncatid") Then
                            bValid = True
                        ElseIf drs(j)("stoitmid") IsNot DBNull.Value AndAlso drs(j)("stoitmid") > 0 AndAlso _dtOdrDtl.Rows(i)("stoitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("stoitmid") > 0 _
                                        AndAlso drs(j)("stoitmid") = _dtOdrDtl.Rows(i)("stoitmid") Then
                            bValid = True
                        ElseIf drs(j)("stoitmCatid") IsNot DBNull.Value AndAlso drs(j)("stoitmCatid") > 0 AndAlso _dtOdrDtl.Rows(i)("catitmid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("catitmid") > 0 _
                                        AndAlso drs(j)("stoitmCatid") = _dtOdrDtl.Rows(i)("catitmid") Then
                            bValid = True
                        ElseIf drs(j)("itmtypeid") IsNot DBNull.Value AndAlso drs(j)("itmtypeid") > 0 AndAlso _dtOdrDtl.Rows(i)("itmtypeid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("itmtypeid") > 0 _
                                        AndAlso drs(j)("itmtypeid") = _dtOdrDtl.Rows(i)("itmtypeid") Then
                            bValid = True
                        ElseIf drs(j)("itmgrpid") IsNot DBNull.Value AndAlso drs(j)("itmgrpid") > 0 AndAlso _dtOdrDtl.Rows(i)("itmgrpid") IsNot DBNull.Value AndAlso _dtOdrDtl.Rows(i)("itmgrpid") > 0 _
                                        AndAlso drs(j)("itmgrpid") = _dtOdrDtl.Rows(i)("itmgrpid") Then
                            bValid = True
                        End If

                        If bValid Then
                            _dtOdrDtl.Rows(i)("pmtschdrefid") = drs(j)("pmtschdrefid")
                        End If
                    Next
                Next

                Dim nTotalQty As Decimal = 0

                Dim nBuyVal As Decimal
                Dim nFreeVal As Decimal

                ' The new group number is one above the highest odrdtlCmbGp on any line, so this
                ' scheme's groups never reuse an earlier scheme's numbers.
                Dim nCMGPID As Integer = CInt(mdVal(_dtOdrDtl.Compute("MAX(odrdtlCmbGp)", "")) + 1)

                nBuyVal = drs(0)("pmtschdrefBuyVal")
                nFreeVal = drs(0)("pmtschdrefFreeVal")

                Dim nBuyType As Integer = drs(0)("pmtschdrefBuyType")
                Dim nFreeType As Integer = drs(0)("pmtschdrefFreeType")

                ' For the free types other than Discount_RM_Amount and Discount_Percentage, a
                ' stored buy value of 3 becomes 2 here; those two types keep the stored value.
                If nFreeType = enumItemPromoType.Discount_RM_Amount Or nFreeType = enumItemPromoType.Discount_Percentage Then
                Else
                    'For other promotion, -1 on buy qty (buy 2 free 1)
                    'discount promotion will use the percentage defined as discount percentage
                    nBuyVal = nBuyVal - 1
                End If

                Dim nTotalPrice As Decimal
                ' Buy schemes qualify on the summed quantity of the tagged lines.
                ' Discount_Percentage needs at least nBuyVal units and every other type needs
                ' more, so 2 units against nBuyVal 2 qualify only for Discount_Percentage.
                If nBuyType = enumPromotionType.Buy Then
                    Dim bQualified As Boolean = False

                    nTotalQty = mdVal(_dtOdrDtl.Compute("SUM(odrdtlQty)", "pmtschdrefid=" & arrListPmtRefId.Item(x)))

                    If nFreeType = enumItemPromoType.Discount_Percentage Then
                        If nTotalQty >= nBuyVal Then
                            bQualified = True
                        End If
                    Else
                        If nTotalQty > nBuyVal Then
                            bQualified = True
                        End If
                    End If

                    If bQualified Then
                        'reset order detail list price
                        Dim bFirst As Boolean = True

                        ' Repeats the reward while enough unchecked lines remain; bFirst becomes
                        ' False only when too few are left. Each pass sets odrdtlPmtCheck=1 on its
                        ' lines, which drops them from the next Select. This counts rows, not
                        ' quantities, so one line of quantity 5 counts as one.
                        Do While bFirst
                            bFirst = True

                            Dim drDtl() As DataRow = _dtOdrDtl.Select("pmtschdrefid=" & arrListPmtRefId.Item(x) & " AND odrdtlPmtCheck=0", "odrdtlPrice desc")

                            If nFreeType = enumItemPromoType.Discount_Percentage Then
                                If drDtl.Length >= nBuyVal Then
                                    'fulfill
                                Else
                                    bFirst = False
                                End If
                            Else
                                If drDtl.Length > nBuyVal Then
                                    'fulfill
                                Else
                                    bFirst = False
                                End If
                            End If

                            If bFirst Then
                                'as buy only apply base item and mark off the item
                                'buy item already sort by high to low price.
                                'buy first x item before free item

                                Dim nBuyTotalPrice As Decimal = 0

                                ' The nBuyVal most expensive remaining lines form the paid part of
                                ' the set, and their prices are summed for Discount_Percentage.
                                For k As Decimal = 0 To nBuyVal - 1 Step 1
                                    drDtl(k)("odrdtlPmtCheck") = 1
                                    drDtl(k)("odrdtlCmbGp") = nCMGPID
                                    nBuyTotalPrice += drDtl(k)("odrdtlPrice")
                                Next

                                If nFreeType = enumItemPromoType.Discount_RM_Amount Then
                                    'assign discount (-nFreeVal) to disc RM
                                    If nFreeVal = 1 Then
                                        ' Rows priced 30, 20, 10 with nBuyVal 2: 30 and 20 are
                                        ' paid, and 10 is zeroed and locked, with its price kept
                                        ' in odrdtlOrgPrice.
                                        drDtl(drDtl.Length - 1)("odrdtlPmtCheck") = 1
                                        drDtl(drDtl.Length - 1)("odrdtlCmbGp") = nCMGPID
                                        drDtl(drDtl.Length - 1)("odrdtlReadOnly") = True
                                        drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                        drDtl(drDtl.Length - 1)("odrdtlPrice") = 0
                                    Else
                                        ' Frees up to nFreeVal of the cheapest lines but no more
                                        ' than the lines left after the paid ones, so free and
                                        ' paid lines never overlap. With 6 rows, nBuyVal 3 and
                                        ' nFreeVal 2, nStart is 3 and nEnd is 2; nFreeVal 5 would
                                        ' give nEnd 3.
                                        Dim nStart As Integer
                                        Dim nEnd As Integer

                                        nStart = Convert.ToInt32(drDtl.Length - nBuyVal)

                                        Dim n As Decimal = nFreeVal - nStart
                                        If n >= 0 Then
                                            nEnd = nStart
                                        ElseIf n < 0 Then
                                            nEnd = Convert.ToInt32(nFreeVal)
                                        End If
                                        For m As Integer = 1 To nEnd Step 1
                                            drDtl(drDtl.Length - m)("odrdtlPmtCheck") = 1
                                            drDtl(drDtl.Length - m)("odrdtlCmbGp") = nCMGPID
                                            drDtl(drDtl.Length - m)("odrdtlReadOnly") = True
                                            drDtl(drDtl.Length - m)("odrdtlOrgPrice") = drDtl(drDtl.Length - m)("odrdtlPrice")
                                            drDtl(drDtl.Length - m)("odrdtlPrice") = 0
                                        Next
                                    End If
                                ElseIf nFreeType = enumItemPromoType.Percentage_Discount_Of_Minimum_Price_Item Then
                                    ' nBuyVal 0 means a stored buy value of 1, so no paid lines
                                    ' were marked and the most expensive remaining line is
                                    ' discounted. Each pass then discounts one line until every
                                    ' tagged line is done. Otherwise only the cheapest line of the
                                    ' set is discounted. The price itself is unchanged, the
                                    ' percentage is stored negative and the line stays editable.
                                    If nBuyVal = 0 Then
                                        drDtl(0)("odrdtlPmtCheck") = 1
                                        drDtl(0)("odrdtlCmbGp") = nCMGPID
                                        drDtl(0)("odrdtlReadOnly") = False
                                        drDtl(0)("odrdtlOrgPrice") = drDtl(0)("odrdtlPrice")
                                        drDtl(0)("odrdtlPropMinusPercent") = -nFreeVal
                                    Else
                                        drDtl(drDtl.Length - 1)("odrdtlPmtCheck") = 1
                                        drDtl(drDtl.Length - 1)("odrdtlCmbGp") = nCMGPID
                                        drDtl(drDtl.Length - 1)("odrdtlReadOnly") = False
                                        drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                        drDtl(drDtl.Length - 1)("odrdtlPropMinusPercent") = -nFreeVal
                                    End If
                                ElseIf nFreeType = enumItemPromoType.Price_Discount_Of_Minimum_Price_Item Then
                                    ' Same placement as the percentage case, with a fixed amount
                                    ' stored negative in odrdtlPropMinusAmt.
                                    If nBuyVal = 0 Then
                                        drDtl(0)("odrdtlPmtCheck") = 1
                                        drDtl(0)("odrdtlCmbGp") = nCMGPID
                                        drDtl(0)("odrdtlReadOnly") = False
                                        drDtl(0)("odrdtlOrgPrice") = drDtl(0)("odrdtlPrice")
                                        drDtl(0)("odrdtlPropMinusAmt") = -nFreeVal
                                    Else
                                        drDtl(drDtl.Length - 1)("odrdtlPmtCheck") = 1
                                        drDtl(drDtl.Length - 1)("odrdtlCmbGp") = nCMGPID
                                        drDtl(drDtl.Length - 1)("odrdtlReadOnly") = False
                                        drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                        drDtl(drDtl.Length - 1)("odrdtlPropMinusAmt") = -nFreeVal
                                    End If
                                ElseIf nFreeType = enumItemPromoType.Discount_Percentage Then
                                    ' Passes the paid lines' total less nFreeVal to
                                    ' InsertItemDiscount with this set's group number; paid lines
                                    ' of 30 and 20 with nFreeVal 10 give 40. No line price is
                                    ' changed here.
                                    Dim nTotalNewPrice As Decimal
                                    nTotalNewPrice = nBuyTotalPrice - nFreeVal

                                    InsertItemDiscount(enumDiscountType.Discount, True, nTotalNewPrice, True, nCMGPID)
                                End If

                                ' The next set within the same scheme gets its own group number.
                                nCMGPID += 1
                            End If
                        Loop
                    End If
                ElseIf nBuyType = enumPromotionType.Spend Then
                    ' Spend schemes qualify on the summed price of the unchecked tagged lines,
                    ' compared strictly with nBuyVal, which for the non-discount free types is
                    ' already one below the stored value.
                    nTotalPrice = mdVal(_dtOdrDtl.Compute("SUM(odrdtlPrice)", "pmtschdrefid=" & arrListPmtRefId.Item(x) & " AND odrdtlPmtCheck=0"))

                    If nTotalPrice > nBuyVal Then
                        Dim nStartQuaified As Integer = 0
                        Dim nTotalQualifiedPrice As Decimal = 0
                        Dim drDtl() As DataRow = _dtOdrDtl.Select("pmtschdrefid=" & arrListPmtRefId.Item(x) & " AND odrdtlPmtCheck=0", "odrdtlPrice desc")

                        ' Adds prices from high to low until the running total reaches nBuyVal.
                        ' nStartQuaified becomes the index of the first line not needed, so prices
                        ' 60, 50, 20 against 100 add 60 and 50 (110) and set it to 2.
                        For k As Integer = 0 To drDtl.Length - 1
                            If nTotalQualifiedPrice < nBuyVal Then
                                nTotalQualifiedPrice += drDtl(k)("odrdtlPrice")
                            Else
                                If nStartQuaified = 0 Then nStartQuaified = k
                            End If
                        Next

                        ' A reward needs at least one line beyond those that reached the
                        ' threshold. Prices 60 and 50 against 100 pass the total check, but
                        ' nStartQuaified stays 0 and nothing is applied. When it applies, every
                        ' tagged line joins one group, and the scheme applies once per run.
                        If nStartQuaified > 0 AndAlso nStartQuaified < drDtl.Length Then
                            For k As Integer = 0 To drDtl.Length - 1
                                drDtl(k)("odrdtlPmtCheck") = 1
                                drDtl(k)("odrdtlCmbGp") = nCMGPID
                            Next

                            ' Free lines come from the cheap end: one when nFreeVal is 1,
                            ' otherwise the smaller of nFreeVal and the lines after
                            ' nStartQuaified. With 5 lines, nStartQuaified 2 and nFreeVal 2, the
                            ' two cheapest are zeroed.
                            If nFreeType = enumItemPromoType.Discount_RM_Amount Then
                                'assign discount (-nFreeVal) to disc RM
                                If nFreeVal = 1 Then
                                    drDtl(drDtl.Length - 1)("odrdtlReadOnly") = True
                                    drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                    drDtl(drDtl.Length - 1)("odrdtlPrice") = 0
                                Else
                                    Dim nStart As Integer
                                    Dim nEnd As Integer

                                    nStart = Convert.ToInt32(drDtl.Length - nStartQuaified)

                                    Dim n As Decimal = nFreeVal - nStart
                                    If n >= 0 Then
                                        nEnd = nStart
                                    ElseIf n < 0 Then
                                        nEnd = Convert.ToInt32(nFreeVal)
                                    End If
                                    For m As Integer = 1 To nEnd Step 1
                                        drDtl(drDtl.Length - m)("odrdtlReadOnly") = True
                                        drDtl(drDtl.Length - m)("odrdtlOrgPrice") = drDtl(drDtl.Length - m)("odrdtlPrice")
                                        drDtl(drDtl.Length - m)("odrdtlPrice") = 0
                                    Next
                                End If
                            ElseIf nFreeType = enumItemPromoType.Percentage_Discount_Of_Minimum_Price_Item Then
                                ' Only the cheapest line gets the discount, stored negative; its
                                ' price is kept and the line stays editable.
                                drDtl(drDtl.Length - 1)("odrdtlReadOnly") = False
                                drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                drDtl(drDtl.Length - 1)("odrdtlPropMinusPercent") = -nFreeVal
                            ElseIf nFreeType = enumItemPromoType.Price_Discount_Of_Minimum_Price_Item Then
                                drDtl(drDtl.Length - 1)("odrdtlReadOnly") = False
                                drDtl(drDtl.Length - 1)("odrdtlOrgPrice") = drDtl(drDtl.Length - 1)("odrdtlPrice")
                                drDtl(drDtl.Length - 1)("odrdtlPropMinusAmt") = -nFreeVal
                            End If
                        End If
                    End If
                End If

                ' Lines this scheme did not consume lose its tag, so later schemes can still claim
                ' them; consumed lines keep the tag and are skipped from then on.
                For j As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    If _dtOdrDtl.Rows(j)("odrdtlPmtCheck") = 0 Then
                        _dtOdrDtl.Rows(j)("pmtschdrefid") = DBNull.Value
                    End If
                Next
            End If
        Next
    End Sub

End Class
