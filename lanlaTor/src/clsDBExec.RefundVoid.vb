' Reverses a posted transaction by writing a negated copy of it and marking the original as
' voided. RefundVoidTrans first reads the header, its detail lines, its payments and three TCommon
' settings in one round trip. It then builds a single T-SQL batch that takes an application lock,
' reserves new header, detail and receipt ids, and inserts reversal rows for stock movements,
' details, the header and payments. The same batch stamps the original header, releases or deletes
' the linked order rows, and saves the id counters. The final result row supplies the new header
' id, the amount and any reversed deposit receipt number to the caller.
Partial Public Class clsDBExec

    Public Shared Function RefundVoidTrans(ByVal trnhdrid As Int32, ByRef NewTrnhdrid As Int32, ByVal trnhdrRowVer As Int64, _
                                    ByVal szUserName As String, ByRef szErr As String, _
                                    ByVal szVoidReason As String, ByVal szDevName As String, ByVal bDel As Boolean, _
                                    ByRef szDepositReverseNo As String) As Boolean
        Dim sqlCommand As String

        Dim dtrTrnHdr As DataRow
        Dim dtrTrnDtl As DataRow
        Dim dtrTrnPym As DataRow

        Dim dsStore As DataSet
        Dim rtn As Boolean

        Dim strInstVal As String = ""
        Dim strInstFld As String = ""
        Dim strparam As String = ""
        Dim iCnt As Int32

        dsStore = New DataSet

        ' One batch returns six result sets in this order: header (Tables(0)), detail lines sorted
        ' by trndtlIndex (Tables(1)), payments (Tables(2)), then the comInt32 of the
        ' comAllowRefund, comUseDispenseMachine and comShowCrRcpNo rows (Tables(3) to Tables(5)).
        sqlCommand = ""
        sqlCommand = sqlCommand & " Select * from TTrnHdr where trnhdrid=" & trnhdrid & vbCrLf
        sqlCommand = sqlCommand & " Select * from TTrnDtl where trnhdrid=" & trnhdrid & " order by trndtlIndex" & vbCrLf
        sqlCommand = sqlCommand & " Select * from TTrnPym where trnhdrid=" & trnhdrid & vbCrLf
        sqlCommand = sqlCommand & " Select comInt32 from TCommon where comid=" & enumCommon.comAllowRefund & vbCrLf
        sqlCommand = sqlCommand & " SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comUseDispenseMachine & "; "
        sqlCommand = sqlCommand & " SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comShowCrRcpNo & "; "

        mdSqlComm.mdSQLFillData(sqlCommand, dsStore, Nothing)

        ' The header row must exist, because an empty first result set makes Rows(0) throw before
        ' anything is written.
        dtrTrnHdr = dsStore.Tables(0).Rows(0)

        'under transaction, invalid
        If dtrTrnHdr("trnhdrVoidDate") IsNot DBNull.Value Then
            ' This check runs before any lock is held, so it only gives a quick answer; the same
            ' condition is tested again inside the transaction.
            szErr = mdTools.mdGetLangString("Global", "ItemAlreadyCancel", "")
            Return False
        End If

        ' The value comes from Tables(4), the comUseDispenseMachine query, and defaults to 0 when
        ' null; its bits are tested below with masks such as 128, 512 and 65536.
        Dim xAllowDepositRefund As Int32 = If(IsDBNull(dsStore.Tables(4).Rows(0)("comInt32")), 0, dsStore.Tables(4).Rows(0)("comInt32"))
        ' The value comes from Tables(5), the comShowCrRcpNo query, and defaults to 1 when null;
        ' it is compared with enumUseDispenseMachine.msDispenseUSD when choosing how payments are
        ' reversed.
        Dim xUseDispenseMachine As Int32 = If(IsDBNull(dsStore.Tables(5).Rows(0)("comInt32")), 1, dsStore.Tables(5).Rows(0)("comInt32"))

        sqlCommand = ""

        ' A fresh batch starts here; every variable below lives only for this one server call, so
        ' later fragments can refer to them by name.
        sqlCommand &= " DECLARE @tmpBit bit " & vbCrLf
        sqlCommand &= " declare @Count int " & vbCrLf
        sqlCommand &= " declare @docUserNameid int " & vbCrLf
        sqlCommand &= " declare @StoTranVoidType int " & vbCrLf
        sqlCommand &= " declare @stoTransid int " & vbCrLf
        sqlCommand &= " declare @Amount money " & vbCrLf
        sqlCommand &= " declare @BatchNo int " & vbCrLf
        sqlCommand &= " DECLARE @DeleteOdr bit " & vbCrLf
        sqlCommand &= " DECLARE @bchid int " & vbCrLf
        sqlCommand &= " DECLARE @docPrefix nvarchar(10) " & vbCrLf
        sqlCommand &= " declare @trnhdrid int " & vbCrLf
        sqlCommand &= " declare @trndtlid int " & vbCrLf
        sqlCommand &= " declare @trnhdrRcpid int " & vbCrLf
        sqlCommand &= " declare @docMachineNameid int " & vbCrLf
        sqlCommand &= " declare @TimeShiftHour int " & vbCrLf
        sqlCommand &= " declare @ReverseDepositRcp nvarchar(30) " & vbCrLf
        sqlCommand &= " declare @trndtlUOMDocid int " & vbCrLf
        sqlCommand &= " declare @cstpointid int " & vbCrLf

        ' This stays empty unless a reversed payment is a deposit; it is returned as the fourth
        ' column of the success row.
        sqlCommand &= " Set @ReverseDepositRcp=N''; " & vbCrLf

        ' The expected comInt32 is 1000 when gnBchid is 9999 and 1437 otherwise; on a mismatch the
        ' batch returns the message before the transaction starts, so no rollback is needed.
        sqlCommand = sqlCommand & " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & enumCommon.comPosNumber & " AND comInt32=" & If(mdConst.gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        sqlCommand = sqlCommand & " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf


        ' Every write below runs inside this transaction, which is committed only at the end of
        ' the batch.
        sqlCommand &= " begin transaction " & vbCrLf
        ' The exclusive lock on resource 'mutexSQL' is owned by the transaction and is freed at
        ' commit or rollback; other callers that take it wait up to 10000 ms. This serialises the
        ' MAX+1 and counter id allocation that follows.
        sqlCommand &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        ' A negative result means the lock was not granted, so the batch rolls back and returns
        ' the localised refresh message as a single column.
        sqlCommand &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' The hour of TCommon row 4's comDateTime decides which calendar day trnhdrDateTrans is
        ' booked to.
        sqlCommand &= " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf
        ' bchid falls back to 0 when TCompany has no row.
        sqlCommand &= " SET @bchid=ISNULL((select bchid from TCompany),0) " & vbCrLf
        ' The new header id is the stored counter plus one; if that TCommon row is missing or
        ' null, the table's highest trnhdrid plus one is used instead.
        sqlCommand &= " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnHdrID & ")+1) " & vbCrLf
        sqlCommand &= " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
        ' The first new detail id follows the same rule as the header id; @trndtlid is then
        ' advanced after each detail insert.
        sqlCommand &= " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnDtlID & ")+1) " & vbCrLf
        sqlCommand &= " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf

        ' The receipt number is counted per header type and prefix. For example, if the Sales
        ' prefix is "S" and the highest Sales receipt with that prefix is 41, @trnhdrRcpid becomes
        ' 42. For any other header type, @docPrefix and @trnhdrRcpid stay null.
        If dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales Then
            'RefundVoid
            'RefundDeposit
            sqlCommand &= " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comRcpPrefixSales & ")" & vbCrLf
            sqlCommand &= " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrLineType.HdrLineSales & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        ElseIf dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
            sqlCommand &= " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comRcpPrefixInvoice & ")" & vbCrLf
            sqlCommand &= " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrLineType.HdrLineInvoice & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        ElseIf dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv Then

            sqlCommand &= " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comRcpPrefixDpst & ")" & vbCrLf
            sqlCommand &= " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrLineType.HdrLineDpstRecv & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf

        End If

        ' For an Int64, Nothing is 0, so passing 0 skips this check.
        If trnhdrRowVer <> Nothing Then
            ' When no TTrnHdr row still carries the row version the caller read, the batch rolls
            ' back and returns the refresh message.
            sqlCommand = sqlCommand & " select @Count=(Select count(*) From TTrnHdr Where trnhdrRowVer=" & trnhdrRowVer & ") " & vbCrLf
            sqlCommand = sqlCommand & " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        End If

        ' This repeats the earlier void check while the lock is held, so two callers cannot both
        ' void the same header.
        sqlCommand = sqlCommand & " select @Count=(Select count(*) From TTrnHdr Where trnhdrid=" & trnhdrid & " AND trnhdrVoidDate is null) " & vbCrLf
        sqlCommand = sqlCommand & " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ItemAlreadyCancel", "")) & "' RETURN END " & vbCrLf

        ' @DeleteOdr chooses, per detail line near the end of the batch, between deleting the
        ' order rows and reducing their paid quantity.
        If bDel = True Then
            sqlCommand &= " select @DeleteOdr=(1) " & vbCrLf
        Else
            sqlCommand &= " select @DeleteOdr=(0) " & vbCrLf
        End If


        ' SQLGetDocName receives the batch and @docUserNameid with the user name; the variable is
        ' then used as the void and create user on the new header and as the void user on the
        ' original.
        SQLGetDocName(sqlCommand, "@docUserNameid", szUserName, False)
        ' @Amount keeps the original total so the success row can report it; the log entry later
        ' negates it.
        sqlCommand = sqlCommand & " SET @Amount=(select trnhdrTotalAmt from TTrnHdr WHERE trnhdrid=" & trnhdrid & ") " & vbCrLf

        ' *** Get all the StoTransid to insert reverse ****
        ' *** @stoTransid ***
        sqlCommand = sqlCommand & " DECLARE stoTransidCursor CURSOR FOR select distinct StoTransid from TStoTrans WHERE trnhdrid=" & trnhdrid & " " & vbCrLf

        ' For each distinct stock movement id linked to the original header, the type of its first
        ' row decides the reversal type.
        sqlCommand &= " OPEN stoTransidCursor  FETCH NEXT FROM StoTransidCursor INTO @stoTransid  " & vbCrLf
        sqlCommand &= " WHILE @@FETCH_STATUS = 0 BEGIN  " & vbCrLf
        ' Null means no row was found, and then nothing is inserted for that id.
        sqlCommand &= " SET @StoTranVoidType=(select top 1 StoTransType from TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        sqlCommand &= " if (@StoTranVoidType is not null) begin " & vbCrLf
        ' Rows of type 9 are copied with negated quantity and the same cost, and typed 10; rows of
        ' type 1 are copied the same way and typed 2; other types get no reversal.
        sqlCommand = sqlCommand & " if (@StoTranVoidType =" & 9 & ") begin " & vbCrLf
        sqlCommand &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal)  "
        ' The copies point at the new @trnhdrid and at @trndtlid, which at this point is still the
        ' first new detail id, because the detail loop has not yet advanced it.
        sqlCommand = sqlCommand & " (SELECT  (ISNULL((Select MAX(StoTransid) from TStoTrans),0))+1, -(StoTransQty), StoTransCost ,stoitmid,mnitmid,stoadjid, @trnhdrid, @trndtlid," & 10 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        sqlCommand = sqlCommand & " end else if (@StoTranVoidType =" & 1 & ") begin " & vbCrLf
        sqlCommand &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal)  "
        sqlCommand = sqlCommand & " (SELECT   (ISNULL((Select MAX(StoTransid) from TStoTrans),0))+1,-(StoTransQty), StoTransCost ,stoitmid,mnitmid,stoadjid, @trnhdrid, @trndtlid," & 2 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        sqlCommand = sqlCommand & " end end " & vbCrLf
        sqlCommand &= " FETCH NEXT FROM stoTransidCursor INTO @stoTransid END  " & vbCrLf
        ' The cursor is closed and deallocated inside the batch, so the name stoTransidCursor can
        ' be declared again by a later batch on the same connection.
        sqlCommand &= " CLOSE stoTransidCursor DEALLOCATE stoTransidCursor  " & vbCrLf

        ' *** new trndtl ***
        For iCnt = 0 To dsStore.Tables(1).Rows.Count - 1
            ' Each original detail line becomes one new line. Quantities, costs and amounts are
            ' negated, while prices and percentages are copied unchanged.
            dtrTrnDtl = dsStore.Tables(1).Rows(iCnt)
            strInstVal = ""
            strInstFld = ""
            strparam = ""

            ' mdDBInstString appends a column name to strInstFld and a value to strInstVal;
            ' entries flagged True carry SQL text, such as @trnhdrid or GetDate(), instead of a
            ' quoted value.
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlDesp1id", dtrTrnDtl("trndtlDesp1id"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRcpNameid", dtrTrnDtl("trndtlRcpNameid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlDesp2id", dtrTrnDtl("trndtlDesp2id"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlDesp3id", dtrTrnDtl("trndtlDesp3id"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlIndex", dtrTrnDtl("trndtlIndex"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", strparam, True)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlid", "@trndtlid", strparam, True)
            ' The unary minus needs a numeric value, so a null trndtlQty, trndtlCost or amount
            ' column in the original line throws here, unlike the point-price and commission
            ' columns, which go through mdVal.
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlQty", -dtrTrnDtl("trndtlQty"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlTakeAway", dtrTrnDtl("trndtlTakeAway"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "odrdtlid", dtrTrnDtl("odrdtlid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "odrhdrid", dtrTrnDtl("odrhdrid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlCost", -dtrTrnDtl("trndtlCost"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "ktnid", dtrTrnDtl("ktnid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlKtnNameid", dtrTrnDtl("trndtlKtnNameid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "stoitmid", dtrTrnDtl("stoitmid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "mnitmid", dtrTrnDtl("mnitmid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "catitmid", dtrTrnDtl("catitmid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlCatNameid", dtrTrnDtl("trndtlCatNameid"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlPointPrice", -(mdUtil.mdVal(dtrTrnDtl("trndtlPointPrice"))), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlCommission", -(mdUtil.mdVal(dtrTrnDtl("trndtlCommission"))), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlLineAmt", -dtrTrnDtl("trndtlLineAmt"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlPropAddAmt", -dtrTrnDtl("trndtlPropAddAmt"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlPropMinusAmt", -dtrTrnDtl("trndtlPropMinusAmt"), strparam, False)

            ' The discount percentage and unit price keep their sign; only amount-type columns are
            ' negated. For example, qty 2 at price 5 with line amount 10 becomes qty -2, price 5,
            ' amount -10.
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlPropMinusPercent", dtrTrnDtl("trndtlPropMinusPercent"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlPrice", dtrTrnDtl("trndtlPrice"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRcpLineAmt", -dtrTrnDtl("trndtlRcpLineAmt"), strparam, False)

            ' The reversal line gets 0 for trndtlSpCat whatever the original value was.
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlSpCat", 0, strparam, False)

            'whether the line is deposit, or other pay (ie trade) or discount 
            If dtrTrnDtl("trndtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount OrElse dtrTrnDtl("trndtlLineType") = mdConst.enumTrnDtlLineType.LineAutoDiscount Then
                ' Discount lines keep their own type so they still reverse as discounts.
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlLineType", dtrTrnDtl("trndtlLineType"), strparam, False)
            ElseIf dtrTrnDtl("trndtlLineType") = mdConst.enumTrnDtlLineType.LineDpstRecv Then
                ' A received deposit line becomes a deposit refund line.
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlLineType", mdConst.enumTrnDtlLineType.LineDpstRefund, strparam, False)
            Else
                ' Every other line type is written as 7.
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlLineType", 7, strparam, False)
            End If

            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlOrderTime", Now, strparam, True)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlOrderByUserDocid", dtrTrnDtl("trndtlOrderByUserDocid"), strparam, False)

            If IsDBNull(dtrTrnDtl("trndtlVerifyUserDocid")) Then
                ' The bare word null is passed as SQL text, so the column is stored as a database
                ' null rather than as the string "null".
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlVerifyUserDocid", "null", strparam, True)
            Else
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlVerifyUserDocid", dtrTrnDtl("trndtlVerifyUserDocid"), strparam, False)
            End If

            ' The redemption point, member and pass ids are reset to 0 rather than copied.
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRdmPoint", 0, strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRdmMbinfid", 0, strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRdmPsvid", 0, strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlRdmPhoneNumberDocid", dtrTrnDtl("trndtlRdmPhoneNumberDocid"), strparam, True)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlIsSvcChg", dtrTrnDtl("trndtlIsSvcChg"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlIsGovTax", dtrTrnDtl("trndtlIsGovTax"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlGSTCode", dtrTrnDtl("trndtlGSTCode"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlGSTPercent", dtrTrnDtl("trndtlGSTPercent"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlGSTAmt", -dtrTrnDtl("trndtlGSTAmt"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlGSTLineAmt", -dtrTrnDtl("trndtlGSTLineAmt"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlGSTInclusive", dtrTrnDtl("trndtlGSTInclusive"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlSvcAmt", -dtrTrnDtl("trndtlSvcAmt"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlSvcPercent", dtrTrnDtl("trndtlSvcPercent"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlSvcTaxPercent", dtrTrnDtl("trndtlSvcTaxPercent"), strparam, False)
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlSvcTaxAmt", -dtrTrnDtl("trndtlSvcTaxAmt"), strparam, False)
            If dtrTrnDtl("trndtlUOMDocid") Is System.DBNull.Value Then
                ' When the original has no unit-of-measure document, SQLGetDocName is given the
                ' batch with an empty name for @trndtlUOMDocid, and the column takes that
                ' variable.
                SQLGetDocName(sqlCommand, "@trndtlUOMDocid", "", False)
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlUOMDocid", "@trndtlUOMDocid", strparam, True)
            Else
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlUOMDocid", dtrTrnDtl("trndtlUOMDocid"), strparam, False)
            End If

            If dtrTrnDtl("trndtlUOMRate") Is System.DBNull.Value Then
                ' A missing UOM rate is stored as 1.
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlUOMRate", 1, strparam, False)
            Else
                mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trndtlUOMRate", dtrTrnDtl("trndtlUOMRate"), strparam, False)
            End If
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", strparam, True)

            ' mdSQLTransInsert appends the INSERT for this line to the batch; nothing runs until
            ' the whole batch is sent.
            mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnDtl", strInstVal, strInstFld)

            ' After the loop, @trndtlid is one past the last id used. For example, with a counter
            ' of 500 and three lines, the ids are 501 to 503 and @trndtlid ends at 504.
            sqlCommand &= " SET @trndtlid=@trndtlid +1 " & vbCrLf

        Next

        ' *** New Trnhdr ***
        strInstVal = ""
        ' The three builders are cleared so the header insert does not carry columns left over
        ' from the last detail line.
        strInstFld = ""
        strparam = ""

        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrOrderNoDocid", dtrTrnHdr("trnhdrOrderNoDocid"), strparam, False)
        ' The new header is created now; it is also stamped as voided by the same user at the same
        ' moment.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrCreateDate", "GetDate()", strparam, True)
        ' Totals, tax, service charge, gross, rounding and cost are negated, so adding the
        ' original and reversal headers gives zero for each.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrTotalAmt", -dtrTrnHdr("trnhdrTotalAmt"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrTaxFee", -dtrTrnHdr("trnhdrTaxFee"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrServiceFee", -dtrTrnHdr("trnhdrServiceFee"), strparam, False)

        ' Received and change amounts are 0 on the reversal header, and trnhdrPymType is set to 1
        ' instead of being copied.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPymRecvAmt", 0, strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPymChgAmt", 0, strparam, False)


        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPymNoDocid", dtrTrnHdr("trnhdrPymNoDocid"), strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPymType", 1, strparam, False)

        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrServicePercent", dtrTrnHdr("trnhdrServicePercent"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrTaxPercent", dtrTrnHdr("trnhdrTaxPercent"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrGrossAmt", -dtrTrnHdr("trnhdrGrossAmt"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRoundAmt", -dtrTrnHdr("trnhdrRoundAmt"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRounding", -dtrTrnHdr("trnhdrRounding"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrHide", 0, strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "cstid", dtrTrnHdr("cstid"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPax", dtrTrnHdr("trnhdrPax"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrPointPrice", -(mdUtil.mdVal(dtrTrnHdr("trnhdrPointPrice"))), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidUserDocid", "@docUserNameid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidDate", "GetDate()", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidReasonStr", szVoidReason, strparam, False)

        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrCreateUserDocid", "@docUserNameid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrBillUserDocid", dtrTrnHdr("trnhdrBillUserDocid"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrCost", -dtrTrnHdr("trnhdrCost"), strparam, False)
        ' trnhdrDateTrans uses the business day. With @TimeShiftHour 4, a void at 02:30 is booked
        ' to the previous date and one at 04:10 to today's date, both with the time stripped.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrMachineNameid", dtrTrnHdr("trnhdrMachineNameid"), strparam, False)
        ' The reversal gets a fresh code from clsUtil.GetRcpUniqueCode rather than the original's
        ' key.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRcpid", "@trnhdrRcpid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRefNo", dtrTrnHdr("trnhdrRefNo"), strparam, False)

        ' Remarks are blanked when mdUseDepositPoint is set, or when bit 128 or the
        ' gcAllowDepositHoldBack bit of xAllowDepositRefund is set; otherwise they are copied.
        If mdConst.mdUseDepositPoint = True OrElse ((xAllowDepositRefund And 128) <> 0) OrElse ((xAllowDepositRefund And enumBrowse.gcAllowDepositHoldBack) <> 0) Then
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRemarks", "", strparam, False)
        Else
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRemarks", dtrTrnHdr("trnhdrRemarks"), strparam, False)
        End If

        ' The reversal points back at the original header through trnhdrDpstRefid, and the
        ' original is pointed at the reversal further down, so the two are cross-linked.
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrDpstRefid", trnhdrid, strparam, False)
        ' The receipt string is the prefix followed by the receipt id padded to eight digits, for
        ' example "S" and 42 giving "S00000042".
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrRcpPrfx", "@docPrefix", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrCstSchType", dtrTrnHdr("trnhdrCstSchType"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrDvAddr", dtrTrnHdr("trnhdrDvAddr"), strparam, False)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrDvMemo", dtrTrnHdr("trnhdrDvMemo"), strparam, False)

        ' Sales becomes SalesVoid, Invoice becomes CreditNote and DpstRecv becomes DpstRefund. For
        ' any other type no trnhdrType column is supplied.
        If dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales Then
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrType", mdConst.enumTrnHdrLineType.HdrLineSalesVoid, strparam, False)
        ElseIf dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrType", mdConst.enumTrnHdrLineType.HdrLineCreditNote, strparam, False)
        ElseIf dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv Then

            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrType", mdConst.enumTrnHdrLineType.HdrLineDpstRefund, strparam, False)

        End If

        ' The header insert comes after the detail inserts in the batch but uses the same
        ' @trnhdrid, which was fixed at the start.
        mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnHdr", strInstVal, strInstFld)

        ' Payment reversal applies only to Sales and deposit-received headers; invoices get no
        ' payment rows, because the Invoice branch below is empty.
        If dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales Or dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv Then
            If bDel Then

                ' With bDel set and this key code, every payment insert is skipped, but the
                ' original header is still stamped and the order rows are still handled after
                ' ENDD.
                If clsKeyCode.GetKeyCode = clsKeyCode.msKeyCode.mpKeyCodeNO Then GoTo ENDD


                ' Each original payment is copied with a negated amount under the new header; card
                ' and terminal fields are copied unchanged.
                For iCnt = 0 To dsStore.Tables(2).Rows.Count - 1
                    dtrTrnPym = dsStore.Tables(2).Rows(iCnt)
                    strInstVal = ""
                    strInstFld = ""
                    strparam = ""
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", "|", True)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymType", dtrTrnPym("trnpymType"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "pymtypeid", dtrTrnPym("pymtypeid"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymAmt", -dtrTrnPym("trnpymAmt"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymNo", dtrTrnPym("trnpymNo"), "|", False)

                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", "|", True)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymCreateDate", "GETDATE()", "|", True)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymUniqueId", dtrTrnPym("trnpymUniqueId"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTerminalId", dtrTrnPym("trnpymTerminalId"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymApprovalCode", dtrTrnPym("trnpymApprovalCode"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymInvNo", dtrTrnPym("trnpymInvNo"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerId", dtrTrnPym("trnpymIssuerId"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerName", dtrTrnPym("trnpymIssuerName"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTranId", dtrTrnPym("trnpymTranId"), "|", False)
                    mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymRefNo", dtrTrnPym("trnpymRefNo"), "|", False)
                    mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnPym", strInstVal, strInstFld)

                    'Need to update TTrnHdr.trnhdrDpstRefid=null if voiding Deposit RCP
                    If (xAllowDepositRefund And 512) <> 0 OrElse (xAllowDepositRefund And enumBrowse.gcAllowDepositRefundPoint) <> 0 Then
                        ' Here the deposit link is cleared only when bit 512 or the
                        ' gcAllowDepositRefundPoint bit of xAllowDepositRefund is set. The
                        ' matching deposit receipt's trnhdrDpstRefid is nulled, and its number is
                        ' stored for the caller.
                        If dtrTrnPym("trnpymType") = mdConst.enumPymType.Deposit Then
                            sqlCommand = sqlCommand & " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                            ' If several deposit payments exist, the last one in Tables(2) order
                            ' is the number returned.
                            sqlCommand = sqlCommand & " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                        End If
                    End If
                Next

            Else

                ' Tables(3) is read as the refund option only when this key code is returned, when
                ' xUseDispenseMachine equals msDispenseUSD, or when bit 65536 of
                ' xAllowDepositRefund is set; otherwise the loop in the Else branch copies every
                ' payment.
                If clsKeyCode.GetKeyCode = clsKeyCode.msKeyCode.mpKeyCodeNO OrElse xUseDispenseMachine = mdConst.enumUseDispenseMachine.msDispenseUSD OrElse (xAllowDepositRefund And 65536) <> 0 Then
                    'Find any payment ..
                    If mdUtil.mdVal(dsStore.Tables(3)(0)(0)) = mdConst.enumRefundVoidOptionStr.None Then
                        ' With option None, every payment is copied negated, and deposit links are
                        ' cleared without the bit test used in the bDel branch.
                        For iCnt = 0 To dsStore.Tables(2).Rows.Count - 1
                            dtrTrnPym = dsStore.Tables(2).Rows(iCnt)
                            strInstVal = ""
                            strInstFld = ""
                            strparam = ""
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", "|", True)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymType", dtrTrnPym("trnpymType"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "pymtypeid", dtrTrnPym("pymtypeid"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymAmt", -dtrTrnPym("trnpymAmt"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymNo", dtrTrnPym("trnpymNo"), "|", False)

                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", "|", True)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymCreateDate", "GETDATE()", "|", True)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymUniqueId", dtrTrnPym("trnpymUniqueId"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTerminalId", dtrTrnPym("trnpymTerminalId"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymApprovalCode", dtrTrnPym("trnpymApprovalCode"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymInvNo", dtrTrnPym("trnpymInvNo"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerId", dtrTrnPym("trnpymIssuerId"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerName", dtrTrnPym("trnpymIssuerName"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTranId", dtrTrnPym("trnpymTranId"), "|", False)
                            mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymRefNo", dtrTrnPym("trnpymRefNo"), "|", False)

                            mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnPym", strInstVal, strInstFld)

                            'Need to update TTrnHdr.trnhdrDpstRefid=null if voiding Deposit RCP
                            If dtrTrnPym("trnpymType") = mdConst.enumPymType.Deposit Then
                                ' The matching deposit receipt is found by its receipt string,
                                ' which must equal the payment's trnpymNo.
                                sqlCommand = sqlCommand & " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                                sqlCommand = sqlCommand & " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                            End If

                        Next

                    ElseIf mdUtil.mdVal(dsStore.Tables(3)(0)(0)) = mdConst.enumRefundVoidOptionStr.Cash Then
                        ' Cash only
                        strInstVal = ""
                        ' With option Cash, one cash row replaces all original payments; its
                        ' amount is the negated rounded total, for example -25.50 for a 25.50 sale
                        ' paid partly by card.
                        strInstFld = ""
                        strparam = ""
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", "|", True)
                        ' Any other refund option value writes no payment rows at all.
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymType", mdConst.enumPymType.Cash, "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "pymtypeid", mdConst.enumPymType.Cash, "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymAmt", -dtrTrnHdr("trnhdrRoundAmt"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymNo", "", "|", False)

                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", "|", True)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymCreateDate", "GETDATE()", "|", True)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymUniqueId", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTerminalId", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymApprovalCode", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymInvNo", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerId", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerName", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTranId", "", "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymRefNo", "", "|", False)

                        mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnPym", strInstVal, strInstFld)
                    End If

                Else
                    ' Unattended machine will show note .... find the original payment method and refund
                    For iCnt = 0 To dsStore.Tables(2).Rows.Count - 1
                        ' This loop is the same copy as the None case, again clearing deposit
                        ' links for deposit payments whatever the bits are.
                        dtrTrnPym = dsStore.Tables(2).Rows(iCnt)
                        strInstVal = ""
                        strInstFld = ""
                        strparam = ""
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrid", "@trnhdrid", "|", True)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymType", dtrTrnPym("trnpymType"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "pymtypeid", dtrTrnPym("pymtypeid"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymAmt", -dtrTrnPym("trnpymAmt"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymNo", dtrTrnPym("trnpymNo"), "|", False)

                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "bchid", "@bchid", "|", True)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymCreateDate", "GETDATE()", "|", True)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymUniqueId", dtrTrnPym("trnpymUniqueId"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTerminalId", dtrTrnPym("trnpymTerminalId"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymApprovalCode", dtrTrnPym("trnpymApprovalCode"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymInvNo", dtrTrnPym("trnpymInvNo"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerId", dtrTrnPym("trnpymIssuerId"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymIssuerName", dtrTrnPym("trnpymIssuerName"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymTranId", dtrTrnPym("trnpymTranId"), "|", False)
                        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnpymRefNo", dtrTrnPym("trnpymRefNo"), "|", False)

                        mdSqlTSql.mdSQLTransInsert(sqlCommand, "TTrnPym", strInstVal, strInstFld)

                        'Need to update TTrnHdr.trnhdrDpstRefid=null if voiding Deposit RCP
                        If dtrTrnPym("trnpymType") = mdConst.enumPymType.Deposit Then
                            ' The nulling and the stored receipt number repeat for each deposit
                            ' payment, so the last deposit payment wins.
                            sqlCommand = sqlCommand & " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                            sqlCommand = sqlCommand & " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(dtrTrnPym("trnpymNo")) & "' " & vbCrLf
                        End If
                    Next
                End If
            End If

        ElseIf dtrTrnHdr("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then

        End If

' Every path, including the skip from the bDel branch, reaches the stamping of the original
' header, the order updates, and the commit.
ENDD:

        'update trnhdr with voidid
        strInstVal = ""
        ' These builders now collect "column=value" pairs in strparam for an UPDATE, not an
        ' INSERT.
        strInstFld = ""
        strparam = ""

        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidUserDocid", "@docUserNameid", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidDate", "GetDate()", strparam, True)
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrVoidReasonStr", szVoidReason, strparam, False)

        'for Deposit rcp use only
        mdDBUtil.mdDBInstString(strInstVal, strInstFld, "trnhdrDpstRefid", "@trnhdrid", strparam, True)

        ' The original header gets the void user, date and reason, and its trnhdrDpstRefid is set
        ' to the new @trnhdrid.
        mdSqlTSql.mdSQLTransSet(sqlCommand, "TTrnHdr", strparam, "trnhdrid=" & trnhdrid)

        ' Order rows are handled per detail line, so an order referenced by several lines is
        ' deleted or recalculated once for each of them.
        For iCnt = 0 To dsStore.Tables(1).Rows.Count - 1


            dtrTrnDtl = dsStore.Tables(1).Rows(iCnt)

            ' The branch is chosen inside SQL from @DeleteOdr, so both the delete and the update
            ' text are always present in the batch.
            sqlCommand &= " if (@DeleteOdr=1) begin  " & vbCrLf
            sqlCommand += " delete from TOdrDtl where odrhdrid=" & dtrTrnDtl("odrhdrid") & "; " & vbCrLf
            sqlCommand += " delete from TOdrHdr where odrhdrid=" & dtrTrnDtl("odrhdrid") & "; " & vbCrLf


            sqlCommand &= " end else  begin " & vbCrLf
            ' The paid quantity goes down by the original line quantity. For example, an order
            ' line with odrdtlQtyPaid 3 and a voided trndtlQty of 1 drops to 2.
            mdSqlTSql.mdSQLTransSet(sqlCommand, "TOdrDtl", "odrdtlQtyPaid=odrdtlQtyPaid-" & dtrTrnDtl("trndtlQty"), "odrdtlid=" & dtrTrnDtl("odrdtlid"))
            ' @tmpBit is 1 only when every detail line of the order has odrdtlQty equal to
            ' odrdtlQtyPaid. With two lines, one at 3/3 and one at 3/2, it is 0, so odrhdrFinish
            ' is cleared.
            sqlCommand += " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & dtrTrnDtl("odrhdrid") & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & dtrTrnDtl("odrhdrid") & ")) THEN  1 ELSE 0 end) " & vbCrLf
            sqlCommand &= " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
            sqlCommand += " ) WHERE odrhdrid=" & dtrTrnDtl("odrhdrid") & vbCrLf

            sqlCommand &= " end " & vbCrLf
        Next

        ' The header counter is saved as the id just used, for example 121 after a stored value of
        ' 120.
        sqlCommand = sqlCommand & " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommon.comTrnHdrID & vbCrLf
        ' @trndtlid is one past the last detail id, so 1 is subtracted and the counter holds the
        ' last id used, for example 503.
        sqlCommand = sqlCommand & " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommon.comTrnDtlID & vbCrLf

        ' The commit also frees the transaction-owned application lock taken at the start.
        sqlCommand &= " COMMIT TRANSACTION " & vbCrLf

        ' The success row has four columns: 1, the new header id, the original total and the
        ' reversed deposit receipt number, which is empty when no deposit payment was reversed.
        sqlCommand &= " Select 1,@trnhdrid,@Amount,@ReverseDepositRcp" & vbCrLf

        Dim dsResult As New DataTable

        ' The batch runs once here; the stock, detail, header, payment and order writes all go
        ' through this single call.
        mdSqlComm.mdSQLFillData(sqlCommand, dsResult, Nothing)

        ' The batch can end early after the version check or one of the in-transaction checks.
        ' Those paths return a single message column, which becomes szErr, and the call is
        ' treated as a failure. Only the final Select puts 1 in column 0.
        If dsResult.Columns.Count > 1 AndAlso TypeOf (dsResult(0)(1)) Is Integer AndAlso dsResult(0)(0) = 1 Then
            ' The reason text is escaped with mdSQLMkStr and prefixed with the localised "Reason"
            ' label before it is logged.
            Dim Description As String = mdTools.mdGetLangString("Global", "Reason", "") & mdDBUtil.mdSQLMkStr(szVoidReason) & ""
            ' The logged amount is the negated original total. For example, a 25.50 sale is logged
            ' as -25.50.
            DoDBLog(enumDBLog.LogTrnVoid, szDevName, szUserName, Description, -CDec(dsResult(0)(2)))
            ' The ByRef outputs are set only on success; on failure NewTrnhdrid and
            ' szDepositReverseNo keep whatever the caller passed in.
            NewTrnhdrid = dsResult(0)(1)
            szDepositReverseNo = dsResult(0)(3)
            rtn = True
        Else
            szErr = dsResult.Rows(0)(0)
            rtn = False
        End If

        ' rtn is True only when the batch reached the final Select; every early exit reports False
        ' with szErr set.
        Return rtn

    End Function


End Class
