' Builds the data for the sales, cash-drawer and commission reports of the POS printing class and
' starts printing them. GetSalesItemTrans fills the szSQL_SalesItemTrans template with filters
' chosen by report type, runs it as one batch and names each returned table by its position. The
' Rpt_ methods first settle the batch range or date range, then load the data through
' SQL_SalesItemTrans or SQL_ChrOpen. Only after that do they set the shared print fields
' (_nStyle1, _szPrintTitle, _enumPntType, _szPntName) and call StartPrint. The data must come
' first, because the printer name is read from the TPntInfo table held in _dsPnt.
Imports CtrlLock.clsKeyCode
Imports CtrlLlsen.mdSqlComm
Imports CtrlLlsen.mdDBUtil
Imports System.Drawing.Printing
Imports mPos.mdConst


Partial Public Class clsPrintPOS


#Region "Language"
    ''' <summary>
    ''' Returns Nothing for any nType outside 1–8 and 11–15, for example 9 or 10, and also when the
    ''' connection check fails. The batch types (1–8) filter by transaction-id range and cashier
    ''' batch, while the date types (11–15) filter by creation date.
    ''' </summary>
    Public Shared Function GetSalesItemTrans(ByVal nType As Integer, ByVal nBatch As Integer, ByVal nBatchFrom As Integer, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal szMachineName As String, ByVal bEOD As Boolean, ByVal bSchTime As Boolean) As DataSet

        Dim ds As New DataSet

        Dim szSQL As String
        Dim szSQLChk As String = ""
        Dim szSQLChkTTrn As String = ""
        Dim szSQLChkWhTrn As String = ""
        Dim szSQLKnkOffCashType As String = ""
        Dim szSQLKnkOffOthType As String = ""
        Dim szSQLChkTWhTrn As String = ""
        Dim szZRptRcpPrfx As String = ""
        Dim szZRptRcpPrfxTh As String = ""
        Dim szZRptRcpPrfxTTrnHdr As String = ""
        Dim szSQLChkKnOff As String = ""

        Dim nDayShiftMTime As Integer

        ' Converts the configured day-shift time into minutes after midnight. For example, 06:30
        ' becomes 6*60+30 = 390, and that value goes into template slot 18.
        nDayShiftMTime = mdConst.gdtTimeDayShift.Hour * 60 + gdtTimeDayShift.Minute

        ' Only when the key code equals this fixed value and alternate receipts are off do the
        ' queries leave out headers carrying the configured receipt prefix. Three copies are
        ' built, one bare, one for the th alias and one for TTrnHdr, because the template refers
        ' to the header table in these three ways.
        If clsKeyCode.GetKeyCode() = "C7yR" AndAlso gbAlternateRcp = False Then
            szZRptRcpPrfx = " AND trnhdrRcpPrfx<>'" & mdSQLMkStr(mdConst.gszRcpPrefix) & "' "
            szZRptRcpPrfxTh = " AND th.trnhdrRcpPrfx<>'" & mdSQLMkStr(mdConst.gszRcpPrefix) & "' "
            szZRptRcpPrfxTTrnHdr = " AND TTrnHdr.trnhdrRcpPrfx<>'" & mdSQLMkStr(mdConst.gszRcpPrefix) & "' "
        End If


        ' The three szSQLChk variants keep only billed headers, dropping the unbilled and
        ' terminated types. Each one matches a different way the template names the header table.
        szSQLChk = " AND trnhdrType<>" & enumTrnhdrTerminateOrder.TypeUnBilled & " AND trnhdrType<>" & enumTrnhdrTerminateOrder.TypeTerminate & szZRptRcpPrfx
        szSQLChkTTrn = " AND TTrnHdr.trnhdrType<>" & enumTrnhdrTerminateOrder.TypeUnBilled & " AND TTrnHdr.trnhdrType<>" & enumTrnhdrTerminateOrder.TypeTerminate & szZRptRcpPrfxTTrnHdr
        szSQLChkKnOff = " AND th.trnhdrType<>" & enumTrnhdrTerminateOrder.TypeUnBilled & " AND th.trnhdrType<>" & enumTrnhdrTerminateOrder.TypeTerminate & szZRptRcpPrfxTh
        ' The WhTrn filters do the opposite and keep only unbilled and terminated headers. They
        ' feed slots 12 and 14, while the cash knock-off filter in slot 13 carries only the prefix
        ' condition and no type condition.
        szSQLChkWhTrn = " AND trnhdrType IN (" & enumTrnhdrTerminateOrder.TypeUnBilled & "," & enumTrnhdrTerminateOrder.TypeTerminate & ")" & szZRptRcpPrfx
        szSQLKnkOffCashType = szZRptRcpPrfx
        szSQLKnkOffOthType = " AND trnhdrType IN (" & enumTrnhdrTerminateOrder.TypeOthers & "," & enumTrnhdrTerminateOrder.TypeMixed & ")" & szZRptRcpPrfx
        szSQLChkTWhTrn = " AND th.trnhdrType IN (" & enumTrnhdrTerminateOrder.TypeUnBilled & "," & enumTrnhdrTerminateOrder.TypeTerminate & ")" & szZRptRcpPrfxTh

        ' Types 1–8 are batch reports. Slots 2 and 3 receive SQL subqueries for the start and end
        ' times rather than literal dates.
        If (nType = 1 Or nType = 2 Or nType = 3 Or nType = 4 Or nType = 5 Or nType = 6 Or nType = 7 Or nType = 8) Then
            If bEOD Then
                ' End-of-day form: the start time is the earliest create time of batch @BatchFrom
                ' and the end is the latest of @BatchNo, with no machine filter on headers. Slots
                ' 7 and 8 stay empty, and slot 9 spans every cashier batch from @BatchFrom to
                ' @BatchNo. Slot 10 gets nBatchFrom+1, so after a close at batch 12 it receives
                ' 13, and slot 11 gets 1.
                szSQL = String.Format(szSQL_SalesItemTrans,
                                      nBatch,
                                      mdSQLMkStr(Environment.MachineName),
                                      "select MIN(chrtrnCreateTime) from TChrTrn where (chrtrnBatch=@BatchFrom) ", _
                                      "select MAX(chrtrnCreateTime) from TChrTrn where (chrtrnBatch=@BatchNo) ", _
                                      " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLChk, _
                                      " th.trnhdrid > @trhhdridStart and th.trnhdrid <= @trhhdridEnd " & szSQLChkKnOff, _
                                      " TTrnHdr.trnhdrid > @trhhdridStart and TTrnHdr.trnhdrid <= @trhhdridEnd " & szSQLChkTTrn, _
                                      "", _
                                      "", _
                                      "(chrtrnBatch>=@BatchFrom and chrtrnBatch<=@BatchNo)", _
                                      nBatchFrom + 1,
                                      1,
                                      " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLChkWhTrn, _
                                      " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLKnkOffCashType, _
                                      " th.trnhdrid > @trhhdridStart and th.trnhdrid <= @trhhdridEnd " & szSQLChkTWhTrn, _
                                      " AND (trndtlLineType <>" & enumTrnDtlType.TypeItemOptionDescription & " AND trndtlLineType <>" & enumTrnDtlType.TypeItemLinkDescription & ") ", _
                                      " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLKnkOffOthType, _
                                      " trnknkoffCreateDate between @dtFrom and @dtTo ", _
                                      nDayShiftMTime) & vbCrLf
            Else
                ' Single-cashier form: the start and end come from this machine's open record
                ' (type 1) and its type 2 or 7 record within @BatchNo. Every header filter is also
                ' limited to @CashierMachineName. An empty szMachineName leaves out the LogDevName
                ' condition in slot 8. Slot 10 gets nBatchFrom unchanged and slot 11 gets 0.
                szSQL = String.Format(szSQL_SalesItemTrans,
                                      nBatch,
                                      mdSQLMkStr(Environment.MachineName),
                                      "select chrtrnCreateTime from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo",
                                      "select chrtrnCreateTime from VChrTrn where  MachineName=@CashierMachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo", _
                                      "  MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLChk, _
                                      "  th.MachineName=@CashierMachineName and  th.trnhdrid > @trhhdridStart and th.trnhdrid <= @trhhdridEnd " & szSQLChkKnOff, _
                                      "  trnhdrmcname.docName=@CashierMachineName and TTrnHdr.trnhdrid > @trhhdridStart and TTrnHdr.trnhdrid <= @trhhdridEnd " & szSQLChkTTrn, _
                                      mdSQLMkStr(szMachineName),
                                      If(szMachineName = "", "", "  and LogDevName=@CashierMachineName "),
                                      "MachineName=@CashierMachineName and  chrtrnBatch=@BatchNo",
                                      nBatchFrom,
                                      0,
                                      " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLChkWhTrn, _
                                      " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLKnkOffCashType, _
                                       " th.MachineName=@CashierMachineName and th.trnhdrid > @trhhdridStart and th.trnhdrid <= @trhhdridEnd " & szSQLChkTWhTrn, _
                                      " AND (trndtlLineType <>" & enumTrnDtlType.TypeItemOptionDescription & " AND trndtlLineType <>" & enumTrnDtlType.TypeItemLinkDescription & ") ", _
                                      " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szSQLKnkOffOthType, _
                                      " trnknkoffCreateDate between @dtFrom and @dtTo ", _
                                      nDayShiftMTime) & vbCrLf
            End If
        ElseIf (nType = 11 Or nType = 12 Or nType = 13 Or nType = 14 Or nType = 15) Then
            ' When bSchTime is set, the dates are used exactly as given. Otherwise the start and
            ' end each pass through clsCommon.GetDayShiftedTime, with True for the start and False
            ' for the end.
            If bSchTime Then

            Else
                dtFrom = clsCommon.GetDayShiftedTime(dtFrom, True)
                dtTo = clsCommon.GetDayShiftedTime(dtTo, False)
            End If
            ' The dates are embedded as quoted 'yyyy-MM-dd HH:mm:ss' literals in slots 2 and 3.
            ' The batch slots 10 and 11 are both 0 here, and no header filter checks the machine
            ' name.
            szSQL = String.Format(szSQL_SalesItemTrans,
                                  nBatch,
                                  mdSQLMkStr(Environment.MachineName),
                                  "'" & dtFrom.ToString("yyyy-MM-dd HH:mm:ss") & "'", _
                                  "'" & dtTo.ToString("yyyy-MM-dd HH:mm:ss") & "'", _
                                  " trnhdrCreateDate between @dtFrom and @dtTo " & szSQLChk, _
                                  " th.trnhdrCreateDate between @dtFrom and @dtTo " & szSQLChkKnOff, _
                                  " StoTransCreateDate between @dtFrom and @dtTo ", _
                                  mdSQLMkStr(szMachineName),
                                  " ",
                                  " chrtrnCreateTime between @dtFrom and @dtTo  ",
                                  0,
                                  0,
                                  " trnhdrCreateDate between @dtFrom and @dtTo " & szSQLChkWhTrn, _
                                      " trnhdrCreateDate between @dtFrom and @dtTo " & szSQLKnkOffCashType, _
                                      " th.trnhdrCreateDate between @dtFrom and @dtTo " & szSQLChkTWhTrn, _
                                      " AND (trndtlLineType <>" & enumTrnDtlType.TypeItemOptionDescription & " AND trndtlLineType <>" & enumTrnDtlType.TypeItemLinkDescription & ") ", _
                                      " trnhdrCreateDate between @dtFrom and @dtTo " & szSQLKnkOffOthType, _
                                      " trnknkoffCreateDate between @dtFrom and @dtTo ", _
                                        nDayShiftMTime) & vbCrLf
        Else
            Return Nothing
        End If

        ' The batch runs on a fresh connection. A failed connection check returns Nothing, so
        ' callers get no partial DataSet.
        Using cSB As New clsSQLConn(mdGetSQLConnectString())
            cSB._nCmdTimeOut = 0
            If cSB.IsConnOK(False) Then
                cSB.FillData(szSQL, ds)
            Else
                Return Nothing
            End If
        End Using

        ' Names are assigned by result-set position, so the template must return its SELECTs in
        ' exactly this order, and at least 69 of them. A shorter result makes the Tables(index)
        ' access throw, and a reordered one silently puts data under the wrong names. The report
        ' drawing code looks these tables up by name.
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "TPntInfo"
        ds.Tables(2).TableName = "VChrTrn"
        ds.Tables(3).TableName = "VTrnPymCash"
        ds.Tables(4).TableName = "VTrnFull"
        ds.Tables(5).TableName = "Tranaction"
        ds.Tables(6).TableName = "VTrnPymOther"
        ds.Tables(7).TableName = "VTrnPymGroup"
        ds.Tables(8).TableName = "VTrnPymTotalCash"
        ds.Tables(9).TableName = "VTrnDtlGroupSubItem"
        ds.Tables(10).TableName = "VTrnDtlGroupItem"
        ds.Tables(11).TableName = "TrnHdrSumAmount"
        ds.Tables(12).TableName = "SaleByCat"
        ds.Tables(13).TableName = "SaleByStoCat"
        ds.Tables(14).TableName = "SaleByStoItem"
        ds.Tables(15).TableName = "OnHour"
        ds.Tables(16).TableName = "TransCreateBy"
        ds.Tables(17).TableName = "SalesDesp1byCat"
        ds.Tables(18).TableName = "CommissionByCapturnDetail"
        ds.Tables(19).TableName = "CommissionByCapturnSum"
        '--------------------------------------------------
        ds.Tables(20).TableName = "BillUserName"
        ' Result sets 20–30 hold cashier-level summaries: bill users, drawer records grouped by
        ' type and machine, and log totals for deletes, modifications, voids and drawer openings.
        ds.Tables(21).TableName = "ChrTrnGroupByType"
        ds.Tables(22).TableName = "LogTotalDeleteItem"
        ds.Tables(23).TableName = "LogTotalModifyItem"
        ds.Tables(24).TableName = "LogTotalDeleteTable"
        ds.Tables(25).TableName = "LogTotalVoid"
        ds.Tables(26).TableName = "LogTotalOpenDrawer"
        ds.Tables(27).TableName = "SalesByBillUserName"
        ds.Tables(28).TableName = "MultiChrTrnGroupByMachineName"
        ds.Tables(29).TableName = "MultiChrTrnGroupByType"
        ds.Tables(30).TableName = "SalesByBillUserNameDetail"
        '--------------------------------------------------
        ds.Tables(31).TableName = "TotalSalesByItemGroupByKitchen"
        ds.Tables(32).TableName = "TotalSalesByTranaction"
        ds.Tables(33).TableName = "TotalProperty"
        ds.Tables(34).TableName = "RoundAmount"
        '-----------
        ds.Tables(35).TableName = "StatisticPax"
        ds.Tables(36).TableName = "StatisticItem"
        ds.Tables(37).TableName = "StatisticTrans"
        ds.Tables(38).TableName = "StatisticTakeAway"
        ds.Tables(39).TableName = "StatisticDineIn"
        ds.Tables(40).TableName = "StatisticAllQty"
        '-----
        ds.Tables(41).TableName = "MediaOther"
        ds.Tables(42).TableName = "MediaCash"
        ds.Tables(43).TableName = "SvcFee"
        ds.Tables(44).TableName = "GovFee"
        ds.Tables(45).TableName = "DiscountByPercent"
        ds.Tables(46).TableName = "DiscountByFixAmount"
        ds.Tables(47).TableName = "ChrList"
        ds.Tables(48).TableName = "ChrListGroupByMachine"
        ds.Tables(49).TableName = "DepositTrnHdrSumAmount"
        ds.Tables(50).TableName = "DepositTransaction"
        ds.Tables(51).TableName = "DepositVTrnPymOther"
        ds.Tables(52).TableName = "DepositVTrnPymGroup"
        ds.Tables(53).TableName = "DepositVTrnPymTotalCash"
        ds.Tables(54).TableName = "DiscountByItem"
        ds.Tables(55).TableName = "LogTotalReprintDepartment"
        ds.Tables(56).TableName = "DiscountTransactions"
        ds.Tables(57).TableName = "ExtraChargesTransactions"
        ds.Tables(58).TableName = "InvoiceTrnHdrSumAmount"
        ds.Tables(59).TableName = "VTrnKnkOff"
        ds.Tables(60).TableName = "VKnkOffPymOthers"
        ds.Tables(61).TableName = "VKnkOffTotalCash"
        ds.Tables(62).TableName = "InvOutstandingAmt"
        ds.Tables(63).TableName = "StockBalanceAmt"
        ds.Tables(64).TableName = "LastEODRecord"
        ds.Tables(65).TableName = "StockDepositExpiredItem"
        ds.Tables(66).TableName = "VTrnPymTotal"
        ds.Tables(67).TableName = "VTrnPymMachine"
        ds.Tables(68).TableName = "DepositVTrnPymMachine"

        ' The stock worksheet table is added only when this machine's registry setting is "1". It
        ' is appended after the 69 named tables and found by name, not by position.
        If mdRegistry.mdRegGetLocalMachineString("RptShowStockBalance", "0") = "1" Then

            ' Lists active store items for branch gnBchid over a range running from 1970-01-01 to
            ' now.
            Dim szSQLStockIn As String = clsCommon.SQLStoreTransList(New DateTime(1970, 1, 1), Now, 1, -1, gnBchid, False, "stoitmActive=1", False)
            Dim dtStockIn = New DataTable
            Using cSB As New clsSQLConn(mdGetSQLConnectString())
                cSB._nCmdTimeOut = 0
                If cSB.IsConnOK(False) Then
                    ' If this connection fails, the empty DataTable is still added under the name
                    ' StockPhyWorksheet, so code looking for it by name still finds a table.
                    cSB.FillData(szSQLStockIn, dtStockIn)
                End If
            End Using
            ds.Tables.Add(dtStockIn)
            ds.Tables(ds.Tables.Count - 1).TableName = "StockPhyWorksheet"

        End If

        Return ds
    End Function
#End Region


    ''' <summary>
    ''' Prints the batch-based sales report. Passing nBatchFrom = -1 together with bEOD asks the
    ''' method to find the start batch itself.
    ''' </summary>
    Public Sub Rpt_SalesItemTrans_Chr(ByVal nType As Integer, ByVal szPrintTitle As String, _
                                      ByVal nBatch As Integer, ByVal nBatchFrom As Integer, ByVal szMachineName As String, ByVal bEOD As Boolean, _
                                      Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, _
                                      Optional ByVal szBmpFile As String = "")
        Dim szSQL As String
        ' Looks up the newest close record among earlier batches. For example, with nBatch 20 and
        ' the latest earlier close in batch 17, nBatchFrom becomes 17. When there is no row or the
        ' value is null, it falls back to 0.
        If bEOD AndAlso nBatchFrom = -1 Then
            Dim ds As New DataSet
            szSQL = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & nBatch & " and chrtrnType=" & enumChrType.TypeClose & " order by chrtrndbid desc "
            mdSQLFillData(szSQL, ds)
            If ds.Tables(0).Rows.Count = 0 OrElse ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                nBatchFrom = 0
            Else
                nBatchFrom = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        ' Loads the report data before any print field is set, because the printer lookups below
        ' read TPntInfo from _dsPnt.
        SQL_SalesItemTrans(nType, nBatch, nBatchFrom, Nothing, Nothing, szMachineName, bEOD, False)

        ' When the key code equals this fixed value, the data is loaded but nothing is printed.
        ' The eyewear start-up type also stops here without printing.
        If clsKeyCode.GetKeyCode() <> "pKhG54" Then
            If gStartUpType = enumStartUpType.POS_Eyewear Then
                Exit Sub
            End If


            ' These shared fields tell the drawing code which report layout to draw and whether it
            ' is the end-of-day variant.
            _nStyle1 = nType
            _szPrintTitle = szPrintTitle

            _enumPntType = enumPntDrw.CashClose
            _bEOD = bEOD

            ' Given a bitmap file name, the method calls the StartPrint overload with the company
            ' table and paper type. It skips the printer-name checks used on the other path.
            If szBmpFile <> "" Then
                StartPrint(Nothing, Nothing, "", _dsPnt.Tables("TCompany"), _enumPntType, nPaperType, szBmpFile)
            Else
                ' With no printer row for this machine, it falls back to a row registered under
                ' '(local)'. In that case it sets a fixed printer name and _bDemo before printing.
                ' If no such row exists either, nothing prints.
                If _dsPnt.Tables("TPntInfo").Rows.Count = 0 Then
                    Dim dsI As New DataSet
                    szSQL = "Select * from TPntInfo where piType=1 AND piPCName=N'(local)'; "
                    mdSQLFillData(szSQL, dsI)
                    If dsI.Tables(0).Rows.Count > 0 Then
                        _szPntName = dsI.Tables(0).Rows(0)("piDevName")
                        _szPntName = "Microsoft XPS Document Writer"
                        _bDemo = True
                        StartPrint()
                    End If
                ElseIf _dsPnt.Tables("TPntInfo").Rows.Count > 0 Then
                    ' A null or empty device name ends the method quietly, with no message and no
                    ' print.
                    If IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0)("piDevName")) = True Then Exit Sub
                    If _dsPnt.Tables("TPntInfo").Rows(0)("piDevName") = "" Then Exit Sub

                    _szPntName = _dsPnt.Tables("TPntInfo").Rows(0)("piDevName")
                    StartPrint()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Prints a date-range sales report. It passes batch 0, an empty machine name and no end-of-day
    ''' flag, so nType should be one of the date types 11–15.
    ''' </summary>
    Public Sub Rpt_SalesItemTrans_Date(ByVal nType As Integer, ByVal szPrintTitle As String, _
                                      ByVal dtFrom As Date, ByVal dtTo As Date, ByVal bSchTime As Boolean)
        Dim szSQL As String
        SQL_SalesItemTrans(nType, 0, 0, dtFrom, dtTo, "", False, bSchTime)
        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = enumPntDrw.CashClose

        ' When there is no printer row, or the device name is null or empty, nothing prints and no
        ' message is shown.
        If _dsPnt.Tables("TPntInfo").Rows.Count > 0 Then
            If IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0)("piDevName")) = True Then Exit Sub
            If _dsPnt.Tables("TPntInfo").Rows(0)("piDevName") = "" Then Exit Sub

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0)("piDevName")
            StartPrint()
        End If

    End Sub

    ''' <summary>
    ''' Replaces _dsPnt with a three-table set: the first company row, this machine's type-1 printer
    ''' row, and the single VChrTrn record whose chrtrndbid matches. _dtCompInfo also points at the
    ''' company table.
    ''' </summary>
    Public Sub SQL_ChrOpen(ByVal _Parent As Object, ByVal nType As Integer, ByVal nChrtrndbid As Integer, ByVal szCashierMachineName As String)
        Dim ds As New DataSet
        Dim szSQL As String

        szSQL = "select top 1 * from TCompany; "
        ' Printer rows are matched on this machine's own name.
        szSQL += "Select * from TPntInfo where piType=1 AND piPCName='" & mdSQLMkStr(Environment.MachineName) & "'; "
        szSQL += "select  * from VChrTrn where chrtrndbid=" & nChrtrndbid & "; "


        mdSQLFillData(szSQL, ds)
        _dtCompInfo = ds.Tables(0)
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "TPntInfo"
        ds.Tables(2).TableName = "VChrTrn"

        _dsPnt = ds
    End Sub

    ''' <summary>
    ''' Prints a single cash-drawer slip for one VChrTrn record. The data is loaded by SQL_ChrOpen,
    ''' not by the sales query.
    ''' </summary>
    Public Sub Rpt_Chr(ByVal _Parent As Object, ByVal ChrType As enumChrType, ByVal szPrintTitle As String, ByVal nBatch As Integer, ByVal szCashierMachineName As String, ByVal nChrtrndbid As Integer, _
                        Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, _
                        Optional ByVal szBmpFile As String = "")
        SQL_ChrOpen(_Parent, ChrType, nChrtrndbid, szCashierMachineName)
        _nStyle1 = ChrType

        ' Only open, expenses, additional-cash and bank-in records have a slip layout. Any other
        ' type, close included, returns after the data has been loaded and before anything prints.
        If ChrType = enumChrType.TypeOpen Then
            _enumPntType = enumPntDrw.CashOpen
        ElseIf ChrType = enumChrType.TypeExpenses Then
            _enumPntType = enumPntDrw.CashExpenses
        ElseIf ChrType = enumChrType.TypeAdditionalCash Then
            _enumPntType = enumPntDrw.CashAdditionalCash
        ElseIf ChrType = enumChrType.TypeBankIn Then
            _enumPntType = enumPntDrw.CashBankIn
        Else
            Exit Sub
        End If

        If szBmpFile <> "" Then
            ' With a bitmap file, the printer-name checks are skipped, the same as in
            ' Rpt_SalesItemTrans_Chr.
            StartPrint(Nothing, Nothing, "", _dsPnt.Tables("TCompany"), _enumPntType, nPaperType, szBmpFile)
        Else
            If _dsPnt.Tables("TPntInfo").Rows.Count > 0 Then
                If IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0)("piDevName")) = True Then Exit Sub
                If _dsPnt.Tables("TPntInfo").Rows(0)("piDevName") = "" Then Exit Sub

                _szPntName = _dsPnt.Tables("TPntInfo").Rows(0)("piDevName")
                StartPrint()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Date-range version of the captain commission detail report. Unlike the sales report, it
    ''' warns the user and stops when VTrnFull has no rows.
    ''' </summary>
    Public Sub Rpt_ComissionByCaptainDetail_Date(ByVal _Parent As Object, ByVal nType As Integer, ByVal szPrintTitle As String, _
                                      ByVal dtFrom As Date, ByVal dtTo As Date, ByVal bSchTime As Boolean)
        Dim szSQL As String
        SQL_SalesItemTrans(nType, 0, 0, dtFrom, dtTo, "", False, bSchTime)

        ' VTrnFull is result set 4 of the sales query. An empty result there means there are no
        ' transactions in range, so printing is skipped.
        If _dsPnt.Tables("VTrnFull").Rows.Count = 0 Then
            MsgBox("No item To Print", MsgBoxStyle.Information)
            Exit Sub
        End If

        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = enumPntDrw.CommissionByCaptainDetail

        If _dsPnt.Tables("TPntInfo").Rows.Count > 0 Then
            If IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0)("piDevName")) = True Then Exit Sub
            If _dsPnt.Tables("TPntInfo").Rows(0)("piDevName") = "" Then Exit Sub

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0)("piDevName")
            StartPrint()
        End If

    End Sub

    ''' <summary>
    ''' Batch version of the commission detail report. It finds the start batch the same way as
    ''' Rpt_SalesItemTrans_Chr, but it has no key-code or start-up-type check and no bitmap path.
    ''' </summary>
    Public Sub Rpt_ComissionByCaptainDetail_Chr(ByVal _Parent As Object, ByVal nType As Integer, ByVal szPrintTitle As String, _
                                      ByVal nBatch As Integer, ByVal nBatchFrom As Integer, ByVal szMachineName As String, ByVal bEOD As Boolean)
        If bEOD AndAlso nBatchFrom = -1 Then
            Dim ds As New DataSet
            Dim szSQL As String
            szSQL = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & nBatch & " and chrtrnType=" & enumChrType.TypeClose & " order by chrtrndbid desc "
            mdSQLFillData(szSQL, ds)
            If ds.Tables(0).Rows.Count = 0 OrElse ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                nBatchFrom = 0
            Else
                nBatchFrom = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        SQL_SalesItemTrans(nType, nBatch, nBatchFrom, Nothing, Nothing, szMachineName, bEOD, False)

        ' The check happens after the query, so the data is always fetched even when the user only
        ' gets the "No item" message.
        If _dsPnt.Tables("VTrnFull").Rows.Count = 0 Then
            MsgBox("No item To Print", MsgBoxStyle.Information)
            Exit Sub
        End If

        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = enumPntDrw.CommissionByCaptainDetail

        If _dsPnt.Tables("TPntInfo").Rows.Count > 0 Then
            If IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0)("piDevName")) = True Then Exit Sub
            If _dsPnt.Tables("TPntInfo").Rows(0)("piDevName") = "" Then Exit Sub

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0)("piDevName")
            StartPrint()
        End If

    End Sub
End Class
