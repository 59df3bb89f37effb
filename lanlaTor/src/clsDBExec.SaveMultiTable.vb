' Turns the unpaid lines of several open orders into one sales transaction by building a single
' T-SQL batch and running it in one call. The batch checks a version setting, takes an exclusive
' application lock inside a transaction, and confirms that the caller's order and line row
' versions still match. It then rejects any order carrying a header discount and writes one
' TTrnDtl row and its TStoTrans stock movements per unpaid line. After that it writes one TTrnHdr
' header with the accumulated cost, tax and service totals, plus the TTrnPym payment rows, and
' stores the last used ids back in TCommon. The batch's last result is either the new trnhdrid,
' which is added to lstPntHdrid and makes the function return True, or a text message that is
' passed back through szErr.
Option Strict Off

Partial Public Class clsDBExec

    ''' <summary>
    ''' Preconditions: lsthdrid needs at least one id, because the first id is read directly for the
    ''' bill user. dtTrnHdr needs a first row with CardNum, trnhdrPymType and the amount columns
    ''' used below. dtTrnHdr is ByRef because its trnhdrType may be defaulted and is then reset
    ''' after the header is built. When szDevName is empty, the device name falls back to the local
    ''' machine name.
    ''' </summary>
    Public Shared Function SaveMultiTable(ByVal lsthdrid As List(Of Integer), ByVal szUserName As String, ByRef szErr As String, ByRef dtTrnHdr As DataTable, ByRef lstPntHdrid As List(Of Integer), ByVal dtPym As DataTable, ByRef dtOdrHdrRowVer As DataTable, ByRef dtOdrDtlRowVer As DataTable, Optional ByVal szDevName As String = "") As Boolean
        Dim ds As DataSet
        Dim szSQL As String
        Dim nNETSPointsPymTypeid As Int32
        Dim ds1 As DataSet
        Dim bRet As Boolean = False
        Dim szWhere As String, szSet As String
        Dim cc As Integer = 0
        Dim qrcc As Integer = 0
        Dim i As Int32
        Dim j As Int32

        Dim szTVal As String = ""
        cc = 0
        qrcc = 0
        ' Four statements go out in one call, so the result tables arrive in this fixed order:
        ' credit card setting, QR setting, the 'CC MC' type, then the 'QR MC' type. Indexes 0 to 3
        ' below depend on that order.
        szTVal = szTVal & " SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommColumn.commSYSCreditCardPymtypeid & "; "
        szTVal = szTVal & " SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommColumn.commSYSQRPymtypeid & "; "
        szTVal = szTVal & " select pymtypeid from TPymType where pymtypeName='CC MC' ; "
        szTVal = szTVal & " select pymtypeid from TPymType where pymtypeName='QR MC' ; "
        ds = New DataSet
        mdSqlComm.mdSQLFillData(szTVal, ds, Nothing)
        ' Rows(0) on the first two tables assumes the TCommon rows exist. Only a DBNull value is
        ' mapped to a default, which is 0 for the first setting and 1 for the QR setting.
        nNETSPointsPymTypeid = If(IsDBNull(ds.Tables(0).Rows(0)("comInt32")), 0, ds.Tables(0).Rows(0)("comInt32"))
        Dim cQRPymtypeid As Int32 = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")), 1, ds.Tables(1).Rows(0)("comInt32"))

        ' cc and qrcc hold the payment type ids named 'CC MC' and 'QR MC', or 0 when the name is
        ' missing or null. Later they decide which payment rows get the card detail columns copied
        ' from dtTrnHdr.
        cc = If(ds.Tables(2).Rows.Count = 0 OrElse ds.Tables(2)(0)(0) Is DBNull.Value, 0, mdVal(ds.Tables(2)(0)(0)))
        qrcc = If(ds.Tables(3).Rows.Count = 0 OrElse ds.Tables(3)(0)(0) Is DBNull.Value, 0, mdVal(ds.Tables(3)(0)(0)))

        ' A null type is replaced before the batch is built, because the receipt numbering step
        ' converts this value with CInt and would fail on DBNull.
        If dtTrnHdr.Rows(0)("trnhdrType") Is DBNull.Value Then
            dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales
        End If
        Dim szWhere2 As String = ""
        szSet = ""
        Dim szSet2 As String = ""
        szWhere = ""


        szSQL = ""
        ' Every variable is declared once at the top of the batch and lives for the whole batch.
        ' The per-line SQL emitted for each order therefore reuses the same variables, and each
        ' one keeps its last value until that line's code reassigns it.
        szSQL = szSQL & " declare @StoTransid int " & vbCrLf
        szSQL = szSQL & " declare @odrdtlid int " & vbCrLf
        szSQL = szSQL & " declare @Qty float " & vbCrLf
        szSQL = szSQL & " DECLARE @tmpBit bit " & vbCrLf
        szSQL = szSQL & " DECLARE @OrderNo nvarchar(255) " & vbCrLf
        szSQL = szSQL & " declare @docUserNameid int " & vbCrLf
        szSQL = szSQL & " declare @docOrderNoid int " & vbCrLf
        szSQL = szSQL & " declare @TotalAmt money " & vbCrLf
        szSQL = szSQL & " declare @trnhdrid int " & vbCrLf
        szSQL = szSQL & " declare @trnhdrRcpid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlIndex int " & vbCrLf
        szSQL = szSQL & " declare @mnitmid int " & vbCrLf
        szSQL = szSQL & " declare @stoitmid int " & vbCrLf
        szSQL = szSQL & " declare @catitmid int " & vbCrLf
        szSQL = szSQL & " declare @stoitmType int " & vbCrLf
        szSQL = szSQL & " declare @trndtlCommission money " & vbCrLf
        szSQL = szSQL & " declare @trndtlTypeCommissionPercent bit " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp1id int " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp2id int " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp3id int " & vbCrLf
        szSQL = szSQL & " declare @trndtlPrice money " & vbCrLf
        szSQL = szSQL & " declare @ktnid int " & vbCrLf
        szSQL = szSQL & " declare @KtnName nvarchar(4000) " & vbCrLf
        szSQL = szSQL & " declare @docid3 int " & vbCrLf
        szSQL = szSQL & " declare @Cost money " & vbCrLf
        szSQL = szSQL & " declare @TotalCost money " & vbCrLf
        szSQL = szSQL & " declare @stoitmMvAvg money " & vbCrLf
        szSQL = szSQL & " declare @odrdtlTakeAway bit " & vbCrLf
        szSQL = szSQL & " declare @docKtnNameid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRcpLineAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlSpCat int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRcpName nvarchar(100) " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp1 nvarchar(1000) " & vbCrLf
        szSQL = szSQL & " declare @odrdtlDesp3 nvarchar(1000) " & vbCrLf
        szSQL = szSQL & " declare @trndtlRcpNameid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlPropAddAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlPropMinusAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlPropMinusPercent money " & vbCrLf
        szSQL = szSQL & " declare @cstid int " & vbCrLf
        szSQL = szSQL & " declare @catNameid int " & vbCrLf
        szSQL = szSQL & " declare @catName nvarchar(250) " & vbCrLf
        szSQL = szSQL & " declare @trndtlLineType int " & vbCrLf
        szSQL = szSQL & " declare @trndtlOrderByUserDocid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlOrderTime datetime " & vbCrLf
        szSQL = szSQL & " declare @docMachineNameid int " & vbCrLf
        szSQL = szSQL & " declare @docBillUserid int " & vbCrLf
        szSQL = szSQL & " declare @docRdmPhoneNumberid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRdmPoint int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRdmMbinfid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRdmPsvid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlPointPrice money " & vbCrLf
        szSQL = szSQL & " declare @trndtlTypePointPricePercent bit " & vbCrLf
        szSQL = szSQL & " declare @trnhdrPointPrice money " & vbCrLf
        szSQL = szSQL & " declare @trndtlIsSvcChg bit " & vbCrLf
        szSQL = szSQL & " declare @trndtlIsGovTax bit " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTPercent money " & vbCrLf
        szSQL = szSQL & " declare @gstaccid int " & vbCrLf
        szSQL = szSQL & " declare @bUseGST int " & vbCrLf
        szSQL = szSQL & " declare @bchid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlLineAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTLineAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlSvcAmt money " & vbCrLf
        szSQL = szSQL & " declare @bGSTInclusive int " & vbCrLf
        szSQL = szSQL & " declare @TmpSvcChg money " & vbCrLf
        szSQL = szSQL & " declare @TmpGSTAmt float " & vbCrLf
        szSQL = szSQL & " declare @SvcPercent money " & vbCrLf
        szSQL = szSQL & " declare @docPrefix nvarchar(10) " & vbCrLf
        szSQL = szSQL & " declare @TotalSvcChg money " & vbCrLf
        szSQL = szSQL & " declare @TotalGSTAmt money " & vbCrLf
        szSQL = szSQL & " declare @cstpointid int " & vbCrLf
        szSQL = szSQL & " declare @SpCatSumPrice money  " & vbCrLf
        szSQL = szSQL & " declare @count int " & vbCrLf
        szSQL = szSQL & " DECLARE @SpCatidTbl TABLE (catitmid int, diffPrice money, SumPriceRoot money,SumPriceSub money) " & vbCrLf
        szSQL = szSQL & " declare @docUomid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlSvcPercent money " & vbCrLf
        szSQL = szSQL & " declare @bUseSST int " & vbCrLf
        szSQL = szSQL & " declare @IsNegaBal int " & vbCrLf
        szSQL = szSQL & " declare @SSTPercent money " & vbCrLf
        szSQL = szSQL & " declare @docDevNameid int " & vbCrLf

        ' Declared T-SQL variables start as NULL, and adding to NULL yields NULL. These
        ' accumulators are zeroed so that the running sums, the order number join and the customer
        ' test all start from a known value.
        szSQL = szSQL & " Select @OrderNo='' " & vbCrLf
        szSQL = szSQL & " Select @TotalAmt=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalCost=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalSvcChg=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalGSTAmt=0 " & vbCrLf
        szSQL = szSQL & " Select @cstid=0 " & vbCrLf
        szSQL = szSQL & " Set @trnhdrPointPrice=0 " & vbCrLf

        ' timeshift
        szSQL = szSQL & " declare @TimeShiftHour int " & vbCrLf

        ' The subquery must return a single row. Its value is written as bchid on every detail,
        ' stock, header and payment row.
        szSQL = szSQL & " Set @bchid=(Select bchid  from TCompany); " & vbCrLf

        ' This gate runs before the transaction is opened, so a mismatch writes nothing. The
        ' returned message reaches szErr because it is not an Int32. The value compared against
        ' depends only on whether gnBchid equals 9999.
        szSQL = szSQL & " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & mdConst.enumCommColumn.commSVREnableMultiUserPerTable & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        szSQL = szSQL & " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

        ' sp_getapplock with LockOwner 'Transaction' holds the 'mutexSQL' lock until the commit or
        ' a rollback. It waits up to 10000 ms. A negative result means the lock was not granted,
        ' so the batch rolls back and returns the refresh message. Every id below is computed as a
        ' maximum plus one, which relies on other writers taking this same lock.
        szSQL = szSQL & " begin transaction " & vbCrLf
        szSQL = szSQL & " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSQL = szSQL & " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' One StoTransid serves each written order line. A menu item or bill-of-materials line can
        ' insert several TStoTrans rows that all share this id, and it is advanced once after each
        ' written line.
        szSQL = szSQL & " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
        ' Only the hour part of this TCommon date is used, as the cut-off for trnhdrDateTrans. For
        ' example, with an hour of 4, a sale at 02:30 is dated to the previous calendar day and a
        ' sale at 04:10 to the same day.
        szSQL = szSQL & " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf

        szSQL = szSQL & " SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommColumn.commSYSTrnInvPrefix & ")" & vbCrLf
        szSQL = szSQL & " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & mdConst.enumCommColumn.commSVRGSTEnable & "); " & vbCrLf
        szSQL = szSQL & " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & mdConst.enumCommColumn.commSVRGSTInclusive & "); " & vbCrLf
        ' The 'SR' account supplies the GST code and percent. The GST branch never reassigns them,
        ' so every line in that mode uses them. The SST branch and the no-tax branch overwrite
        ' both per line from #OdrDtl.
        szSQL = szSQL & " SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); " & vbCrLf
        szSQL = szSQL & " SET @trndtlGSTCode=(select gstaccGovCode from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
        szSQL = szSQL & " SET @trndtlGSTPercent=(select gstaccPercent from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
        szSQL = szSQL & " SET @SvcPercent=(Select comFloat from TCommon where  comid=" & mdConst.enumCommColumn.commSVRPercentage & "); " & vbCrLf
        szSQL = szSQL & " SET @bUseSST=(Select comInt32 from TCommon where  comid=" & mdConst.enumCommColumn.commSYSSSTEnable & "); " & vbCrLf
        szSQL = szSQL & " SET @SSTPercent=(Select comFloat from TCommon where  comid=" & mdConst.enumCommColumn.commSYSSSTPercentage & "); " & vbCrLf

        ' The calls with False pass client-side values such as the user and card number. Later
        ' calls with True pass a batch variable such as @KtnName, because that value only exists
        ' while the batch runs.
        SQLGetDocName(szSQL, "@docUserNameid", szUserName, False)

        SQLGetDocName(szSQL, "@docid3", dtTrnHdr.Rows(0)("CardNum"), False)
        SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)
        SQLGetDocName(szSQL, "@docUomid", "", False)
        If szDevName = "" Then
            SQLGetDocName(szSQL, "@docDevNameid", Environment.MachineName, False)
        Else
            SQLGetDocName(szSQL, "@docDevNameid", szDevName, False)
        End If

        ' For each row version the caller captured, the row must still carry that value. A count
        ' of 0 means the order changed since it was read, so the batch rolls back before writing
        ' anything and returns the refresh text. CLng with the invariant culture keeps the literal
        ' plain digits.
        If Not dtOdrHdrRowVer Is Nothing Then
            For i = 0 To dtOdrHdrRowVer.Rows.Count - 1
                szSQL += " Set @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & CLng(dtOdrHdrRowVer.Rows(i)("odrhdrRowVer64")).ToString(Globalization.CultureInfo.InvariantCulture) & ") " & vbCrLf
                szSQL += " if @Count=0 BEGIN " + " ROLLBACK TRANSACTION " + " select N'" + mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) + "' RETURN END " + vbCrLf
            Next
        End If
        ' Detail lines get the same check through odrdtlRowVer. A single stale line is enough to
        ' abort the whole multi-order save.
        If Not dtOdrDtlRowVer Is Nothing Then
            For j = 0 To dtOdrDtlRowVer.Rows.Count - 1
                szSQL += " Set @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & CLng(dtOdrDtlRowVer.Rows(j)("odrdtlRowVer64")).ToString(Globalization.CultureInfo.InvariantCulture) & ") " & vbCrLf
                szSQL += " if @Count=0 BEGIN " + " ROLLBACK TRANSACTION " + " select N'" + mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) + "' RETURN END " + vbCrLf
            Next
        End If
        ' Receipt numbers run separately for each transaction type and prefix pair. Example: with
        ' type 1, an existing maximum of 56 under the current prefix gives 57, and a first receipt
        ' gives 0+1 = 1. The incoming trnhdrType is used here, although the header itself is
        ' inserted with the sales type.
        szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & CInt(dtTrnHdr.Rows(0)("trnhdrType")).ToString(Globalization.CultureInfo.InvariantCulture) & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        szSQL = szSQL & " select @trndtlIndex=(0) " & vbCrLf

        ' The last issued id kept in TCommon takes priority. If that row is missing, the subquery
        ' plus 1 is NULL and the table maximum plus 1 is used instead. Both counters are written
        ' back to TCommon just before the commit.
        szSQL = szSQL & " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommColumn.commSVRLastTrnHdrid & ")+1) " & vbCrLf
        szSQL = szSQL & " if @trnhdrid is null BEGIN " & " SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) " & " END " & vbCrLf
        szSQL = szSQL & " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommColumn.commSVRLastTrndtlid & ")+1) " & vbCrLf
        szSQL = szSQL & " if @trndtlid is null BEGIN " & " SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) " & " END " & vbCrLf

        ' The result is an OR list of literal ids. For example, ids 12 and 15 give " odrhdrid=12
        ' OR  odrhdrid=15", which selects every line of those orders into #OdrDtl.
        For i = 0 To lsthdrid.Count - 1
            If i > 0 Then szWhere2 = szWhere2 & " OR "
            szWhere2 = szWhere2 & " odrhdrid=" & lsthdrid.Item(i)
        Next
        ' #OdrDtl is a session-scoped snapshot of the selected orders' lines. It is dropped first
        ' in case an earlier batch on the same connection left it behind. The cursors read from
        ' this snapshot, while paid quantities are written to TOdrDtl itself.
        szSQL = szSQL & " If(OBJECT_ID('tempdb..#OdrDtl') Is Not Null) Begin Drop Table #OdrDtl End " & vbCrLf
        szSQL = szSQL & " SELECT * INTO #OdrDtl FROM TOdrDtl WHERE " & szWhere2 & " " & vbCrLf
        szSQL = szSQL & " ALTER TABLE #OdrDtl ADD trndtlRcpLineAmt money  NULL " & vbCrLf
        szSQL = szSQL & " ALTER TABLE #OdrDtl ADD trndtlLineAmt money  NULL " & vbCrLf
        ' The stored line amount is prorated to the unpaid quantity, and odrdtlQty must be nonzero
        ' for this division. Example: line amount 30, quantity 3, 1 already paid gives 30/3*2 =
        ' 20. The receipt amount starts at 0 for every line.
        szSQL = szSQL & " Update #OdrDtl set trndtlLineAmt=(odrdtlLineAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)), trndtlRcpLineAmt=0 " & vbCrLf
        ' Only special category 0 or 2 lines carry their prorated amount as the receipt line
        ' amount. All other categories keep 0.
        szSQL = szSQL & " Update #OdrDtl set trndtlRcpLineAmt=trndtlLineAmt where (odrdtlSpCat=0 or odrdtlSpCat=2 )  " & vbCrLf
        ' The stored SST and service charge amounts are prorated the same way, for example SST 3
        ' on quantity 3 with 1 paid becomes 2. The SST branch and the no-tax branch later read
        ' these prorated values.
        szSQL = szSQL & " Update #OdrDtl set odrdtlSSTAmt=(odrdtlSSTAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)), odrdtlSvcChgAmt=(odrdtlSvcChgAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid))  " & vbCrLf

        ' The bill user is taken from the first order only, even when several orders are combined.
        szSQL = szSQL & " Select @docBillUserid=(select odrhdrBillUserDocid from TOdrHdr Where odrhdrid=" & lsthdrid.Item(0) & ") " & vbCrLf
        ' The full per-line T-SQL is emitted once for each order, so the batch text grows with the
        ' number of ids. The cursor for order i is closed and deallocated before order i+1
        ' declares the same name again.
        For i = 0 To lsthdrid.Count - 1
            ' Each of the four header discount or minus amounts must be zero. If any one is
            ' nonzero in any order, everything written so far in the batch is rolled back,
            ' including earlier orders. A NULL amount makes the comparison unknown and does not
            ' reject.
            szSQL += " if(Select odrhdrMinusAmtBeforeTax from TOdrHdr where odrhdrid=" & lsthdrid.Item(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL += " if(Select odrhdrMinusAmtAfterTax from TOdrHdr where odrhdrid=" & lsthdrid.Item(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL += " if(Select odrhdrDiscountAmtBeforeTax from TOdrHdr where odrhdrid=" & lsthdrid.Item(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL += " if(Select odrhdrDiscountAmtAfterTax from TOdrHdr where odrhdrid=" & lsthdrid.Item(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            ' Orders already marked finished are skipped entirely. They get no lines, no order
            ' number and no customer, because this block encloses all per-order work up to the END
            ' after the customer step.
            szSQL += " if(Select odrhdrFinish from TOdrHdr where odrhdrid=" & lsthdrid.Item(i) & ")=0 begin " & vbCrLf
            szSQL += " DECLARE odrDtlidCursor CURSOR FOR select odrdtlid from #OdrDtl WHERE odrhdrid=" & lsthdrid.Item(i) & vbCrLf
            szSQL = szSQL & " OPEN odrDtlidCursor " & " FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid  " & " " & vbCrLf
            szSQL = szSQL & " WHILE @@FETCH_STATUS = 0 BEGIN   " & " " & vbCrLf
            ' @Qty is the unpaid quantity from the snapshot. Lines with nothing left are skipped,
            ' but the fetch loop still advances @trndtlid for them, so detail ids can leave gaps.
            ' @trndtlIndex, in contrast, counts only written lines, starting at 1 across all
            ' orders.
            szSQL += " select @Qty=(SELECT odrdtlQty-odrdtlQtyPaid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " if (@Qty >0) BEGIN " & vbCrLf
            szSQL += " select @trndtlIndex=(@trndtlIndex+1); " & vbCrLf
            szSQL += " select @mnitmid=(SELECT mnitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @stoitmid=(SELECT stoitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @catitmid=(SELECT catitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @ktnid=(SELECT ktnid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @TotalAmt=@TotalAmt+(SELECT (odrdtlQty-odrdtlQtyPaid)*odrdtlPrice FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlDesp1id=(SELECT odrdtlDesp1id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlDesp2id=(SELECT odrdtlDesp2id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlDesp3id=(SELECT odrdtlDesp3id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @odrdtlTakeAway=(SELECT odrdtlTakeAway FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlRcpLineAmt=(SELECT trndtlRcpLineAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlSpCat=(SELECT odrdtlSpCat FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlPrice=(SELECT odrdtlPrice FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @docRdmPhoneNumberid=(SELECT odrdtlRdmPhoneNumberDocid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlRdmPoint=(SELECT odrdtlRdmPoint FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlRdmMbinfid=(SELECT odrdtlRdmMbinfid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlRdmPsvid=(SELECT odrdtlRdmPsvid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlIsSvcChg=(SELECT odrdtlIsSvcChg FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL += " select @trndtlIsGovTax=(SELECT odrdtlIsGovTax FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' The text of the line's third description is looked up here because the menu item
            ' commission mapping is matched by category name text rather than by id.
            szSQL += " select @odrdtlDesp3=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp3id); " & vbCrLf
            szSQL += " select @trndtlPropMinusPercent =(SELECT odrdtlPropMinusPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlPropAddAmt=(SELECT odrdtlPropAddAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlPropMinusAmt=(SELECT odrdtlPropMinusAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlLineAmt=(SELECT trndtlLineAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlLineType=(SELECT odrdtlLineType FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlOrderByUserDocid=(SELECT odrdtlCreateUserDocid FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " select @trndtlOrderTime=(SELECT odrdtlCreateTime FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            ' A kitchen id of 0 means no kitchen, so the name is set to empty instead of being
            ' looked up. The name is then turned into the id stored as trndtlKtnNameid.
            szSQL += " if(@ktnid=0) begin set @KtnName='' end else begin " + vbCrLf
            szSQL += " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " + vbCrLf
            szSQL += " END " + vbCrLf
            SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)
            ' Menu items win over stock items, and lines with neither id are treated as discount
            ' or plain lines. Menu cost sums over all mapped stock items. Example: a mapping of
            ' 0.2 at a moving average of 10 with @Qty 3 gives 0.2*3*10 = 6.
            szSQL += " if (@mnitmid >0) BEGIN " & vbCrLf
            szSQL += " select @Cost=ISNULL((SELECT SUM(mapMnItmStoItmQty * @Qty * stoitmMvAvg)  FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid),0) " & vbCrLf
            szSQL += " SET @trndtlRcpName=(select mnitmRcpName from TMnItem where mnitmid=@mnitmid) " & vbCrLf
            ' A commission from the price-category mapping that matches this line's category text
            ' comes first. A missing or zero mapping becomes 0 through ISNULL, and the menu item's
            ' own commission and percent flag then replace both values.
            szSQL += " SET @trndtlCommission=IsNull((select mapItmPriceCommission from TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@odrdtlDesp3),0); " & vbCrLf
            szSQL += " SET @trndtlTypeCommissionPercent=(select mapItmPriceTypeCommissionPercent from TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@odrdtlDesp3); " & vbCrLf
            szSQL += " if (@trndtlCommission =0) BEGIN " & vbCrLf
            szSQL += "      SET @trndtlCommission=(select mnitmCommission from TMnItem where mnitmid=@mnitmid); " & vbCrLf
            szSQL += "      SET @trndtlTypeCommissionPercent=(select mnitmTypeCommissionPercent from TMnItem where mnitmid=@mnitmid); " & vbCrLf
            szSQL += " END;  " & vbCrLf
            szSQL += " SET @trndtlPointPrice=(select mnitmPointPrice from TMnItem where mnitmid=@mnitmid) " & vbCrLf
            szSQL += " SET @trndtlTypePointPricePercent=(select mnitmTypePointPricePercent from TMnItem where mnitmid=@mnitmid) " & vbCrLf
            ' With no category id, the category is found through the item name in the first
            ' description, taking the first match. Otherwise the category id is used directly. In
            ' the branch that looks up by id, the path starts at the line's own category and adds
            ' up to eight ancestors joined with '\'. Example: "Noodles" under "Food" gives
            ' "Noodles\Food". Missing levels add nothing because '\' plus NULL is NULL.
            szSQL += " if (@catitmid=0) BEGIN " & vbCrLf
            szSQL += " select @trndtlDesp1=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp1id) " + vbCrLf
            szSQL += " SET @catName=(SELECT    top 1 ISNULL(TMnCat.mncatName, '') + ISNULL('\' + TMnCat_1.mncatName, '') + ISNULL('\' + TMnCat_2.mncatName, '') + ISNULL('\' + TMnCat_3.mncatName, '')" & _
                         "                       + ISNULL('\' + TMnCat_4.mncatName, '') + ISNULL('\' + TMnCat_5.mncatName, '') + ISNULL('\' + TMnCat_6.mncatName, '') + ISNULL('\' + TMnCat_7.mncatName, '')" & _
                         "                       + ISNULL('\' + TMnCat_8.mncatName, '')  FROM         VMapItmCat LEFT OUTER JOIN" & _
                         "                      TMnItem ON VMapItmCat.mnitmid = TMnItem.mnitmid RIGHT OUTER JOIN" & _
                         "                      TMnCat ON VMapItmCat.mncatid = TMnCat.mncatid LEFT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_7 LEFT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_8 ON TMnCat_7.mncatParentid = TMnCat_8.mncatid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_6 ON TMnCat_7.mncatid = TMnCat_6.mncatParentid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_5 ON TMnCat_6.mncatid = TMnCat_5.mncatParentid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_4 ON TMnCat_5.mncatid = TMnCat_4.mncatParentid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_3 ON TMnCat_4.mncatid = TMnCat_3.mncatParentid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_2 ON TMnCat_3.mncatid = TMnCat_2.mncatParentid RIGHT OUTER JOIN" & _
                         "                      TMnCat AS TMnCat_1 ON TMnCat_2.mncatid = TMnCat_1.mncatParentid ON TMnCat.mncatParentid = TMnCat_1.mncatid" & _
                         "                      where TMnItem.mnitmName=@trndtlDesp1) " & vbCrLf
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " select @catName=(SELECT ISNull(TMnCat.mncatName,'')+ISNull('\'+TMnCat_1.mncatName,'')+ISNull('\'+TMnCat_2.mncatName,'')+ISNull('\'+TMnCat_3.mncatName,'')+ISNull('\'+TMnCat_4.mncatName,'')+ISNull('\'+TMnCat_5.mncatName,'')+ISNull('\'+TMnCat_6.mncatName,'')+ISNull('\'+TMnCat_7.mncatName,'')+ISNull('\'+TMnCat_8.mncatName,'')  FROM         TMnCat AS TMnCat_7 LEFT OUTER JOIN TMnCat AS TMnCat_8 ON TMnCat_7.mncatParentid = TMnCat_8.mncatid RIGHT OUTER JOIN  TMnCat AS TMnCat_6 ON TMnCat_7.mncatid = TMnCat_6.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_5 ON TMnCat_6.mncatid = TMnCat_5.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_4 ON TMnCat_5.mncatid = TMnCat_4.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_3 ON TMnCat_4.mncatid = TMnCat_3.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_2 ON TMnCat_3.mncatid = TMnCat_2.mncatParentid RIGHT OUTER JOIN  TMnCat AS TMnCat_1 ON TMnCat_2.mncatid = TMnCat_1.mncatParentid RIGHT OUTER JOIN TMnCat ON TMnCat_1.mncatid = TMnCat.mncatParentid  where TMnCat.mncatid=@catitmid) " & vbCrLf
            szSQL += " END  " & vbCrLf
            ' Stock item cost is @Qty times the item's moving average. The receipt name,
            ' commission and point price settings come from TStoItmAcc. The category is resolved
            ' by item name when no category id is set, and by the stock category id otherwise.
            szSQL += " END ELSE if (@stoitmid >0) BEGIN " & vbCrLf
            szSQL += " select @Cost=ISNULL((SELECT SUM( @Qty * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) " & vbCrLf
            szSQL += " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL += " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL += " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL += " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL += " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL += " if (@catitmid=0) BEGIN " & vbCrLf
            szSQL += " select @trndtlDesp1=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp1id) " & vbCrLf
            szSQL += " SET @catName=(SELECT top 1 stoitmCatName FROM VStoItmAcc WHERE stoitmName=@trndtlDesp1) " & vbCrLf
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " SET @catName=(SELECT TStoItmCat.stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid) " & vbCrLf
            szSQL += " END  " & vbCrLf
            szSQL += " if (@catitmid<>0) select @catName=(SELECT TStoItmCat.stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid); " & vbCrLf
            ' Lines with neither a menu nor a stock item carry no cost, commission or points.
            ' Discount line types are named 'Discount' in both the receipt name and the category,
            ' and all other line types get empty text.
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " if(@trndtlLineType=" & mdConst.enumOdrDtlLineType.LineDiscount & ") begin " & vbCrLf
            szSQL += " SET @trndtlRcpName=N'Discount' " & vbCrLf
            szSQL += " SET @catName=N'Discount' " & vbCrLf
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " SET @trndtlRcpName='' " & vbCrLf
            szSQL += " SET @catName='' " & vbCrLf
            szSQL += " END;  " & vbCrLf
            szSQL += " SET @Cost=0 " & vbCrLf
            szSQL += " SET @trndtlCommission=0 " & vbCrLf
            szSQL += " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
            szSQL += " SET @trndtlPointPrice=0 " & vbCrLf
            szSQL += " SET @trndtlTypePointPricePercent=0 " & vbCrLf
            szSQL += " END  " & vbCrLf
            SQLGetDocName(szSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)
            ' A category lookup that finds nothing leaves NULL. It is turned into an empty string
            ' before the name is resolved to the id stored as trndtlCatNameid.
            szSQL += " if (@catName is null) BEGIN " & vbCrLf
            szSQL += " SET @catName='' " & vbCrLf
            szSQL += " END  " & vbCrLf
            SQLGetDocName(szSQL, "@catNameid", "@catName", True)
            ' When SST is enabled it takes precedence over GST. The SST branch uses the service
            ' and tax amounts already stored on the order line, as prorated into #OdrDtl. Under
            ' inclusive pricing the receipt amount of a special category 0 or 2 line stays gross
            ' and only the stored SST is taken off the line amount.
            szSQL += " IF @bUseSST=1 BEGIN " & vbCrLf
            szSQL += "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlSvcAmt=(SELECT odrdtlSvcChgAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTCode=(SELECT odrdtlSSTCode FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTPercent=(SELECT odrdtlSSTPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTAmt=(SELECT odrdtlSSTAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf

            ' Example for SST: an inclusive line of 106 with a stored SST of 6 gives a tax line
            ' amount of 106 and a net line amount of 100. An exclusive line of 100 with SST 6
            ' keeps 100 and gets a tax line amount of 106.
            szSQL += "   IF @bGSTInclusive=1 BEGIN " & vbCrLf
            szSQL += "     IF (@trndtlSpCat=0 or @trndtlSpCat=2) SET @trndtlRcpLineAmt=@trndtlLineAmt " & vbCrLf
            szSQL += "     SET @trndtlGSTLineAmt=@trndtlLineAmt " & vbCrLf
            szSQL += "     SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt) " & vbCrLf
            szSQL += "   END ELSE BEGIN " & vbCrLf
            szSQL += "     SET @trndtlGSTLineAmt=(@trndtlLineAmt+@trndtlGSTAmt) " & vbCrLf
            szSQL += "   END  " & vbCrLf
            ' The GST branch computes the service charge from the line's own percent and extracts
            ' or adds GST on the line plus service. Example, inclusive: a line of 107 with 10%
            ' service and 7% GST gives a charge of 10.7, GST of 117.7*7/107 = 7.7, a service
            ' amount of 10, a tax line amount of 107.7 and a net line amount of 100. A service
            ' percent of 0 or below gives no charge.
            szSQL += " END ELSE IF @bUseGST=1 BEGIN " & vbCrLf
            szSQL += "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   if @trndtlSvcPercent>0 begin " & vbCrLf
            szSQL += "     SET @TmpSvcChg=(@trndtlLineAmt * (@trndtlSvcPercent/100)) " & vbCrLf
            szSQL += "   END ELSE BEGIN " & vbCrLf
            szSQL += "     SET @TmpSvcChg=(0) " & vbCrLf
            szSQL += "   END  " & vbCrLf
            szSQL += "   IF @bGSTInclusive=1 BEGIN " & vbCrLf
            szSQL += "     SET @TmpGSTAmt=(CAST((@trndtlLineAmt+@TmpSvcChg) as float)*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf

            ' The inclusive GST is computed in float and rounded to 4 places. The header later
            ' rounds the summed tax to 2 places.
            szSQL += "     SET @trndtlGSTAmt=Round(@TmpGSTAmt,4); " & vbCrLf
            szSQL += "     SET @trndtlSvcAmt=(@TmpSvcChg * 100/(100 + @trndtlGSTPercent)); " & vbCrLf
            szSQL += "     SET @trndtlGSTLineAmt=(@trndtlLineAmt+(@TmpSvcChg-@trndtlSvcAmt)); " & vbCrLf
            szSQL += "     SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt+(@TmpSvcChg-@trndtlSvcAmt)); " & vbCrLf
            ' Example, exclusive: a line of 100 with 10% service gives a charge of 10, GST of 7%
            ' of 110 = 7.7, and a tax line amount of 107.7. The net line amount stays 100.
            szSQL += "   END ELSE BEGIN " & vbCrLf
            szSQL += "     SET @trndtlGSTAmt=((@trndtlLineAmt+@TmpSvcChg)*(@trndtlGSTPercent/100)); " & vbCrLf
            szSQL += "     SET @trndtlSvcAmt=(@TmpSvcChg); " & vbCrLf
            szSQL += "     SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
            szSQL += "   END  " & vbCrLf
            ' With neither SST nor GST enabled, the prorated SST and service values stored on the
            ' order line are copied over as they are. The tax line amount is the line amount plus
            ' that stored tax.
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += "   SET @trndtlGSTCode=(SELECT odrdtlSSTCode FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTPercent=(SELECT odrdtlSSTPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTAmt=(SELECT odrdtlSSTAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlGSTLineAmt=(@trndtlLineAmt+@trndtlGSTAmt) " & vbCrLf
            szSQL += "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += "   SET @trndtlSvcAmt=(SELECT odrdtlSvcChgAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL += " END  " & vbCrLf

            ' A percent commission applies to the line amount after the tax branch above, which is
            ' the net amount under inclusive pricing. Example: 100 at 5 gives 5. A fixed
            ' commission is per unit, so 2 with @Qty 3 gives 6.
            szSQL += " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
            szSQL += " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " SET @trndtlCommission=(@trndtlCommission*@Qty); " & vbCrLf
            szSQL += " END  " & vbCrLf

            ' Point price follows the same percent or per-unit rule. The line values are summed
            ' into @trnhdrPointPrice, which the header truncates with ROUND(x,0,1), so 12.7
            ' becomes 12.
            szSQL += " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
            szSQL += " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
            szSQL += " END ELSE BEGIN " & vbCrLf
            szSQL += " SET @trndtlPointPrice=(@trndtlPointPrice*@Qty); " & vbCrLf
            szSQL += " END  " & vbCrLf

            szSQL += " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " & vbCrLf

            ' The column and value lists are cleared before each insert is assembled. Calls with
            ' True pass a T-SQL expression such as a batch variable. Calls with False pass a
            ' client value, such as the order id taken from lsthdrid for this order.
            szSet = ""
            szSet2 = ""
            szWhere = ""
            mdDBUtil.mdDBInstString(szSet, szSet2, "stoitmid", "@stoitmid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "mnitmid", "@mnitmid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "catitmid", "@catitmid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlCatNameid", "@catNameid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlPointPrice", "@trndtlPointPrice", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlDesp1id", "@trndtlDesp1id", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRcpNameid", "@trndtlRcpNameid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlDesp2id", "@trndtlDesp2id", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlDesp3id", "@trndtlDesp3id", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlIndex", "@trndtlIndex", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrid", "@trnhdrid", szWhere, True)

            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlQty", "@Qty", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "odrdtlid", "@odrdtlid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlTakeAway", "@odrdtlTakeAway", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "odrhdrid", lsthdrid.Item(i), szWhere, False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlCost", "@Cost", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "ktnid", "@ktnid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlKtnNameid", "@docKtnNameid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlLineAmt", "@trndtlLineAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlGSTInclusive", "@bGSTInclusive", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlGSTCode", "@trndtlGSTCode", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlGSTPercent", "@trndtlGSTPercent", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlGSTAmt", "@trndtlGSTAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlSvcPercent", "@trndtlSvcPercent", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlSvcAmt", "@trndtlSvcAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlCommission", "@trndtlCommission", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlPrice", "@trndtlPrice", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRcpLineAmt", "@trndtlRcpLineAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlSpCat", "@trndtlSpCat", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlPropMinusPercent", "@trndtlPropMinusPercent", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlPropAddAmt", "@trndtlPropAddAmt", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlPropMinusAmt", "@trndtlPropMinusAmt", szWhere, True)

            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlLineType", "@trndtlLineType", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlOrderByUserDocid", "@trndtlOrderByUserDocid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlOrderTime", "@trndtlOrderTime", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRdmPoint", "@trndtlRdmPoint", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRdmMbinfid", "@trndtlRdmMbinfid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlRdmPsvid", "@trndtlRdmPsvid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlIsSvcChg", "@trndtlIsSvcChg", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlIsGovTax", "@trndtlIsGovTax", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlid", "@trndtlid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "bchid", "@bchid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlUOMDocid", "@docUomid", szWhere, True)
            ' The UOM rate is fixed at 1 and the service tax fields at 0 for every line written by
            ' this save.
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlUOMRate", 1, szWhere, False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlSvcTaxPercent", 0, szWhere, False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trndtlSvcTaxAmt", 0, szWhere, False)

            mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnDtl", szSet, szSet2)


            ' The totals are updated once per written line, after its detail insert. They become
            ' trnhdrCost, trnhdrTaxFee and trnhdrServiceFee, and both fees are rounded to 2 places
            ' there.
            szSQL += " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf
            szSQL += " SET @TotalSvcChg=(@TotalSvcChg+@trndtlSvcAmt) " & vbCrLf
            szSQL += " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " & vbCrLf

            ' A menu item deducts stock for every mapped stock item, with a quantity of minus the
            ' mapping times @Qty and a cost of the item's moving average. Example: a mapping of
            ' 0.2 with @Qty 3 inserts -0.6.
            szSQL += " if (@mnitmid >0) BEGIN " & vbCrLf

            szSQL += "  INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal)  " & vbCrLf
            szSQL += "  (SELECT  @StoTransid,-(mapMnItmStoItmQty * @Qty), stoitmMvAvg ,stoitmid,mnitmid,0, @trnhdrid, @trndtlid," & 9 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid) " & vbCrLf

            ' On an insert error the batch rolls back and returns -1. That value is an Int32 but
            ' not positive, so the function returns False and leaves szErr unchanged.
            szSQL += "  IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            szSQL += " END ELSE if (@stoitmid >0) BEGIN " & vbCrLf
            szSQL += "  SET @stoitmType=(select stoitmType from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            ' A FixDef stock item deducts each bill-of-materials component by component quantity
            ' times UOM rate times @Qty. A Def item inserts one row of -@Qty. Any other stock item
            ' type writes no stock movement.
            szSQL += "  if (@stoitmType=" & mdConst.enumStoItmType.FixDef & ") BEGIN " & vbCrLf

            szSQL += "    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) " & vbCrLf
            szSQL += "    (SELECT @StoTransid, -(stoitmbomQty*stoitmuomRate*@Qty), stoitmTtlMvAvg ,stoitmbomMapItmid,0,0, @trnhdrid, @trndtlid," & mdConst.enumStoTransType.Sales & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VStoItmBom WHERE stoitmid=@stoitmid) " & vbCrLf
            szSQL += "    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            szSQL += "  END ELSE IF (@stoitmType=" & mdConst.enumStoItmType.Def & ") BEGIN " & vbCrLf
            ' A Def row is flagged as a negative balance when the current stock sum minus @Qty
            ' drops below 0. Example: a balance of 2 with @Qty 3 gives -1, so the flag is 1.
            szSQL += "    IF (((SELECT ISNULL(SUM(StoTransQty),0) from TStoTrans where stoitmid=@stoitmid)-(@Qty))<0) BEGIN SET @IsNegaBal=1 END ELSE BEGIN SET @IsNegaBal=0 END " & vbCrLf
            szSQL += "    SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid),0) " & vbCrLf
            szSQL += "    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) " & vbCrLf
            szSQL += "    VALUES (@StoTransid, -(@Qty), @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & mdConst.enumStoTransType.Sales & ",0,GetDate(),@ktnid,@docUserNameid,@bchid,@IsNegaBal) " & vbCrLf
            szSQL += "    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            szSQL += "  END  " & vbCrLf
            szSQL += " END  " & vbCrLf
            ' The stock transaction id advances once per written line, including lines that
            ' inserted no TStoTrans rows, such as discount lines.
            szSQL = szSQL & " Set @StoTransid=@StoTransid+1; " & vbCrLf

            ' The real TOdrDtl line is marked fully paid. #OdrDtl keeps the old quantities, which
            ' does not matter because each line is fetched only once.
            szSQL = szSQL & " UPDATE TOdrDtl SET odrdtlQtyPaid=odrdtlQty  WHERE odrdtlid=@odrdtlid " & vbCrLf
            szSQL = szSQL & " END " & vbCrLf

            ' This increment sits outside the unpaid-quantity test, so every fetched line uses up
            ' one detail id whether or not it was written.
            szSQL = szSQL & " select @trndtlid=@trndtlid + 1 " & vbCrLf
            szSQL = szSQL & " FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid " & vbCrLf
            szSQL = szSQL & " END" & " CLOSE odrDtlidCursor" & " DEALLOCATE odrDtlidCursor " & vbCrLf
            ' An order counts as finished when every one of its lines has its paid quantity equal
            ' to its quantity. Example: 4 lines with 4 fully paid gives 1, and 3 of 4 gives 0.
            szSQL = szSQL & " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & lsthdrid.Item(i) & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & lsthdrid.Item(i) & ")) THEN  1 ELSE 0 end) " & vbCrLf
            szSQL = szSQL & " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
            szSQL = szSQL & " ) WHERE odrhdrid=" & lsthdrid.Item(i) & vbCrLf
            ' The order numbers of processed orders are joined with commas, for example "A12,A13".
            ' The joined text is resolved to the header's trnhdrOrderNoDocid.
            szSQL += " if  @OrderNo<>'' begin Select @OrderNo=@OrderNo+',' END "
            szSQL += " Select @OrderNo=(@OrderNo+(select odrhdrOrderNo from TOdrHdr Where odrhdrid=" & lsthdrid.Item(i) & "))" & vbCrLf
            ' The customer comes from the first processed order that has a nonzero cstid. Later
            ' orders cannot replace it.
            szSQL += " if  @cstid=0 begin SET @cstid=(IsNull((select cstid from TOdrHdr Where odrhdrid=" & lsthdrid.Item(i) & "),0)) END "
            szSQL += " END " & vbCrLf
        Next
        ' The header and payment inserts sit inside this block, which closes at the END just
        ' before the counter updates. If every order was already finished, @OrderNo stays empty
        ' and no header or payment is written. The counters are still updated, the commit still
        ' runs and @trnhdrid is still returned.
        szSQL += " if  @OrderNo<>'' begin  "
        SQLGetDocName(szSQL, "@docOrderNoid", "@OrderNo", True)


        szSet = ""
        szSet2 = ""
        szWhere = ""
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrPointPrice", "ROUND(@trnhdrPointPrice,0,1)", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrOrderNoDocid", "@docOrderNoid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrBillUserDocid", "@docBillUserid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrTaxFee", "ROUND(@TotalGSTAmt,2)", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrServiceFee", "ROUND(@TotalSvcChg,2)", szWhere, True)
        ' The received, change and payment type values are inserted exactly as the client supplied
        ' them. Gross, rounded and total amounts are rounded to 2 places on the client.
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrPymRecvAmt", dtTrnHdr.Rows(0)("trnhdrPymRecvAmt"), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrPymChgAmt", dtTrnHdr.Rows(0)("trnhdrPymChgAmt"), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrPymNoDocid", "@docid3", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrPymType", dtTrnHdr.Rows(0)("trnhdrPymType"), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrServicePercent", 0, szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrTaxPercent", 0, szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrGrossAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrGrossAmt")), 2), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRoundAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2), szWhere, False)
        ' Rounding is the rounded payable amount minus the total. Example: a total of 10.02 with a
        ' rounded amount of 10.00 stores -0.02.
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRounding", CDec(clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2)) - CDec(clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrTotalAmt")), 2)), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrHide", dtTrnHdr.Rows(0)("trnhdrHide"), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrMachineNameid", "@docMachineNameid", szWhere, True)
        ' The inserted header type is always the sales constant, whatever trnhdrType holds in
        ' dtTrnHdr.
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrType", mdConst.enumTrnHdrLineType.HdrLineSales, szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "cstid", "@cstid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrCreateDate", "GetDate()", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrTotalAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrTotalAmt")), 2), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrVoidDate", "null", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrCreateUserDocid", "@docUserNameid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrVoidUserDocid", 0, szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrCost", "@TotalCost", szWhere, True)
        ' Before the cut-off hour, today's date at midnight minus one day is used. Otherwise it is
        ' today at midnight, so late-night sales stay on the previous business day.
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szWhere, True)

        ' This runs after the header type was already added as a constant, so it only changes the
        ' caller's dtTrnHdr row, for example to mark a credit sales invoice.
        If dtTrnHdr.Rows(0)("trnhdrPymType") = mdConst.enumPymType.CreditSales_Invoice_19 Then
            dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice
        Else
            dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales
        End If

        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRefNo", "", szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRemarks", "", szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrid", "@trnhdrid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRcpid", "@trnhdrRcpid", szWhere, True)
        ' The receipt string is the prefix followed by the number padded to 8 digits. Example:
        ' prefix INV and number 57 give INV00000057.
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrRcpPrfx", "@docPrefix", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrCstSchType", 0, szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "bchid", "@bchid", szWhere, True)

        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrDvAddr", "", szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrDvMemo", "", szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrEodrRefNo", "", szWhere, False)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrDevNameDocid", "@docDevNameid", szWhere, True)
        mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrTaxType", 0, szWhere, False)
        mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnHdr", szSet, szSet2)


        ' TTrnPym
        If Not dtPym Is Nothing AndAlso dtPym.Rows.Count > 0 Then

            For i = 0 To dtPym.Rows.Count - 1

                szSet = ""
                szSet2 = ""
                szWhere = ""
                ' trnpymType and pymtypeid both take the dtPym column trnpymType. The card check
                ' below reads a separate pymtypeid column, so dtPym needs both columns.
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrid", "@trnhdrid", "|", True)
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymType", dtPym.Rows(i)("trnpymType"), "|", False)
                mdDBUtil.mdDBInstString(szSet, szSet2, "pymtypeid", dtPym.Rows(i)("trnpymType"), "|", False)
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymAmt", dtPym.Rows(i)("trnpymAmt"), "|", False)
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymNo", dtPym.Rows(i)("trnpymNo"), "|", False)
                mdDBUtil.mdDBInstString(szSet, szSet2, "bchid", "@bchid", szWhere, True)
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymCreateDate", "GETDATE()", "|", True)

                ' The card or QR details are read from the single dtTrnHdr row, so every card or
                ' QR payment row in this save gets the same values. A missing column or DBNull
                ' value becomes an empty string.
                If dtPym.Rows(i)("pymtypeid") = cc OrElse dtPym.Rows(i)("pymtypeid") = qrcc Then

                    If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso dtTrnHdr.Rows(0)("trnpymUniqueId") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymUniqueId", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso dtTrnHdr.Rows(0)("trnpymTerminalId") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTerminalId", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso dtTrnHdr.Rows(0)("trnpymApprovalCode") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymApprovalCode", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymInvNo", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerId") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerId", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerName") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerName", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso dtTrnHdr.Rows(0)("trnpymTranId") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTranId", "", szWhere, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso dtTrnHdr.Rows(0)("trnpymRefNo") IsNot DBNull.Value Then
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), szWhere, False)
                    Else
                        mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymRefNo", "", szWhere, False)
                    End If

                Else
                    ' Payments of any other type store empty strings in all eight card detail
                    ' columns.
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymUniqueId", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTerminalId", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymApprovalCode", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymInvNo", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerId", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerName", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTranId", "", szWhere, False)
                    mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymRefNo", "", szWhere, False)
                End If

                mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnPym", szSet, szSet2)
            Next
        Else
            ' TTrnPym
            szSet = ""
            szSet2 = ""
            szWhere = ""
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnhdrid", "@trnhdrid", "|", True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymType", dtTrnHdr.Rows(0)("trnhdrPymType"), "|", False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "pymtypeid", dtTrnHdr.Rows(0)("trnhdrPymType"), "|", False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymAmt", dtTrnHdr.Rows(0)("trnhdrRoundAmt"), "|", False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymNo", dtTrnHdr.Rows(0)("CardNum"), "|", False)
            mdDBUtil.mdDBInstString(szSet, szSet2, "bchid", "@bchid", szWhere, True)
            mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymCreateDate", "GETDATE()", "|", True)

            ' In the single-row path the card details are copied whenever they are present,
            ' regardless of the payment type.
            If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso dtTrnHdr.Rows(0)("trnpymUniqueId") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymUniqueId", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso dtTrnHdr.Rows(0)("trnpymTerminalId") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTerminalId", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso dtTrnHdr.Rows(0)("trnpymApprovalCode") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymApprovalCode", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymInvNo", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerId") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerId", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerName") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymIssuerName", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso dtTrnHdr.Rows(0)("trnpymTranId") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymTranId", "", szWhere, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso dtTrnHdr.Rows(0)("trnpymRefNo") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), szWhere, False)
            Else
                mdDBUtil.mdDBInstString(szSet, szSet2, "trnpymRefNo", "", szWhere, False)
            End If

            mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnPym", szSet, szSet2)
        End If
        szSQL = szSQL & " END " & vbCrLf
        ' The last header id is stored as used. The detail id is stored minus one because
        ' @trndtlid was advanced after the last fetched line. Example: a start of 101 with three
        ' fetched lines ends at 104, so 103 is stored.
        szSQL = szSQL & " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & mdConst.enumCommColumn.commSVRLastTrnHdrid & vbCrLf
        szSQL = szSQL & " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & mdConst.enumCommColumn.commSVRLastTrndtlid & vbCrLf
        ' The commit releases the application lock. The temp table is then dropped, and the last
        ' result of the batch is the new header id.
        szSQL = szSQL & " COMMIT TRANSACTION " & vbCrLf
        szSQL = szSQL & " If(OBJECT_ID('tempdb..#OdrDtl') Is Not Null) Begin Drop Table #OdrDtl End " & vbCrLf
        szSQL = szSQL & " Select @trnhdrid " & vbCrLf
        ds1 = New DataSet

        ' Every early exit in the batch returns one SELECT of a message or -1. On the normal path
        ' the final SELECT returns @trnhdrid, and the check below reads the first cell of the
        ' first table.
        mdSqlComm.mdSQLFillData(szSQL, ds1, Nothing)

        ' Success means the batch returned a positive Int32 as its first cell. A text result, such
        ' as a version, discount or refresh message, is passed back through szErr instead.
        If TypeOf ds1.Tables(0).Rows(0)(0) Is Int32 Then
            ' Only a positive Int32 counts as success. An Int32 of 0 or -1 returns False without
            ' setting szErr.
            If ds1.Tables(0).Rows(0)(0) > 0 Then
                ' Add appends to the list, so ids already in lstPntHdrid stay in place.
                lstPntHdrid.Add(ds1.Tables(0).Rows(0)(0))
                bRet = True
            End If
        Else
            szErr = ds1.Tables(0).Rows(0)(0)
        End If

        Return bRet

    End Function

End Class
