' Prints one sale or bill to the ESC/POS device at szDevIP. It works from settings fetched in a
' single batched query and from transaction data already loaded into _dsPnt and _dtCompInfo.
' PrintDoc_Rcp reads its flags first, then draws the page from top to bottom: queue banner,
' company and title (or a void audit block), customer company, table, staff, bill number and
' dates, item lines, adjustments, totals, payments, customer and points text, tax summary and
' footer. The item loop fills the sGST hashtable that the tax summary prints later, so the items
' must be drawn before the summary. Each drawing call targets the same device, and DrawEnd closes
' the job after an optional drawer open.
Imports mPOSCommon
Imports mDeviceHard

Partial Public Class clsPrintESCPOS

    'Void Sales Receipt, Void Bill, for Move Table, Void TA, Table, Void Transfer, Void Combine
    Private Sub PrintDoc_Rcp(ByVal szDevIP As String, ByVal bRcp As Boolean, ByVal bOpenDrawer As Boolean)
        ' dtPayment stays Nothing unless bRcp is True. Every later read of it sits inside an If
        ' bRcp branch, so printing an unfinalized bill never touches payments.
        Dim dtPayment As DataTable = Nothing
        ' These three flags come from separate bits of one integer setting read from result set 0.
        ' Bit 1 is the active flag, bit 2 is redeem-modify and bit 4 is earn-modify.
        Dim bMPointActive, bMPointRedeemItemAllowModify, bMPointEarnAllowModify As Boolean
        Dim bPaxAllowModify, bEarnOnRedeem, bPrnItemLn04Enabled, bPrnItemLn05Enabled, bPrnDisplayHdrLine, bGSTEnabled, bGSTInclusive, bMergeItem, bAllowModifyTakeAway, bEnableServTax2 As Boolean
        Dim decmPointPointAmtDollarBase As Decimal
        Dim dtHdr As DataTable
        ' sGST maps a GST code to a clsGSTCode that sums tax and line amounts across item rows.
        ' Its current Count picks the next marker from _szSign, so the first code added gets
        ' _szSign(0), the second _szSign(1), and so on.
        Dim sGST As Hashtable
        Dim i As Integer
        Dim bmPointRedeemItemText, bmPointRedeemGiveChangeText As String
        Dim lModuleType As Integer
        Dim dltQueueNo As mdConst.enumQueueNoType
        ' lHdrType is treated as bit flags; only bit 1 is tested, and it decides whether the
        ' attendant line prints.
        Dim lStartUpType, lHdrType As Integer
        Dim szSignBtm, szBtmTaxCaption As String
        Dim bmPointEarnText As String = ""
        Dim bmPointPayTypeOthersText As String = ""

        ' Every default below is overwritten by the settings reads inside the Try before any of
        ' these values is used.
        bmPointRedeemItemText = ""
        bmPointRedeemGiveChangeText = ""
        decmPointPointAmtDollarBase = 0
        szSignBtm = ""
        Dim szBtmServTaxCaption As String = ""
        szBtmTaxCaption = ""
        sGST = New Hashtable
        bPrnItemLn04Enabled = False
        bPaxAllowModify = False
        bPrnItemLn05Enabled = False
        bMergeItem = False
        bPrnDisplayHdrLine = True
        bAllowModifyTakeAway = False
        lModuleType = 0
        dltQueueNo = mdConst.enumQueueNoType.Non
        bEarnOnRedeem = True
        Dim szServTaxCode As String = ""
        lStartUpType = 0

        Dim bTmp As Boolean
        Dim decPointRate, decRoundHdrAmt As Decimal
        Dim dsTmp As DataSet
        Dim iPointPrice, iMPointSetting As Integer
        Dim sSql, szTitle, szOrderNum As String
        Dim drHdrPrn As DataRow
        Dim rptGSTCode As clsGSTCode
        Dim decServTaxPrice As Decimal

        Try
            dsTmp = New DataSet

            ' mdSQLFillData receives all SELECTs as one batch and yields one result table per
            ' statement, in order. Each later dsTmp.Tables(n) index is therefore this statement's
            ' position in the string. Inserting, removing or reordering a SELECT shifts every
            ' index read below. Result set 0 returns int, float and string together; result sets 1
            ' to 4 return a string each.
            sSql = " Select comInt32,ISNull(comFloat,0) as comFloat,comString  from TCommon where comid=" & 62 & "; "
            sSql += " Select comString from TCommon where comid=" & 48 & " "
            sSql += " Select comString from TCommon where comid=" & 63 & " "
            sSql += " Select comString from TCommon where comid=" & 64 & " "
            sSql += " Select comString from TCommon where comid=" & 65 & " "

            ' Result sets 5 to 19 follow in this order. Result sets 7 and 10 are fetched but never
            ' read by index below.
            sSql += " Select comInt32  from TCommon where comid=" & 21 & "; "
            sSql += " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBSvcName & "; " '--servi
            sSql += " Select comInt32  from TCommon where comid=" & 19 & "; "
            sSql += " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBGovName & "; " '--tax
            sSql += " Select comInt32  from TCommon where comid=" & 85 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 100 & "; "

            sSql += " Select comInt32  from TCommon where comid=" & 125 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 130 & "; "

            sSql += " Select comInt32  from TCommon where comid=" & 135 & "; "

            sSql += " Select comInt32  from TCommon where comid=" & 136 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 137 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 148 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 53 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & 155 & "; "
            sSql += " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.com_nQueueNoType & "; "

            sSql += " Select comInt32  from TSyncCommon where comid=" & 11 & "; "
            sSql += " Select * from TSSTAcc WHERE sstaccPercent=6 ; "
            sSql += " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.comStartUpType & "; "

            mdSqlComm.mdSQLFillData(sSql, dsTmp, Nothing)

            ' Each read uses Rows(0), so every queried comid must have a row. A missing row raises
            ' an exception, the Catch rethrows it, and nothing further is printed. For example,
            ' iMPointSetting = 5 (binary 101) makes active True, redeem-modify False and
            ' earn-modify True.
            iMPointSetting = dsTmp.Tables(0).Rows(0)("comInt32")
            bMPointActive = If((iMPointSetting And 1) = 1, 1, 0)
            bMPointRedeemItemAllowModify = If((iMPointSetting And 2) = 2, 1, 0)
            bMPointEarnAllowModify = If((iMPointSetting And 4) = 4, 1, 0)
            ' The query wraps comFloat in ISNull(...,0), so this value is 0 rather than DBNull
            ' when the setting is blank.
            decmPointPointAmtDollarBase = dsTmp.Tables(0).Rows(0)("comFloat")


            ' szSignBtm is the text centred at the very bottom of a finalized receipt.
            szSignBtm = dsTmp.Tables(1).Rows(0).Item(0)
            bmPointEarnText = dsTmp.Tables(0).Rows(0)("comString")

            bmPointPayTypeOthersText = dsTmp.Tables(2).Rows(0)("comString")
            bmPointRedeemItemText = dsTmp.Tables(3).Rows(0)("comString")
            bmPointRedeemGiveChangeText = dsTmp.Tables(4).Rows(0)("comString")


            ' The mPoint flag read from settings is switched off, and the event logged, when
            ' clsCommon.IsMPointActive reports False.
            If bMPointActive Then
                If clsCommon.IsMPointActive = False Then
                    bMPointActive = False
                    clsCommon.LogException("IsMPointActive=False, HWKey not same", Nothing)
                End If
            End If

            lHdrType = dsTmp.Tables(5).Rows(0)("comInt32")


            ' The caption falls back to "Svc Chg" when it is DBNull or empty. OrElse
            ' short-circuits, so the = "" comparison never runs against DBNull.
            szBtmServTaxCaption = If(dsTmp.Tables(6)(0).Item("comString") Is DBNull.Value OrElse dsTmp.Tables(6)(0).Item("comString") = "", "Svc Chg", dsTmp.Tables(6)(0).Item("comString"))

            ' The same fallback applies to the tax caption, which defaults to "Tax". This caption
            ' also heads the tax summary and its column title.
            szBtmTaxCaption = If(dsTmp.Tables(8)(0).Item("comString") Is DBNull.Value OrElse dsTmp.Tables(8)(0).Item("comString") = "", "Tax", dsTmp.Tables(8)(0).Item("comString"))



            ' Most flags follow one pattern: DBNull or 0 gives False, and any other value gives
            ' True.
            bGSTEnabled = If(dsTmp.Tables(9)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(9)(0).Item("comInt32") = 0, 0, 1)
            bPrnItemLn04Enabled = If(dsTmp.Tables(11)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(11)(0).Item("comInt32") = 0, 0, 1)

            bPaxAllowModify = If(dsTmp.Tables(12)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(12)(0).Item("comInt32") = 0, 0, 1)
            bPrnItemLn05Enabled = If(dsTmp.Tables(13)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(13)(0).Item("comInt32") = 0, 0, 1)


            bMergeItem = If(dsTmp.Tables(14)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(14)(0).Item("comInt32") = 0, 0, 1)


            ' This flag reverses the default: DBNull or 1 gives True, and any other value,
            ' including 0, gives False.
            bPrnDisplayHdrLine = If(dsTmp.Tables(15)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(15)(0).Item("comInt32") = 1, 1, 0)

            bAllowModifyTakeAway = If(dsTmp.Tables(16)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(16)(0).Item("comInt32") = 0, 0, 1)

            ' When the stored module type is DBNull, the global gModuleType is used. lModuleType
            ' is only tested for bit 4096 in the customer and points section.
            lModuleType = If(dsTmp.Tables(17)(0).Item("comInt32") Is DBNull.Value, gModuleType, dsTmp.Tables(17)(0).Item("comInt32"))

            bEnableServTax2 = If(dsTmp.Tables(18)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(18)(0).Item("comInt32") = 0, 0, 1)

            ' mdVal turns the stored value into a number before it is cast to the queue type. Non
            ' means no order-number banner and no Ref# line.
            dltQueueNo = CInt(mdUtil.mdVal(dsTmp.Tables(19)(0).Item("comInt32")))

            ' DBNull or 1 makes earn-on-redeem True. When it is False and any payment is named
            ' 'Redeem', the points-earned line is suppressed.
            bEarnOnRedeem = If(dsTmp.Tables(20)(0).Item("comInt32") Is DBNull.Value OrElse dsTmp.Tables(20)(0).Item("comInt32") = 1, 1, 0)

            ' The service-charge tax code comes from the first TSSTAcc row with sstaccPercent 6,
            ' or "S6" when there is none. It is the sGST key used for the service-charge entry.
            szServTaxCode = If(dsTmp.Tables(21).Rows.Count > 0, dsTmp.Tables(21).Rows(0).Item("sstaccCode"), "S6")
            lStartUpType = If(dsTmp.Tables(22)(0).Item("comInt32") Is DBNull.Value, gStartUpType, dsTmp.Tables(22)(0).Item("comInt32"))


            ' The header fields are read from Rows(0). The item loops walk every row of the same
            ' table and read its trndtl columns, so each row carries both header and line data.
            dtHdr = _dsPnt.Tables("VTrnFull")
            ' The GST-inclusive flag taken from the first row governs subtotals, the tax line and
            ' the summary for the whole print.
            bGSTInclusive = dtHdr.Rows(0).Item("trndtlGSTInclusive")
            ' Payments are taken from _dsPnt by position (table 3), not by name.
            If bRcp Then dtPayment = _dsPnt.Tables(3)


            ' When a queue type is set, startup types 1 and 2 use trnhdrRefNo. Any other startup
            ' type uses OrderNo, trimmed, with every "TA" removed; for example " TA12 " becomes
            ' "12".
            szOrderNum = ""
            If dltQueueNo <> mdConst.enumQueueNoType.Non Then
                If lStartUpType = 1 OrElse lStartUpType = 2 Then
                    szOrderNum = dtHdr.Rows(0).Item("trnhdrRefNo").ToString()
                Else
                    szOrderNum = dtHdr.Rows(0).Item("OrderNo").ToString().Trim().Replace("TA", "")
                End If
            End If

            ' The large-font order-number banner, with its caption and a rule, prints only when an
            ' order number was found.
            If szOrderNum <> "" Then
                szTitle = "Your order number is"

                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                szTitle = szOrderNum
                DrawCentre(szTitle, szDevIP, enumFontSize.Large, enumNextLine.Yes)
                DrawLine(szDevIP)
            End If

            ' The company name and full address come from the first row of _dtCompInfo. Both are
            ' centred in normal size.
            szTitle = _dtCompInfo.Rows(0)("cmpName")
            DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            szTitle = _dtCompInfo.Rows(0)("cmpFullAddr")
            DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            ' The SST ID line is printed only when the second service-tax setting is on.
            If bEnableServTax2 Then
                szTitle = "(SST ID No : " & _dtCompInfo.Rows(0)("cmpSSTNo") & ")"
                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' A header with a positive trnhdrVoidUserDocid prints an audit block instead of the
            ' receipt or bill title. The block shows the current print time, the voided receipt
            ' string and date, the voiding user, three rules and an "Authorized By" caption.
            If dtHdr.Rows(0).Item("trnhdrVoidUserDocid") IsNot DBNull.Value AndAlso CDec(dtHdr.Rows(0).Item("trnhdrVoidUserDocid")) > 0 Then
                szTitle = "Audit Report"

                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)

                ' The printed date is the current time, while the void receipt date below comes
                ' from trnhdrVoidRefDate. Both use dd/MM/yyyy followed by gszTimeFormat.
                szTitle = "Printed Date: " & Now.ToString("dd/MM/yyyy " & gszTimeFormat)
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szTitle = "Void Receipt No: " & dtHdr.Rows(0).Item("trnhdrVoidRcpStr")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)


                szTitle = "Void Receipt Date: " & CDate(dtHdr.Rows(0).Item("trnhdrVoidRefDate")).ToString("dd/MM/yyyy " & gszTimeFormat)
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)


                szTitle = "Void By: " & dtHdr.Rows(0).Item("trnhdrVoidUserName")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                DrawLine(szDevIP)
                DrawLine(szDevIP)
                DrawLine(szDevIP)

                szTitle = "Authorized By"
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                DrawLine(szDevIP)


            Else

                ' On a receipt, a non-empty RptOther Str09 overrides the title. Otherwise the
                ' title is "TAX INVOICE" when GST or the second service tax is enabled, and
                ' "RECEIPT" when neither is. A bill always prints "UNFINALIZED BILL".
                If bRcp Then


                    If _dsPnt.Tables("RptOther")(0).Item("Str09") Is DBNull.Value OrElse _dsPnt.Tables("RptOther")(0).Item("Str09") = "" Then
                        If bGSTEnabled OrElse bEnableServTax2 Then
                            szTitle = "TAX INVOICE"
                        Else
                            szTitle = "RECEIPT"
                        End If

                    Else
                        szTitle = _dsPnt.Tables("RptOther")(0).Item("Str09")
                    End If
                Else
                    szTitle = "UNFINALIZED BILL"
                End If
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If
            ' An extra line from Str10, when non-empty, prints after the title on both receipts
            ' and bills.
            If _dsPnt.Tables("RptOther")(0).Item("Str10") IsNot DBNull.Value AndAlso _dsPnt.Tables("RptOther")(0).Item("Str10") <> "" Then
                szTitle = _dsPnt.Tables("RptOther")(0).Item("Str10")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If
            ' The "To:" company line and address print only when compcstName is neither DBNull nor
            ' empty.
            If dtHdr.Rows(0).Item("compcstName") IsNot DBNull.Value Then
                If dtHdr.Rows(0).Item("compcstName") <> "" Then
                    szTitle = "To: " & dtHdr.Rows(0).Item("compcstName")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    Dim szCompCstAddr1 As String = ""
                    Dim szCompCstAddr2 As String = ""
                    Dim szCompCstAddr(7) As String
                    Dim l As Integer = 0
                    If dtHdr.Rows(0).Item("compcstAddr" & 1) Is DBNull.Value Then
                        szCompCstAddr1 = ""
                    Else
                        szCompCstAddr1 = dtHdr.Rows(0).Item("compcstAddr" & 1)

                        For iY As Integer = 2 To 7
                            szCompCstAddr2 = dtHdr.Rows(0).Item("compcstAddr" & iY).ToString()

                            If szCompCstAddr2.Trim <> "" Then

                                szCompCstAddr1 = szCompCstAddr1 & ", " & szCompCstAddr2

                            End If

                        Next
                    End If

                    If szCompCstAddr1 <> "" Then
                        DrawOut(szCompCstAddr1, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If


                End If
            End If
            DrawLine(szDevIP)


            ' The table line depends on the global gStartUpType, not on lStartUpType from
            ' settings. Its caption comes from a machine registry value keyed by _szMachantCode,
            ' with "TABLE : " as the default. A receipt appends the header OrderNo, and a bill
            ' appends the _szOrderNum field.
            If gStartUpType = enumStartUpType.Non Or gStartUpType = enumStartUpType.POS_Barcode Or gStartUpType = enumStartUpType.POS_Rtl_PLU Then
                szTitle = mdRegistry.mdRegGetLocalMachineString(_szMachantCode & "TableName", "TABLE : ")
                If bRcp Then
                    szTitle = szTitle & dtHdr.Rows(0).Item("OrderNo")
                Else
                    szTitle = szTitle & _szOrderNum
                End If
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            ' When bit 1 of lHdrType is set, nothing prints here. When it is clear, the attendant
            ' line shows CreatedUserName.
            If (lHdrType And 1) = 1 Then
            Else
                szTitle = "ATT : " & dtHdr.Rows(0).Item("CreatedUserName")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            If bPaxAllowModify Then
                ' Pax uses "##0.####", so 2.5000 prints as "2.5" and 4 prints as "4".
                szTitle = "PAX : " & CDec(dtHdr.Rows(0).Item("trnhdrPax")).ToString("##0.####")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            If dtHdr.Rows(0).Item("BillUserName") <> "" Then
                szTitle = "BILLER : " & dtHdr.Rows(0).Item("BillUserName")
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If


            ' The bill number line is dropped only when the key code matches this value and the
            ' receipt string contains gszRcpPrefix. Even when allowed, it needs a non-null
            ' trnhdrid.
            Dim bPrnRcpNoLn As Boolean = True

            If clsKeyCode.GetKeyCode = "C7yR" Then
                If dtHdr.Rows(0).Item("trnhdrRcpStr").ToString.Contains(gszRcpPrefix) Then bPrnRcpNoLn = False
            End If

            If bPrnRcpNoLn Then
                If dtHdr.Rows(0).Item("trnhdrid") IsNot DBNull.Value Then
                    szTitle = "BILL NO : " & dtHdr.Rows(0).Item("trnhdrRcpStr")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

            End If
            ' A receipt shows its stored creation date, while a bill shows the current time. Both
            ' use the same date and time format.
            If bRcp Then
                szTitle = "DATE : " & CDate(dtHdr.Rows(0).Item("trnhdrCreateDate")).ToString("dd/MM/yyyy " & gszTimeFormat)
            Else
                szTitle = "DATE : " & Now.ToString("dd/MM/yyyy " & gszTimeFormat)
            End If
            DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            ' The collection date prints, date only, when gModuleType has either deposit bit set
            ' and the header has a trnhdrCollectDate.
            If (gModuleType And mdConst.enumModuleType.DepositSelectItem) <> 0 OrElse (gModuleType And mdConst.enumModuleType.DepositNoItem) <> 0 Then

                If dtHdr.Rows(0).Item("trnhdrCollectDate") IsNot DBNull.Value Then
                    szTitle = "Collection Date: " & CDate(dtHdr.Rows(0).Item("trnhdrCollectDate")).ToString("dd/MM/yyyy")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If
            End If

            ' Ref# prints only in Auto queue mode, and only when the trimmed trnhdrRefNo is
            ' non-empty.
            If dltQueueNo = mdConst.enumQueueNoType.Auto AndAlso dtHdr.Rows(0).Item("trnhdrRefNo").ToString.Trim <> "" Then
                szTitle = "Ref# : " & dtHdr.Rows(0).Item("trnhdrRefNo").ToString.Trim
                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            DrawLine(szDevIP)

            ' bTmp becomes True only for GST-inclusive prints where at least one row has a
            ' non-empty GST code. It gates the item marker signs, the service-charge sGST entry
            ' and the whole tax summary. Exclusive prints never show the summary.
            bTmp = False
            If bGSTInclusive Then
                For i = 0 To dtHdr.Rows.Count - 1
                    drHdrPrn = dtHdr.Rows(i)
                    If drHdrPrn.Item("trndtlGSTCode") <> "" Then
                        bTmp = True
                        Exit For
                    End If
                Next
            End If

            ' dtDispList is a working copy: Merge copies dtHdr's rows and schema into a table that
            ' already has a Boolean "delete" column. Hiding and merging then edit the copy and
            ' leave dtHdr as read. Copied rows start with delete as DBNull, which is why every
            ' test checks IsDBNull before comparing.
            Dim dtDispList As New DataTable
            dtDispList.Columns.Add("delete", Type.GetType("System.Boolean"))
            dtDispList.Merge(dtHdr, False, MissingSchemaAction.AddWithKey)

            For i = 0 To dtDispList.Rows.Count - 1
                drHdrPrn = dtDispList.Rows(i)
                If bPrnItemLn05Enabled Then
                    If CDec(drHdrPrn.Item("LineTotal")) = 0 AndAlso IsDBNull(drHdrPrn.Item("trndtlQty")) = False Then
                        drHdrPrn.Item("delete") = True
                    End If
                End If
            Next

            ' Each surviving row absorbs every later surviving row that matches on receipt name
            ' and unit price (LineTotal divided by Qty). Both rows also need a non-negative
            ' quantity and no property add, minus or minus-percent amounts. For example, row A has
            ' qty 1 and total 5.00, and a later row has qty 2 and total 10.00 under the same name;
            ' A becomes qty 3 with total 15.00, and the later row is marked deleted. GST, service
            ' and line amounts are summed too, so the tax summary totals do not change.
            If bMergeItem Then
                For i = 0 To dtDispList.Rows.Count - 1
                    drHdrPrn = dtDispList.Rows(i)
                    If IsDBNull(drHdrPrn.Item("delete")) OrElse drHdrPrn.Item("delete") = False Then
                        For j As Integer = i + 1 To dtDispList.Rows.Count - 1
                            If IsDBNull(dtDispList.Rows(j).Item("delete")) OrElse dtDispList.Rows(j).Item("delete") = False Then
                                'if item is equal set qty and set price=0
                                If Not IsDBNull(dtDispList.Rows(j).Item("trndtlQty")) AndAlso Not IsDBNull(drHdrPrn.Item("trndtlQty")) AndAlso mdUtil.mdVal(dtDispList.Rows(j).Item("trndtlQty")) >= 0 AndAlso mdUtil.mdVal(drHdrPrn.Item("trndtlQty")) >= 0 AndAlso CDec(dtDispList.Rows(j).Item("LineTotal") / dtDispList.Rows(j).Item("trndtlQty")) = CDec(drHdrPrn.Item("LineTotal") / drHdrPrn.Item("trndtlQty")) AndAlso dtDispList.Rows(j).Item("trndtlRcpName") = drHdrPrn.Item("trndtlRcpName") AndAlso mdUtil.mdVal(drHdrPrn.Item("trndtlPropAddAmt")) = 0 AndAlso mdUtil.mdVal(drHdrPrn.Item("trndtlPropMinusAmt")) = 0 AndAlso mdUtil.mdVal(drHdrPrn.Item("trndtlPropMinusPercent")) = 0 AndAlso mdUtil.mdVal(dtDispList.Rows(j).Item("trndtlPropAddAmt")) = 0 AndAlso mdUtil.mdVal(dtDispList.Rows(j).Item("trndtlPropMinusAmt")) = 0 AndAlso mdUtil.mdVal(dtDispList.Rows(j).Item("trndtlPropMinusPercent")) = 0 Then
                                    drHdrPrn.Item("LineTotal") += dtDispList.Rows(j).Item("LineTotal")
                                    drHdrPrn.Item("trndtlQty") += dtDispList.Rows(j).Item("trndtlQty")
                                    drHdrPrn.Item("trndtlGSTAmt") += dtDispList.Rows(j).Item("trndtlGSTAmt")
                                    drHdrPrn.Item("trndtlGSTLineAmt") += dtDispList.Rows(j).Item("trndtlGSTLineAmt")
                                    drHdrPrn.Item("trndtlSvcAmt") += dtDispList.Rows(j).Item("trndtlSvcAmt")
                                    drHdrPrn.Item("trndtlLineAmt") += dtDispList.Rows(j).Item("trndtlLineAmt")

                                    dtDispList.Rows(j).Item("delete") = True
                                End If
                            End If
                        Next
                    End If
                Next
            End If


            ' Rows marked deleted, whether hidden or merged away, are skipped. " <T>" is appended
            ' only when take-away editing is allowed and the row's trndtlTakeAway is True.
            For i = 0 To dtDispList.Rows.Count - 1
                drHdrPrn = dtDispList.Rows(i)
                If (Not IsDBNull(drHdrPrn.Item("delete")) AndAlso drHdrPrn.Item("delete") = True) Then Continue For
                Dim szTakeAway As String = ""
                If (Not bAllowModifyTakeAway OrElse Not drHdrPrn.Item("trndtlTakeAway")) Then
                Else
                    szTakeAway = " <T>"
                End If
                Dim bLnType As Boolean = False

                ' A row with a null quantity prints no quantity column, so only its text and
                ' amount appear.
                If drHdrPrn.Item("trndtlQty") Is DBNull.Value Then
                    bLnType = True
                Else
                    szTitle = CDec(drHdrPrn.Item("trndtlQty")).ToString("##0.####")
                    DrawOut(szTitle, szDevIP, 11, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                End If

                ' A row with a zero total, an empty Desp2 and a positive property add amount
                ' prints its name and that add amount as its price. The name is indented by three
                ' spaces for SubItem rows. This branch adds no take-away marker or GST sign.
                If drHdrPrn.Item("LineTotal") = 0 AndAlso drHdrPrn.Item("trndtlDesp2") = "" AndAlso drHdrPrn.Item("trndtlPropAddAmt") > 0 Then
                    szTitle = drHdrPrn.Item("trndtlRcpName")
                    If drHdrPrn.Item("trndtlSpCat") = enumSpCat.SubItem Then
                        DrawOut("   " & szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    Else
                        DrawOut(szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    End If
                    szTitle = CDec(drHdrPrn.Item("trndtlPropAddAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                Else
                    ' The registry value AllowChangeItemName, defaulting to "0", chooses the name.
                    ' "0" uses trndtlRcpName; any other value uses trndtlDesp1.
                    If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "0" Then
                        szTitle = drHdrPrn.Item("trndtlRcpName") & szTakeAway
                    Else
                        szTitle = drHdrPrn.Item("trndtlDesp1") & szTakeAway
                    End If

                    ' When bTmp is set, a row gets its GST code's marker if it has a code or its
                    ' line type is not 13. The first row seen for a code creates the sGST entry
                    ' with its percent, the next _szSign marker and its starting sums. Later rows
                    ' with that code add to those sums. The line amount includes the row's service
                    ' amount.
                    If bTmp Then
                        If drHdrPrn.Item("trndtlGSTCode") <> "" OrElse mdUtil.mdVal(drHdrPrn.Item("trndtlLineType")) <> 13 Then
                            rptGSTCode = sGST(drHdrPrn.Item("trndtlGSTCode"))
                            If rptGSTCode Is Nothing Then
                                rptGSTCode = New clsGSTCode
                                rptGSTCode.szCode = drHdrPrn.Item("trndtlGSTCode")
                                rptGSTCode.decPercent = drHdrPrn.Item("trndtlGSTPercent")
                                rptGSTCode.szSign = _szSign(sGST.Count)
                                rptGSTCode.decGSTAmt = drHdrPrn.Item("trndtlGSTAmt")
                                rptGSTCode.decLineAmt = drHdrPrn.Item("trndtlGSTLineAmt") + mdUtil.mdVal(drHdrPrn.Item("trndtlSvcAmt"))
                                sGST.Add(drHdrPrn.Item("trndtlGSTCode"), rptGSTCode)
                            Else
                                rptGSTCode.decGSTAmt += drHdrPrn.Item("trndtlGSTAmt")
                                rptGSTCode.decLineAmt += drHdrPrn.Item("trndtlGSTLineAmt") + mdUtil.mdVal(drHdrPrn.Item("trndtlSvcAmt"))
                            End If

                            szTitle = rptGSTCode.szSign & " " & szTitle
                        End If

                    End If
                    ' Combo child lines are indented by three spaces under their parent.
                    If drHdrPrn.Item("trndtlLineType") = mdConst.enumTrnDtlLineType.LineCmbChild Then
                        DrawOut("   " & szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    Else
                        DrawOut(szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    End If

                    ' The amount column is drawn only for a non-zero LineTotal.
                    If CDec(drHdrPrn.Item("LineTotal")) <> 0 Then
                        szTitle = CDec(drHdrPrn.Item("LineTotal")).ToString("#,##0.00;-#,##0.00")
                        DrawOut(szTitle, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If

                    ' A non-empty Desp2 prints as a second line. When PropAddAmt times Qty is
                    ' non-zero and Qty is above 1, the quantity is repeated in front of it. The
                    ' price shown is PropAddAmt times Qty; for example, 1.50 times 3 prints
                    ' "4.50".
                    szTitle = drHdrPrn.Item("trndtlDesp2")
                    If szTitle <> "" Then
                        Dim bQtyNeedThousand As Boolean = False
                        If CDec(drHdrPrn.Item("trndtlPropAddAmt") * drHdrPrn.Item("trndtlQty")) <> 0 AndAlso drHdrPrn.Item("trndtlQty") > 1 Then
                            bQtyNeedThousand = True
                            szTitle = CDec(drHdrPrn.Item("trndtlQty")).ToString("##0.####")
                            DrawOut(szTitle, szDevIP, 11, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                        End If

                        szTitle = drHdrPrn.Item("trndtlDesp2")
                        DrawOut(szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                        If CDec(drHdrPrn.Item("trndtlPropAddAmt") * drHdrPrn.Item("trndtlQty")) <> 0 Then
                            szTitle = CDec(drHdrPrn.Item("trndtlPropAddAmt") * drHdrPrn.Item("trndtlQty")).ToString("#,##0.00;-#,##0.00")
                            DrawOut(szTitle, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)  'Print Price
                        End If
                    End If
                    If bPrnItemLn04Enabled Then
                        szTitle = drHdrPrn.Item("trndtlDesp3")
                        If szTitle <> "" Then
                            DrawOut(szTitle, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                        End If
                    End If

                End If
            Next
            ' A right-aligned dash rule closes the item section.
            szTitle = "------------------"
            DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            ' bMultiTax records whether any adjustment line printed, and so whether a second rule
            ' is needed before the totals.
            Dim bMultiTax As Boolean
            bMultiTax = False
            ' The adjustment block runs only when trnhdrRoundAmt differs from trnhdrGrossAmt. Sub
            ' Total is skipped for GST-inclusive prints with no service fee and no rounding. An
            ' inclusive Sub Total is Gross plus TaxFee; for example, 100.00 plus 6.00 prints
            ' "106.00".
            If CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")) <> CDec(dtHdr.Rows(0).Item("trnhdrGrossAmt")) Then
                If bGSTInclusive = True AndAlso mdUtil.mdVal(dtHdr.Rows(0).Item("trnhdrServiceFee")) = 0 AndAlso mdUtil.mdVal(dtHdr.Rows(0).Item("trnhdrRounding")) = 0 Then
                    'Dont print gross amt if no svc chgs and rounding
                Else
                    bMultiTax = True
                    szTitle = "Sub Total:"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)


                    If bGSTInclusive = True Then
                        szTitle = CDec(dtHdr.Rows(0).Item("trnhdrGrossAmt") + dtHdr.Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
                    Else
                        szTitle = CDec(dtHdr.Rows(0).Item("trnhdrGrossAmt")).ToString("#,##0.00;-#,##0.00")
                    End If
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If
                ' A before-tax discount shows its percent in the label when
                ' trnhdrDiscountAmtBeforeTax is non-zero; for example, 10 gives "Discount  10% :".
                ' Otherwise the label is plain "Discount: ".
                If CDec(dtHdr.Rows(0).Item("trnhdrMinusAmtBeforeTax")) <> 0 Then
                    bMultiTax = True
                    If CDec(dtHdr.Rows(0).Item("trnhdrDiscountAmtBeforeTax")) <> 0 Then
                        szTitle = "Discount  " & CDec(dtHdr.Rows(0).Item("trnhdrDiscountAmtBeforeTax")).ToString("##0.####") & "% :"
                    Else
                        szTitle = "Discount: "
                    End If

                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrMinusAmtBeforeTax")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                ' When bTmp is set, the service charge gets an sGST entry keyed by szServTaxCode,
                ' fixed at 6 percent, with the next marker sign. This makes the tax summary list
                ' it. This block creates the entry or reuses an existing one, but adds no amounts
                ' to it.
                If CDec(dtHdr.Rows(0).Item("trnhdrServiceFee")) <> 0 Then
                    bMultiTax = True
                    decServTaxPrice = dtHdr.Rows(0).Item("trnhdrServiceFee")
                    szTitle = szBtmServTaxCaption & " :"

                    If bTmp Then

                        rptGSTCode = sGST(szServTaxCode)
                        If rptGSTCode Is Nothing Then
                            rptGSTCode = New clsGSTCode
                            rptGSTCode.szCode = szServTaxCode
                            rptGSTCode.decPercent = 6D
                            rptGSTCode.szSign = _szSign(sGST.Count)
                            sGST.Add(szServTaxCode, rptGSTCode)
                        End If
                        szTitle = rptGSTCode.szSign & " " & szTitle
                    End If
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = decServTaxPrice.ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                ' An inclusive print never shows a separate tax line, because tax is already in
                ' the item prices. An exclusive print shows one only when TaxFee is above zero.
                If bGSTInclusive = True Then
                Else
                    If CDec(dtHdr.Rows(0).Item("trnhdrTaxFee")) > 0 Then

                        bMultiTax = True
                        szTitle = szBtmTaxCaption & " :"
                        DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                        szTitle = CDec(dtHdr.Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
                        DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                End If

                ' The after-tax discount follows the same label rule as the before-tax discount,
                ' using the after-tax percent and amount.
                If CDec(dtHdr.Rows(0).Item("trnhdrMinusAmtAfterTax")) <> 0 Then
                    bMultiTax = True
                    If CDec(dtHdr.Rows(0).Item("trnhdrDiscountAmtAfterTax")) <> 0 Then
                        szTitle = "Discount  " & CDec(dtHdr.Rows(0).Item("trnhdrDiscountAmtAfterTax")).ToString("##0.####") & "% :"
                    Else
                        szTitle = "Discount: "
                    End If
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrMinusAmtAfterTax")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                ' Rounding prints when the header's rounding amount is non-zero.
                If dtHdr.Rows(0).Item("trnhdrRounding") <> 0 Then

                    bMultiTax = True
                    szTitle = "Rounding:"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrRounding")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                If bMultiTax Then
                    szTitle = "------------------"
                    DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                End If
            End If

            ' Under the deposit-select module, deposit-received and deposit-refund headers print
            ' Deposit from trnhdrRoundAmt and Balance from trnhdrTotalAmt. Any other header type
            ' jumps to PrintDeposit and shares the totals used by other modules.
            If (gModuleType And mdConst.enumModuleType.DepositSelectItem) <> 0 Then

                If (dtHdr.Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv) OrElse (dtHdr.Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRefund) Then
                    szTitle = "Deposit (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    szTitle = "Balance (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrTotalAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                Else
                    GoTo PrintDeposit
                End If
            Else
PrintDeposit:
                ' A bill with a non-empty Str06 prints Total, then Deposit (the numeric value of
                ' Str06), then Grand Total as Total minus Deposit. For example, 120.00 minus 50.00
                ' gives 70.00.
                If Not bRcp AndAlso _dsPnt.Tables("RptOther")(0).Item("Str06") <> "" Then
                    szTitle = "Total (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    szTitle = "Deposit (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = CDec(mdUtil.mdVal(_dsPnt.Tables("RptOther")(0).Item("Str06"))).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    Dim Bal As Decimal
                    Bal = CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")) - mdUtil.mdVal(_dsPnt.Tables("RptOther")(0).Item("Str06"))
                    szTitle = "Grand Total (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = Bal.ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                Else
                    ' Otherwise the grand total is trnhdrRoundAmt. The rounded amount and point
                    ' values are also worked out here from trnhdrPointPrice and the base amount
                    ' from result set 0.
                    szTitle = "Grand Total (" & mdConst.gszCurrencySymbol & "):"
                    DrawOut(szTitle, szDevIP, 22, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                    szTitle = CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawOut(szTitle, szDevIP, 23, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    decRoundHdrAmt = clsCommon.DecimalRound(CDec(dtHdr.Rows(0).Item("trnhdrRoundAmt")), 2)

                    iPointPrice = CDec(dtHdr.Rows(0).Item("trnhdrPointPrice")) * decmPointPointAmtDollarBase
                    decPointRate = CDec(dtHdr.Rows(0).Item("trnhdrPointPrice"))
                End If
            End If
            szTitle = "------------------"
            DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

            If bRcp Then
                ' A single cash payment prints Tendered and Change from the header amounts.
                ' Otherwise each payment prints as "name: number: amount". Any sign-bill payment
                ' type adds a Signature line. The last non-empty OthersText found is printed after
                ' a rule.
                If dtPayment.Rows.Count = 1 AndAlso dtPayment.Rows(0).Item("trnpymType") = enumPymType.Cash Then
                    szTitle = "Tendered: " & CDec(dtHdr.Rows(0).Item("trnhdrPymRecvAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                    szTitle = "Change: " & CDec(dtHdr.Rows(0).Item("trnhdrPymChgAmt")).ToString("#,##0.00;-#,##0.00")
                    DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                Else
                    Dim bSignBill As Boolean = False
                    Dim szPOSRcpPymTypeText As String = ""
                    For i = 0 To dtPayment.Rows.Count - 1
                        szTitle = dtPayment.Rows(i).Item("pymTypeName") & ": " & dtPayment.Rows(i).Item("trnpymNo") & ": " & CDec(dtPayment.Rows(i).Item("trnpymAmt")).ToString("#,##0.00;-#,##0.00")
                        DrawRight(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                        If dtPayment.Rows(i).Item("pymtypeOthersText") IsNot DBNull.Value AndAlso dtPayment.Rows(i).Item("pymtypeOthersText") <> "" Then

                            szPOSRcpPymTypeText = dtPayment.Rows(i).Item("pymtypeOthersText")

                        End If
                        If dtPayment.Rows(i).Item("pymtypeSignBill") = True Then
                            bSignBill = True
                        End If
                    Next
                    If bSignBill Then
                        DrawOut("Signature", szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, CType(4, enumNextLine))
                    End If
                    If szPOSRcpPymTypeText <> "" Then
                        DrawLine(szDevIP)
                        szTitle = szPOSRcpPymTypeText
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                End If

                DrawLine(szDevIP)

                Dim bCustInfoPrinted As Boolean = False
                ' For this key code value the customer block is skipped. Otherwise a customer with
                ' cstid above 1 and a non-empty name prints the name, then the phone and card
                ' number when present.
                If clsKeyCode.GetKeyCode = "K3yHt6" Then

                ElseIf dtHdr.Rows(0).Item("cstid") > 1 AndAlso dtHdr.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstName") <> "" Then
                    bCustInfoPrinted = True
                    szTitle = dtHdr.Rows(0).Item("cstName")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    If dtHdr.Rows(0).Item("cstTel") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstTel") <> "" Then
                        szTitle = dtHdr.Rows(0).Item("cstTel")
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                    If dtHdr.Rows(0).Item("cstCardNum") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstCardNum") <> "" Then
                        szTitle = dtHdr.Rows(0).Item("cstCardNum")
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                End If

                ' For this key code value, module bit 4096 prints only the remarks. For other key
                ' codes with that bit and a named customer, the points earned, each redemption and
                ' the remarks follow. Without the bit, only the remarks print. With the bit set
                ' but no named customer, nothing prints here.
                If clsKeyCode.GetKeyCode = "BkJ8" Then
                    If (lModuleType And 4096) <> 0 Then
                        bCustInfoPrinted = True
                        If Not dtHdr.Rows(0).Item("trnhdrRemarks") Is DBNull.Value AndAlso dtHdr.Rows(0).Item("trnhdrRemarks") <> "" Then
                            szTitle = dtHdr.Rows(0).Item("trnhdrRemarks")
                            DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                        End If
                    End If
                Else
                    If (lModuleType And 4096) <> 0 Then
                        If dtHdr.Rows(0).Item("cstid") > 1 AndAlso dtHdr.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstName") <> "" Then
                            bCustInfoPrinted = True
                            Dim bPrintCust As Boolean = True

                            ' Points earned are hidden when trnhdrPointPrice is 0. They are also
                            ' hidden when earn-on-redeem is off and any payment is named 'Redeem'.
                            If mdUtil.mdVal(dtHdr.Rows(0).Item("trnhdrPointPrice")) = 0 Then
                                bPrintCust = False
                            ElseIf bEarnOnRedeem = False AndAlso dtPayment.Select("pymTypeName='Redeem'").Length > 0 Then
                                bPrintCust = False
                            End If

                            If bPrintCust Then
                                ' CInt rounds half to even, so a point value of 12.5 prints as 12
                                ' and 13.5 prints as 14.
                                szTitle = gszCustPointEarnWording & " : " & CInt(dtHdr.Rows(0).Item("trnhdrPointPrice"))

                                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                            End If
                            For i = 0 To dtPayment.Rows.Count - 1
                                If dtPayment.Rows(i).Item("pymTypeName") = "Redeem" Then
                                    ' Each 'Redeem' payment's trnpymNo is shown as points
                                    ' redeemed. On a void sale it is negated, so 200 prints as
                                    ' -200.
                                    Dim li As Integer = mdUtil.mdVal(dtPayment.Rows(i).Item("trnpymNo"))
                                    If dtHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineSalesVoid Then
                                        li = -1 * li
                                    End If
                                    szTitle = gszCustPointRedeemWording & " : " & li

                                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                                End If
                            Next


                            If Not dtHdr.Rows(0).Item("trnhdrRemarks") Is DBNull.Value AndAlso dtHdr.Rows(0).Item("trnhdrRemarks") <> "" Then
                                szTitle = dtHdr.Rows(0).Item("trnhdrRemarks")
                                DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                            End If

                        End If
                    Else
                        If Not dtHdr.Rows(0).Item("trnhdrRemarks") Is DBNull.Value AndAlso dtHdr.Rows(0).Item("trnhdrRemarks") <> "" Then
                            szTitle = dtHdr.Rows(0).Item("trnhdrRemarks")
                            DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                        End If
                    End If
                End If
                ' A non-empty delivery memo and a non-empty delivery address each print under
                ' their own rule and caption line.
                If Not dtHdr.Rows(0).Item("trnhdrDvMemo") Is DBNull.Value AndAlso dtHdr.Rows(0).Item("trnhdrDvMemo") <> "" Then
                    DrawLine(szDevIP)

                    szTitle = "Memo : "
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    szTitle = dtHdr.Rows(0).Item("trnhdrDvMemo")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                If Not dtHdr.Rows(0).Item("trnhdrDvAddr") Is DBNull.Value AndAlso dtHdr.Rows(0).Item("trnhdrDvAddr") <> "" Then
                    DrawLine(szDevIP)

                    szTitle = "Delivery Address : "
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                    szTitle = dtHdr.Rows(0).Item("trnhdrDvAddr")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

                If bCustInfoPrinted Then 'need to draw line only if there is custInfo
                    DrawLine(szDevIP)
                End If

                ' The tax summary prints a caption and a header row, then one row per sGST entry:
                ' marker and percent, net amount, and tax. For an inclusive print the net is
                ' LineAmt minus GSTAmt; for example, 106.00 minus 6.00 shows 100.00. For an
                ' exclusive print it is LineAmt. Rows come out in the Hashtable's enumeration
                ' order, which need not match the order the codes were added.
                If bTmp Then
                    If bTmp Then
                        szTitle = szBtmTaxCaption & " Summary :"
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                        szTitle = szBtmTaxCaption & "(" & mdConst.gszCurrencySymbol & ")"

                        DrawOut(szTitle, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                        szTitle = "Amount(" & mdConst.gszCurrencySymbol & ")"
                        DrawOut(szTitle, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                        For i = 0 To sGST.Count - 1

                            rptGSTCode = sGST.Values(i)
                            szTitle = rptGSTCode.szSign & " - " & rptGSTCode.decPercent.ToString("##0.####") & "%"
                            DrawOut(szTitle, szDevIP, 31, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                            If bGSTInclusive Then
                                szTitle = (rptGSTCode.decLineAmt - rptGSTCode.decGSTAmt).ToString("#,##0.00;-#,##0.00")
                            Else
                                szTitle = rptGSTCode.decLineAmt.ToString("#,##0.00;-#,##0.00")
                            End If
                            DrawOut(szTitle, szDevIP, 32, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)

                            szTitle = rptGSTCode.decGSTAmt.ToString("#,##0.00;-#,##0.00")
                            DrawOut(szTitle, szDevIP, 33, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                        Next
                    End If
                End If

                ' The footer text from result set 1 is centred as the last receipt-specific line.
                szTitle = szSignBtm
                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            Else
                ' A bill prints the customer's name, phone and card between two rules, then states
                ' that it is not a receipt.
                If dtHdr.Rows(0).Item("cstid") > 1 AndAlso dtHdr.Rows(0).Item("cstName") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstName") <> "" Then
                    DrawLine(szDevIP)
                    szTitle = dtHdr.Rows(0).Item("cstName")
                    DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    If dtHdr.Rows(0).Item("cstTel") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstTel") <> "" Then
                        szTitle = dtHdr.Rows(0).Item("cstTel")
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                    If dtHdr.Rows(0).Item("cstCardNum") IsNot DBNull.Value AndAlso dtHdr.Rows(0).Item("cstCardNum") <> "" Then
                        szTitle = dtHdr.Rows(0).Item("cstCardNum")
                        DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                    DrawLine(szDevIP)
                End If
                szTitle = "This is not a receipt."
                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' A non-empty Str11 is centred on both receipts and bills.
            If _dsPnt.Tables("RptOther")(0).Item("Str11") IsNot DBNull.Value AndAlso _dsPnt.Tables("RptOther")(0).Item("Str11") <> "" Then
                szTitle = _dsPnt.Tables("RptOther")(0).Item("Str11")
                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' This credit line is printed on finalized receipts only.
            If bRcp Then
                szTitle = "Power by vendor.example"
                DrawCentre(szTitle, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' The trailing text is a space, a line break and a single dot, drawn after all content
            ' and before the drawer and end calls.
            szTitle = " " & vbCrLf & "."
            DrawOut(szTitle, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            ' OpenDrawer is sent before DrawEnd, so it reaches the device ahead of the closing
            ' call.
            If bOpenDrawer Then
                OpenDrawer(szDevIP)
            End If
            DrawEnd(szDevIP)
        Catch ex As Exception
            ' Any failure is rethrown to the caller, including a missing settings row or a missing
            ' column. Drawing stops at the point of failure, and DrawEnd is not reached.
            Throw ex
        End Try
    End Sub
End Class
