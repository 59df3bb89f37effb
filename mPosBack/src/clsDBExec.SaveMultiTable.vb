' Settles several open table orders as one sales receipt. It assembles one long T-SQL batch in a
' string and then runs it in a single call. The batch first reads settings and takes an exclusive
' application lock inside a transaction. It then checks row versions and header discounts, and
' walks each unfinished order's unpaid lines with a cursor, writing a TTrnDtl row and stock
' movements for each. Last come one TTrnHdr row, its TTrnPym rows and the updated id counters in
' TCommon. T-SQL variables such as @trndtlid, @StoTransid, @TotalCost and @OrderNo carry state
' across cursor rows and orders, so the statements must stay in the order they are appended.
Partial Public Class clsDBExec
    ''' <summary>
    ''' Settles the orders whose ids are in lsthdrid. Row 0 of dtTrnHdr supplies receipt totals,
    ''' payment type, card number and optional card-terminal columns. dtPym, when it has rows,
    ''' supplies one payment row each. The row-version tables may be Nothing, which skips the
    ''' concurrency check. szDevName falls back to the machine name when empty. Returns True only
    ''' when the batch answers with a positive integer; that id is added to lstPntHdrid, and a text
    ''' answer is copied to szErr.
    ''' </summary>
    Public Shared Function SaveMultiTable(ByVal lsthdrid As List(Of Integer), ByVal szUserName As String, ByRef szErr As String, ByRef dtTrnHdr As DataTable, ByRef lstPntHdrid As List(Of Integer), ByVal dtPym As DataTable, ByRef dtOdrHdrRowVer As DataTable, ByRef dtOdrDtlRowVer As DataTable, Optional ByVal szDevName As String = "") As Boolean
        ' Stays False unless the final result is a positive header id, so every rollback branch
        ' yields False.
        Dim bval As Boolean = False
        Dim szSQL As String
        Dim ds As DataSet
        Dim szFldName As String
        Dim szFldValue As String
        Dim szSep As String
        Dim szFieldName As String
        Dim i As Integer
        Dim x As String

        Dim nSvcChgPercent As Integer
        Dim szSQlTSql As String = ""
        Dim nGstInc As Integer
        Dim nCreditCardPymTypeId As Integer
        Dim nQRMCPymTypeId As Integer
        ' 0 means no payment type with that name was found; the payment loop compares pymtypeid
        ' against these values.
        nCreditCardPymTypeId = 0
        nQRMCPymTypeId = 0

        '@02
        szSQLTSql = szSQLTSql & " SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTaxPercent & "; "
        ' The four SELECTs share one round trip, and their results arrive as ds.Tables(0) to
        ' Tables(3) in the order they are appended here.
        szSQLTSql = szSQLTSql & " SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comSutAmaunGTPercent & "; "
        ' Payment types are matched by these literal names; the ids found decide which dtPym rows
        ' get card-terminal details.
        szSQLTSql &= " select pymtypeid from TPymType where pymtypeName='CC MC' ; "
        szSQLTSql &= " select pymtypeid from TPymType where pymtypeName='QR MC' ; "

        ' A fresh DataSet, so the table indexes below refer only to this settings query.
        ds = New DataSet
        '@02
        mdSqlComm.mdSQLFillData(szSQLTSql, ds, Nothing)

        nSvcChgPercent = If(IsDBNull(ds.Tables(0).Rows(0)("comInt32")), 0, ds.Tables(0).Rows(0)("comInt32"))
        nGstInc = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")), 1, ds.Tables(1).Rows(0)("comInt32"))

        ' A missing row or a NULL gives 0 instead of an exception; other values go through mdVal.
        nCreditCardPymTypeId = If(ds.Tables(2).Rows.Count = 0 OrElse ds.Tables(2)(0)(0) Is DBNull.Value, 0, mdVal(ds.Tables(2)(0)(0)))
        nQRMCPymTypeId = If(ds.Tables(3).Rows.Count = 0 OrElse ds.Tables(3)(0)(0) Is DBNull.Value, 0, mdVal(ds.Tables(3)(0)(0)))

        ' The receipt-number query below runs CInt on trnhdrType, so a NULL is replaced with the
        ' sales type before the SQL is built.
        If dtTrnHdr.Rows(0)("trnhdrType") Is DBNull.Value = True Then
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
        End If

        '@02
        x = ""
        szFldName = ""
        szFldValue = ""
        szSep = ""
        ' The batch is built from scratch. All DECLAREs come first because a T-SQL variable is
        ' visible from its declaration to the end of the batch, including inside the cursor loops
        ' appended later.
        szSQL = ""

        '@03 add
        szSQL = szSQL & " declare @StoTransid int " & vbCrLf
        szSQL = szSQL & " declare @odrdtlid int " & vbCrLf
        szSQL = szSQL & " declare @Qty float " & vbCrLf
        szSQL = szSQL & " DECLARE @tmpBit bit " & vbCrLf
        szSQL = szSQL & " DECLARE @OrderNo nvarchar(255) " & vbCrLf
        '@05 add docUserName
        szSQL = szSQL & " declare @docUserNameid int " & vbCrLf
        '@06
        szSQL = szSQL & " declare @docOrderNoid int " & vbCrLf

        ' Running totals across all orders in this receipt; they are zeroed below before any line
        ' is processed.
        szSQL = szSQL & " declare @TotalAmt money " & vbCrLf
        szSQL = szSQL & " declare @trnhdrid int " & vbCrLf
        szSQL = szSQL & " declare @trnhdrRcpid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlIndex int " & vbCrLf
        szSQL = szSQL & " declare @mnitmid int " & vbCrLf
        szSQL = szSQL & " declare @stoitmid int " & vbCrLf
        '@03
        szSQL = szSQL & " declare @catitmid int " & vbCrLf
        szSQL = szSQL & " declare @stoitmType int " & vbCrLf
        szSQL = szSQL & " declare @trndtlCommission money " & vbCrLf
        szSQL = szSQL & " declare @trndtlTypeCommissionPercent bit " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp1id int " & vbCrLf
        '@12
        szSQL = szSQL & " declare @trndtlDesp2id int " & vbCrLf
        szSQL = szSQL & " declare @trndtlDesp3id int " & vbCrLf
        '@04
        szSQL = szSQL & " declare @trndtlPrice money " & vbCrLf
        '@08 Kitchen
        szSQL = szSQL & " declare @ktnid int " & vbCrLf
        szSQL = szSQL & " declare @KtnName nvarchar(4000) " & vbCrLf
        '@09
        szSQL = szSQL & " declare @docid3 int " & vbCrLf

        '@13 Cost
        szSQL = szSQL & " declare @Cost money " & vbCrLf
        szSQL = szSQL & " declare @TotalCost money " & vbCrLf
        '@14 add MvAvg
        szSQL = szSQL & " declare @stoitmMvAvg money " & vbCrLf
        szSQL = szSQL & " declare @odrdtlTakeAway bit " & vbCrLf
        '@16 
        szSQL = szSQL & " declare @docKtnNameid int " & vbCrLf

        '@17
        szSQL = szSQL & " declare @trndtlRcpLineAmt money " & vbCrLf
        '@18
        szSQL = szSQL & " declare @trndtlSpCat int " & vbCrLf
        szSQL = szSQL & " declare @trndtlRcpName nvarchar(100) " & vbCrLf

        '@20
        szSQL = szSQL & " declare @trndtlDesp1 nvarchar(1000) " & vbCrLf
        '@19
        szSQL = szSQL & " declare @odrdtlDesp3 nvarchar(1000) " & vbCrLf

        szSQL = szSQL & " declare @trndtlRcpNameid int " & vbCrLf
        '@21
        szSQL = szSQL & " declare @trndtlPropAddAmt money " & vbCrLf
        '@22
        szSQL = szSQL & " declare @trndtlPropMinusAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlPropMinusPercent money " & vbCrLf

        '@25
        szSQL = szSQL & " declare @cstid int " & vbCrLf
        '@26 Category
        szSQL = szSQL & " declare @catNameid int " & vbCrLf
        szSQL = szSQL & " declare @catName nvarchar(250) " & vbCrLf
        szSQL = szSQL & " declare @trndtlLineType int " & vbCrLf
        '@28
        szSQL = szSQL & " declare @trndtlOrderByUserDocid int " & vbCrLf
        szSQL = szSQL & " declare @trndtlOrderTime datetime " & vbCrLf
        szSQL = szSQL & " declare @docMachineNameid int " & vbCrLf
        '@31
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

        '@36
        szSQL = szSQL & " declare @gstaccid int " & vbCrLf
        '@37
        szSQL = szSQL & " declare @bUseGST int " & vbCrLf
        '@38 179
        szSQL = szSQL & " declare @bchid int " & vbCrLf
        '@39
        szSQL = szSQL & " declare @trndtlLineAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTLineAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlGSTAmt money " & vbCrLf
        szSQL = szSQL & " declare @trndtlSvcAmt money " & vbCrLf

        '@40
        szSQL = szSQL & " declare @bGSTInclusive int " & vbCrLf

        szSQL = szSQL & " declare @TmpSvcChg money " & vbCrLf
        szSQL = szSQL & " declare @TmpGSTAmt float " & vbCrLf
        szSQL = szSQL & " declare @SvcPercent money " & vbCrLf
        '@45
        szSQL = szSQL & " declare @docPrefix nvarchar(10) " & vbCrLf
        '@42
        szSQL = szSQL & " declare @TotalSvcChg money " & vbCrLf
        szSQL = szSQL & " declare @TotalGSTAmt money " & vbCrLf
        '@58
        szSQL = szSQL & " declare @cstpointid int " & vbCrLf
        '@59
        szSQL = szSQL & " declare @SpCatSumPrice money  " & vbCrLf
        szSQL = szSQL & " declare @count int " & vbCrLf
        '@60
        szSQL = szSQL & " DECLARE @SpCatidTbl TABLE (catitmid int, diffPrice money, SumPriceRoot money,SumPriceSub money) " & vbCrLf
        '@63
        szSQL = szSQL & " declare @docUomid int " & vbCrLf
        '@64
        szSQL = szSQL & " declare @trndtlSvcPercent money " & vbCrLf
        '@66
        szSQL = szSQL & " declare @bUseSST int " & vbCrLf
        '@67
        szSQL = szSQL & " declare @IsNegaBal int " & vbCrLf

        'myA04-SST: add
        szSQL = szSQL & " declare @SSTPercent money " & vbCrLf

        '@69
        szSQL = szSQL & " declare @docDevNameid int " & vbCrLf

        ' Starting values matter: with NULL, the comma join of order numbers and the point-price
        ' sum would stay NULL, and the @cstid=0 test would never be true.
        szSQL = szSQL & " Select @OrderNo='' " & vbCrLf
        szSQL = szSQL & " Select @TotalAmt=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalCost=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalSvcChg=0 " & vbCrLf
        szSQL = szSQL & " Select @TotalGSTAmt=0 " & vbCrLf
        '26
        szSQL = szSQL & " Select @cstid=0 " & vbCrLf
        '29
        szSQL = szSQL & " Set @trnhdrPointPrice=0 " & vbCrLf
        ' Filled after the transaction starts; it decides which business date the receipt gets.
        szSQL = szSQL & " declare @TimeShiftHour int " & vbCrLf

        '@38 179
        szSQL = szSQL & " Set @bchid=(Select bchid  from TCompany); " & vbCrLf

        ' Version gate that runs before any transaction is opened. When TCommon lacks the expected
        ' module value, the batch selects a message text and returns, and that text reaches szErr.
        szSQL = szSQL & " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & enumCommon.comTModule & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        szSQL = szSQL & " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

        ' Everything from here until COMMIT is one transaction, so each rollback branch undoes all
        ' lines, stock rows and order updates written so far.
        szSQL = szSQL & " begin transaction " & vbCrLf
        ' The exclusive application lock is owned by the transaction, so it lasts until COMMIT or
        ' ROLLBACK. It waits up to 10000 ms. While it is held, other batches asking for the same
        ' resource wait, so two saves cannot compute the same MAX+1 ids below.
        szSQL = szSQL & " DECLARE @lockRc int EXEC @lockRc = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        ' sp_getapplock returns a negative code when the lock was not granted, for example after
        ' the timeout. The transaction is then rolled back and a busy message is selected for
        ' szErr.
        szSQL = szSQL & " IF @lockRc < 0 BEGIN ROLLBACK TRANSACTION SELECT N'Database busy. Please try again.' RETURN END " & vbCrLf
        ' Next stock-movement id, MAX+1 with 1 for an empty table. It is read while the lock is
        ' held and advanced once per line that is saved.
        szSQL = szSQL & " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
        ' Only the hour of this TCommon datetime is kept. It serves as the cut-off for the
        ' business date of the header.
        szSQL = szSQL & " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf
        ' Receipt prefix. It scopes the receipt counter and is stored in front of the padded
        ' receipt number.
        szSQL = szSQL & " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comPrefixCodeForDocumentNumber & ")" & vbCrLf
        '37
        szSQL = szSQL & " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & enumCommon.comGstCalMode & "); " & vbCrLf
        ' 1 means line prices already include tax. This selects the inclusive branches of the tax
        ' maths and is also stored on each detail line.
        szSQL = szSQL & " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & enumCommon.comIsGstInclusive & "); " & vbCrLf
        '36
        szSQL = szSQL & " SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); " & vbCrLf
        '44 Tax
        szSQL = szSQL & " SET @trndtlGSTCode=(select gstaccGovCode from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
        ' Default tax code and percent from the SR account. The SST branches below overwrite them
        ' per line with the values stored on the order line.
        szSQL = szSQL & " SET @trndtlGSTPercent=(select gstaccPercent from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
        '42
        szSQL = szSQL & " SET @SvcPercent=(Select comFloat from TCommon where  comid=" & enumCommon.comSvcChgPercent & "); " & vbCrLf
        '66
        szSQL = szSQL & " SET @bUseSST=(Select comInt32 from TCommon where  comid=" & enumCommon.comSstCodeRateFlag & "); " & vbCrLf
        'myA04-SST: add
        szSQL = szSQL & " SET @SSTPercent=(Select comFloat from TCommon where  comid=" & enumCommon.comSSTPercent & "); " & vbCrLf

        'update userid @05
        SQLGetDocName(szSQL, "@docUserNameid", szUserName, False)
        '@09
        SQLGetDocName(szSQL, "@docid3", dtTrnHdr.Rows(0)("CardNum"), False)

        '@28
        SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)

        '@63
        SQLGetDocName(szSQL, "@docUomid", "", False)

        '@69 use input devname first
        If szDevName = "" Then
            ' No device name from the caller, so the local machine name is recorded on the receipt
            ' instead.
            SQLGetDocName(szSQL, "@docDevNameid", System.Environment.MachineName, False)
        Else
            SQLGetDocName(szSQL, "@docDevNameid", szDevName, False)
        End If

        If Not dtOdrHdrRowVer Is Nothing Then
            For i = 0 To dtOdrHdrRowVer.Rows.Count - 1
                ' Optimistic concurrency check. A row version the caller read must still exist in
                ' TOdrHdr. If the order changed since, its rowversion differs, @Count is 0, and
                ' the whole save is rolled back with the localized refresh message. The value is
                ' written in invariant culture so digit grouping from the local culture never
                ' enters the SQL.
                szSQL += " Set @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & CLng(dtOdrHdrRowVer.Rows(i)("odrhdrRowVer64")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ") " & vbCrLf
                ' mdSQLMkStr wraps the localized text before it is placed inside the N'...'
                ' literal.
                szSQL &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            Next
        End If

        If Not dtOdrDtlRowVer Is Nothing Then
            For i = 0 To dtOdrDtlRowVer.Rows.Count - 1
                ' The same check for each order line the caller saw, so a line added, edited or
                ' paid elsewhere also aborts the save.
                szSQL += " Set @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & CLng(dtOdrDtlRowVer.Rows(i)("odrdtlRowVer64")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ") " & vbCrLf
                szSQL &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            Next
        End If

        ' Receipt numbers count separately per header type and prefix. Example: MAX 41 for this
        ' type and prefix gives 42, and no receipt yet gives 1. The header later stores the prefix
        ' followed by the number padded to eight digits, for example prefix then 00000042.
        szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & CInt(dtTrnHdr.Rows(0)("trnhdrType")).ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        szSQL &= " select @trndtlIndex=(0) " & vbCrLf
        ' Header id comes from the counter kept in TCommon plus 1. When that row or value is
        ' missing the result is NULL, and the next statement falls back to MAX(trnhdrid)+1.
        szSQL &= " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comMaxTrnHdrid & ")+1) " & vbCrLf
        szSQL &= " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
        ' Detail ids follow the same rule. @trndtlid then advances once for every fetched order
        ' line, and the last value is written back at the end.
        szSQL &= " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comMaxTrnDtlid & ")+1) " & vbCrLf
        szSQL &= " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf

        ' Builds the filter for the snapshot, for example ids 5 and 7 give " odrhdrid=5 OR
        ' odrhdrid=7". The list needs at least one id, since the bill-user lookup below reads
        ' element 0.
        For i = 0 To lsthdrid.Count - 1
            If i > 0 Then x = x & " OR "
            x = x & " odrhdrid=" & lsthdrid(i)
        Next

        ' A #OdrDtl left over in the same connection would make SELECT INTO fail, so it is dropped
        ' first.
        szSQL &= " If(OBJECT_ID('tempdb..#OdrDtl') Is Not Null) Begin Drop Table #OdrDtl End " & vbCrLf
        ' Snapshot of every line of the selected orders. Line values are read from the snapshot,
        ' while paid quantities are written to the real TOdrDtl.
        szSQL = szSQL & " SELECT * INTO #OdrDtl FROM TOdrDtl WHERE " & x & " " & vbCrLf

        ' Extra working columns on the snapshot for the amounts computed just below.
        szSQL = szSQL & " ALTER TABLE #OdrDtl ADD trndtlRcpLineAmt money " & " NULL " & vbCrLf
        '@40
        szSQL = szSQL & " ALTER TABLE #OdrDtl ADD trndtlLineAmt money " & " NULL " & vbCrLf
        'myA04-SST: add
        szSQL = szSQL & " Update #OdrDtl set trndtlLineAmt=(odrdtlLineAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)), trndtlRcpLineAmt=0 " & vbCrLf
        ' Only special categories 0 and 2 carry a receipt line amount; other categories keep the 0
        ' set just above.
        szSQL = szSQL & " Update #OdrDtl set trndtlRcpLineAmt=trndtlLineAmt where (odrdtlSpCat=0 or odrdtlSpCat=2 )  " & vbCrLf
        ' SST and service charge are scaled to the unpaid part, in the same way as the line amount
        ' just above. Example: amount 30, quantity 3, 1 already paid gives 30/3*(3-1) = 20.
        szSQL = szSQL & " Update #OdrDtl set odrdtlSSTAmt=(odrdtlSSTAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)), odrdtlSvcChgAmt=(odrdtlSvcChgAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid))  " & vbCrLf

        '@31
        szSQL = szSQL & " Select @docBillUserid=(select odrhdrBillUserDocid from TOdrHdr Where odrhdrid=" & lsthdrid(0) & ") " & vbCrLf

        ' Any nonzero header discount, before or after tax, on any listed order rolls back the
        ' whole save with a message. Multi-table settlement accepts only orders without header
        ' discounts.
        For i = 0 To lsthdrid.Count - 1
            szSQL = szSQL & " if(Select odrhdrMinusAmtBeforeTax from TOdrHdr where odrhdrid=" & lsthdrid(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL = szSQL & " if(Select odrhdrMinusAmtAfterTax from TOdrHdr where odrhdrid=" & lsthdrid(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL = szSQL & " if(Select odrhdrDiscountAmtBeforeTax from TOdrHdr where odrhdrid=" & lsthdrid(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf
            szSQL = szSQL & " if(Select odrhdrDiscountAmtAfterTax from TOdrHdr where odrhdrid=" & lsthdrid(i) & ")<>0 BEGIN ROLLBACK TRANSACTION SELECT N'Cannot save discount for multitable.' RETURN END " & vbCrLf

            ' Orders already marked finished are skipped completely. Their lines, finish flag,
            ' order number and customer are not touched.
            szSQL = szSQL & " if(Select odrhdrFinish from TOdrHdr where odrhdrid=" & lsthdrid(i) & ")=0 begin " & vbCrLf
            '@08
            szSQL = szSQL & " DECLARE odrDtlidCursor CURSOR FOR select odrdtlid from #OdrDtl WHERE odrhdrid=" & lsthdrid(i) & vbCrLf
            ' The cursor has the same name for every order. It is closed and deallocated at the
            ' end of each order block, which allows the next order's DECLARE to reuse the name.
            szSQL &= " OPEN odrDtlidCursor  FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid   " & vbCrLf
            szSQL &= " WHILE @@FETCH_STATUS = 0 BEGIN    " & vbCrLf
            '@13
            szSQL &= " select @Qty=(SELECT odrdtlQty-odrdtlQtyPaid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' Lines with nothing left to pay add no detail or stock rows, but @trndtlid still
            ' advances for them further down.
            szSQL &= " if (@Qty >0) BEGIN " & vbCrLf
            ' Index of the line within the receipt, counted across all orders, so the first saved
            ' line of the second order continues the numbering of the first.
            szSQL &= " select @trndtlIndex=(@trndtlIndex+1); " & vbCrLf
            '@04
            szSQL &= " select @mnitmid=(SELECT mnitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' Which of @mnitmid and @stoitmid is above 0 chooses the costing and stock branch
            ' below.
            szSQL &= " select @stoitmid=(SELECT stoitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@05
            szSQL &= " select @catitmid=(SELECT catitmid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@08
            szSQL &= " select @ktnid=(SELECT ktnid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@11
            szSQL &= " select @TotalAmt=@TotalAmt+(SELECT (odrdtlQty-odrdtlQtyPaid)*odrdtlPrice FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@12 remark
            szSQL = szSQL & " select @trndtlDesp1id=(SELECT odrdtlDesp1id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' Description ids are copied as they stand. The third one is also resolved to text
            ' just below.
            szSQL = szSQL & " select @trndtlDesp2id=(SELECT odrdtlDesp2id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL = szSQL & " select @trndtlDesp3id=(SELECT odrdtlDesp3id FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@14
            szSQL &= " select @odrdtlTakeAway=(SELECT odrdtlTakeAway FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@16
            szSQL &= " select @trndtlRcpLineAmt=(SELECT trndtlRcpLineAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@17
            szSQL &= " select @trndtlSpCat=(SELECT odrdtlSpCat FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@04
            szSQL &= " select @trndtlPrice=(SELECT odrdtlPrice FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            '@17
            szSQL &= " select @docRdmPhoneNumberid=(SELECT odrdtlRdmPhoneNumberDocid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL &= " select @trndtlRdmPoint=(SELECT odrdtlRdmPoint FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL &= " select @trndtlRdmMbinfid=(SELECT odrdtlRdmMbinfid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            szSQL &= " select @trndtlRdmPsvid=(SELECT odrdtlRdmPsvid FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf

            '@23
            szSQL &= " select @trndtlIsSvcChg=(SELECT odrdtlIsSvcChg FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' These flags are copied to the detail line unchanged.
            szSQL &= " select @trndtlIsGovTax=(SELECT odrdtlIsGovTax FROM #OdrDtl WHERE odrdtlid=@odrdtlid); " & vbCrLf
            ' The text of the third description serves as the price-category name when looking up
            ' commission in TMapItmPrice.
            szSQL &= " select @odrdtlDesp3=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp3id); " & vbCrLf

            '@22
            szSQL &= " select @trndtlPropMinusPercent =(SELECT odrdtlPropMinusPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            '@21
            szSQL &= " select @trndtlPropAddAmt=(SELECT odrdtlPropAddAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            '@22
            szSQL &= " select @trndtlPropMinusAmt=(SELECT odrdtlPropMinusAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            '@40
            szSQL &= " select @trndtlLineAmt=(SELECT trndtlLineAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            '@28
            szSQL &= " select @trndtlLineType=(SELECT odrdtlLineType FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            ' Who ordered the line and when are kept from the order line, not from the person
            ' settling the bill.
            szSQL &= " select @trndtlOrderByUserDocid=(SELECT odrdtlCreateUserDocid FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= " select @trndtlOrderTime=(SELECT odrdtlCreateTime FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf

            '@08
            szSQL &= " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
            ' A ktnid of 0 gives an empty kitchen name instead of a lookup.
            szSQL &= " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf
            szSQL &= " END " & vbCrLf

            ' True means the value is the SQL variable @KtnName, resolved while the batch runs.
            ' False, as in the earlier calls, passes literal text built in VB.
            SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)

            '@19
            szSQL &= " if (@mnitmid >0) BEGIN " & vbCrLf
            ' Menu-item cost is the sum over all mapped stock items. Example: 2 units of a stock
            ' item at moving average 1.50, with @Qty 3, gives 2*3*1.50 = 9.00. No mapping gives 0.
            szSQL &= " select @Cost=ISNULL((SELECT SUM(mapMnItmStoItmQty * @Qty * stoitmMvAvg)  FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid),0) " & vbCrLf
            ' Receipt name of the menu item. It is resolved to a document-name id after the
            ' branches.
            szSQL &= " SET @trndtlRcpName=(select mnitmRcpName from TMnItem where mnitmid=@mnitmid) " & vbCrLf
            '@25
            szSQL &= " SET @trndtlCommission=IsNull((select mapItmPriceCommission from TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@odrdtlDesp3),0); " & vbCrLf
            ' With no matching price-map row, the commission becomes 0 through IsNull and the
            ' percent flag stays NULL. Both are then taken from the menu item in the next block.
            szSQL &= " SET @trndtlTypeCommissionPercent=(select mapItmPriceTypeCommissionPercent from TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@odrdtlDesp3); " & vbCrLf
            ' A price-category commission of 0 counts as not set, so the menu item's own
            ' commission and type are used instead.
            szSQL &= " if (@trndtlCommission =0) BEGIN " & vbCrLf
            szSQL &= "      SET @trndtlCommission=(select mnitmCommission from TMnItem where mnitmid=@mnitmid); " & vbCrLf
            szSQL &= "      SET @trndtlTypeCommissionPercent=(select mnitmTypeCommissionPercent from TMnItem where mnitmid=@mnitmid); " & vbCrLf
            szSQL &= " END;  " & vbCrLf
            '@29
            szSQL &= " SET @trndtlPointPrice=(select mnitmPointPrice from TMnItem where mnitmid=@mnitmid) " & vbCrLf
            ' Point price and its percent flag are turned into an amount after the tax maths,
            ' using the final net line amount.
            szSQL &= " SET @trndtlTypePointPricePercent=(select mnitmTypePointPricePercent from TMnItem where mnitmid=@mnitmid) " & vbCrLf

            '@05
            szSQL &= " if (@catitmid=0) BEGIN " & vbCrLf
            ' Without a category id, the category comes from the menu item found by the name in
            ' the first description.
            szSQL &= " select @trndtlDesp1=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp1id) " & vbCrLf
            ' Builds the category path from the item's category upward, up to nine levels joined
            ' with backslashes, for example Food\Noodles. ISNULL drops the separator for missing
            ' parents. TOP 1 keeps a single path when several categories match.
            szSQL &= " SET @catName=(SELECT    top 1 ISNULL(TMnCat.mncatName, '') + ISNULL('\' + TMnCat_1.mncatName, '') + ISNULL('\' + TMnCat_2.mncatName, '') + ISNULL('\' + TMnCat_3.mncatName, '')                       + ISNULL('\' + TMnCat_4.mncatName, '') + ISNULL('\' + TMnCat_5.mncatName, '') + ISNULL('\' + TMnCat_6.mncatName, '') + ISNULL('\' + TMnCat_7.mncatName, '')                       + ISNULL('\' + TMnCat_8.mncatName, '')  FROM         VMapItmCat LEFT OUTER JOIN                      TMnItem ON VMapItmCat.mnitmid = TMnItem.mnitmid RIGHT OUTER JOIN                      TMnCat ON VMapItmCat.mncatid = TMnCat.mncatid LEFT OUTER JOIN                      TMnCat AS TMnCat_7 LEFT OUTER JOIN                      TMnCat AS TMnCat_8 ON TMnCat_7.mncatParentid = TMnCat_8.mncatid RIGHT OUTER JOIN                      TMnCat AS TMnCat_6 ON TMnCat_7.mncatid = TMnCat_6.mncatParentid RIGHT OUTER JOIN                      TMnCat AS TMnCat_5 ON TMnCat_6.mncatid = TMnCat_5.mncatParentid RIGHT OUTER JOIN                      TMnCat AS TMnCat_4 ON TMnCat_5.mncatid = TMnCat_4.mncatParentid RIGHT OUTER JOIN                      TMnCat AS TMnCat_3 ON TMnCat_4.mncatid = TMnCat_3.mncatParentid RIGHT OUTER JOIN                      TMnCat AS TMnCat_2 ON TMnCat_3.mncatid = TMnCat_2.mncatParentid RIGHT OUTER JOIN                      TMnCat AS TMnCat_1 ON TMnCat_2.mncatid = TMnCat_1.mncatParentid ON TMnCat.mncatParentid = TMnCat_1.mncatid                      where TMnItem.mnitmName=@trndtlDesp1) " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            ' With a category id, the same nine-level path is built starting from that category.
            szSQL &= " select @catName=(SELECT ISNull(TMnCat.mncatName,'')+ISNull('\'+TMnCat_1.mncatName,'')+ISNull('\'+TMnCat_2.mncatName,'')+ISNull('\'+TMnCat_3.mncatName,'')+ISNull('\'+TMnCat_4.mncatName,'')+ISNull('\'+TMnCat_5.mncatName,'')+ISNull('\'+TMnCat_6.mncatName,'')+ISNull('\'+TMnCat_7.mncatName,'')+ISNull('\'+TMnCat_8.mncatName,'')  FROM         TMnCat AS TMnCat_7 LEFT OUTER JOIN TMnCat AS TMnCat_8 ON TMnCat_7.mncatParentid = TMnCat_8.mncatid RIGHT OUTER JOIN  TMnCat AS TMnCat_6 ON TMnCat_7.mncatid = TMnCat_6.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_5 ON TMnCat_6.mncatid = TMnCat_5.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_4 ON TMnCat_5.mncatid = TMnCat_4.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_3 ON TMnCat_4.mncatid = TMnCat_3.mncatParentid RIGHT OUTER JOIN TMnCat AS TMnCat_2 ON TMnCat_3.mncatid = TMnCat_2.mncatParentid RIGHT OUTER JOIN  TMnCat AS TMnCat_1 ON TMnCat_2.mncatid = TMnCat_1.mncatParentid RIGHT OUTER JOIN TMnCat ON TMnCat_1.mncatid = TMnCat.mncatParentid  where TMnCat.mncatid=@catitmid) " & vbCrLf
            szSQL &= " END  " & vbCrLf
            ' Stock-item lines take cost, receipt name, commission and point price from
            ' TStoItmAcc, and the moving average from TStoItmMvg.
            szSQL &= " END ELSE if (@stoitmid >0) BEGIN " & vbCrLf
            ' Cost is @Qty times the summed moving average, for example 3 times 4.00 gives 12.00.
            ' No row gives 0.
            szSQL &= " select @Cost=ISNULL((SELECT SUM( @Qty * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) " & vbCrLf
            szSQL &= " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= " if (@catitmid=0) BEGIN " & vbCrLf
            szSQL &= " select @trndtlDesp1=(SELECT docName FROM TDocName WHERE docnameid=@trndtlDesp1id) " & vbCrLf
            ' Without a category id, the first category name of a stock item with the same name as
            ' the first description is used.
            szSQL &= " SET @catName=(SELECT top 1 stoitmCatName FROM VStoItmAcc WHERE stoitmName=@trndtlDesp1) " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            szSQL &= " SET @catName=(SELECT TStoItmCat.stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid) " & vbCrLf
            szSQL &= " END  " & vbCrLf
            szSQL &= " if (@catitmid<>0) select @catName=(SELECT TStoItmCat.stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid); " & vbCrLf
            ' Neither a menu item nor a stock item: order-discount lines are labelled Discount,
            ' and other lines get empty names. Cost, commission and points are all zero.
            szSQL &= " END ELSE BEGIN " & vbCrLf
            szSQL &= " if(@trndtlLineType=" & enumTrnLineType.TrnLnOrderDisc & ") begin " & vbCrLf
            szSQL &= " SET @trndtlRcpName=N'Discount' " & vbCrLf
            szSQL &= " SET @catName=N'Discount' " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            szSQL &= " SET @trndtlRcpName='' " & vbCrLf
            szSQL &= " SET @catName='' " & vbCrLf
            szSQL &= " END;  " & vbCrLf
            ' Zeroed here so that the totals and the header cost are not affected by lines without
            ' an item.
            szSQL &= " SET @Cost=0 " & vbCrLf
            '@25
            szSQL &= " SET @trndtlCommission=0 " & vbCrLf
            szSQL &= " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
            szSQL &= " SET @trndtlPointPrice=0 " & vbCrLf
            szSQL &= " SET @trndtlTypePointPricePercent=0 " & vbCrLf
            szSQL &= " END  " & vbCrLf

            'update rcpname @31
            SQLGetDocName(szSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)
            '@19 catName
            szSQL &= " if (@catName is null) BEGIN " & vbCrLf
            ' A category lookup that found no row gives NULL, which becomes an empty string before
            ' it is resolved to an id.
            szSQL &= " SET @catName='' " & vbCrLf
            szSQL &= " END  " & vbCrLf
            ' Both names are resolved after all three branches, so every line gets a receipt-name
            ' id and a category-name id.
            SQLGetDocName(szSQL, "@catNameid", "@catName", True)
            'myA04-SST
            szSQL &= " IF @bUseSST=1 BEGIN " & vbCrLf
            ' SST mode is checked first and wins over GST mode. Service charge, code, percent and
            ' SST amount all come from the order line, already scaled to the unpaid quantity.
            szSQL &= "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlSvcAmt=(SELECT odrdtlSvcChgAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTCode=(SELECT odrdtlSSTCode FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTPercent=(SELECT odrdtlSSTPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTAmt=(SELECT odrdtlSSTAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            ' Inclusive SST splits the amount stored on the order line. The exclusive branch below
            ' adds the SST on top instead.
            szSQL &= "   IF @bGSTInclusive=1 BEGIN " & vbCrLf
            ' Inclusive SST: a 106.00 line with 6.00 SST keeps 106.00 as GST line amount, and
            ' as receipt line amount when its special category is 0 or 2. The net line is
            ' stored as 100.00.
            szSQL &= "     IF (@trndtlSpCat=0 or @trndtlSpCat=2) SET @trndtlRcpLineAmt=@trndtlLineAmt " & vbCrLf
            ' The gross amount must be kept before the net amount overwrites @trndtlLineAmt,
            ' because both are stored.
            szSQL &= "     SET @trndtlGSTLineAmt=@trndtlLineAmt " & vbCrLf
            szSQL &= "     SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt) " & vbCrLf
            szSQL &= "   END ELSE BEGIN " & vbCrLf
            szSQL &= "     SET @trndtlGSTLineAmt=(@trndtlLineAmt+@trndtlGSTAmt) " & vbCrLf
            szSQL &= "   END  " & vbCrLf
            ' GST mode computes service charge and tax here from the line amount. Only the service
            ' percent is read from the order line.
            szSQL &= " END ELSE IF @bUseGST=1 BEGIN " & vbCrLf
            szSQL &= "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   if @trndtlSvcPercent>0 begin " & vbCrLf
            ' Service charge is a percentage of the line amount, for example 10% of 100.00 is
            ' 10.00. A percent of 0 or below gives 0.
            szSQL &= "     SET @TmpSvcChg=(@trndtlLineAmt * (@trndtlSvcPercent/100)) " & vbCrLf
            szSQL &= "   END ELSE BEGIN " & vbCrLf
            szSQL &= "     SET @TmpSvcChg=(0) " & vbCrLf
            szSQL &= "   END  " & vbCrLf
            szSQL &= "   IF @bGSTInclusive=1 BEGIN " & vbCrLf
            szSQL &= "     SET @TmpGSTAmt=(CAST((@trndtlLineAmt+@TmpSvcChg) as float)*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
            szSQL &= "     SET @trndtlGSTAmt=Round(@TmpGSTAmt,4); " & vbCrLf
            szSQL &= "     SET @trndtlSvcAmt=(@TmpSvcChg * 100/(100 + @trndtlGSTPercent)); " & vbCrLf
            szSQL &= "     SET @trndtlGSTLineAmt=(@trndtlLineAmt+(@TmpSvcChg-@trndtlSvcAmt)); " & vbCrLf
            szSQL &= "     SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt+(@TmpSvcChg-@trndtlSvcAmt)); " & vbCrLf
            szSQL &= "   END ELSE BEGIN " & vbCrLf
            ' Exclusive GST is charged on line plus service. Example: 100.00 with service 10.00 at
            ' 6% gives 6.60, and the GST line amount is 106.60, which leaves the service charge
            ' out.
            szSQL &= "     SET @trndtlGSTAmt=((@trndtlLineAmt+@TmpSvcChg)*(@trndtlGSTPercent/100)); " & vbCrLf
            szSQL &= "     SET @trndtlSvcAmt=(@TmpSvcChg); " & vbCrLf
            szSQL &= "     SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
            szSQL &= "   END  " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            ' Neither flag set: the SST values recorded on the order line are stored as they are,
            ' and the GST line amount is the line plus that tax.
            szSQL &= "   SET @trndtlGSTCode=(SELECT odrdtlSSTCode FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTPercent=(SELECT odrdtlSSTPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTAmt=(SELECT odrdtlSSTAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlGSTLineAmt=(@trndtlLineAmt+@trndtlGSTAmt) " & vbCrLf
            szSQL &= "   SET @trndtlSvcPercent=(SELECT odrdtlSvcChgPercent FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= "   SET @trndtlSvcAmt=(SELECT odrdtlSvcChgAmt FROM #OdrDtl WHERE odrdtlid=@odrdtlid) " & vbCrLf
            szSQL &= " END  " & vbCrLf
            'myA04-SST: end update
            'calc Commission
            szSQL &= " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
            ' Percent commission uses the final net line amount. Example: a net line of 50.00 at
            ' 10 gives 5.00.
            szSQL = szSQL & " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            ' Fixed commission per unit, for example 2.00 times @Qty 3 gives 6.00.
            szSQL &= " SET @trndtlCommission=(@trndtlCommission*@Qty); " & vbCrLf
            szSQL &= " END  " & vbCrLf

            'calc PointPrice
            szSQL &= " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
            ' Points follow the same two rules as commission, so 50.00 at 10 percent gives 5.
            szSQL = szSQL & " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
            szSQL &= " END ELSE BEGIN " & vbCrLf
            ' Fixed points per unit times the unpaid quantity.
            szSQL &= " SET @trndtlPointPrice=(@trndtlPointPrice*@Qty); " & vbCrLf
            szSQL &= " END  " & vbCrLf
            ' Summed across all lines of all orders. The header stores this sum truncated.
            szSQL &= " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " & vbCrLf

            '@38
            szFldName = ""
            ' The column list, value list and separator are rebuilt from empty for each order
            ' line, because each mdDBInstString call appends one column and its value.
            szFldValue = ""
            szSep = ""
            ' With True, the value is written into the SQL as an expression, here a batch
            ' variable. With False, it is a value from VB, as with odrhdrid below.
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "stoitmid", "@stoitmid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "mnitmid", "@mnitmid", szSep, True)
            '@39
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "catitmid", "@catitmid", szSep, True)
            '@46
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlCatNameid", "@catNameid", szSep, True)
            '@29
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlPointPrice", "@trndtlPointPrice", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlDesp1id", "@trndtlDesp1id", szSep, True)
            '@38
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRcpNameid", "@trndtlRcpNameid", szSep, True)
            '@12
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlDesp2id", "@trndtlDesp2id", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlDesp3id", "@trndtlDesp3id", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlIndex", "@trndtlIndex", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrid", "@trnhdrid", szSep, True)
            '@35
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlQty", "@Qty", szSep, True)
            '@34
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "odrdtlid", "@odrdtlid", szSep, True)
            '@14
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlTakeAway", "@odrdtlTakeAway", szSep, True)
            ' The order id comes from the VB list, so every line of this cursor pass carries the
            ' current order's id as a literal.
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "odrhdrid", lsthdrid(i), szSep, False)
            '@13
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlCost", "@Cost", szSep, True)
            '@08
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "ktnid", "@ktnid", szSep, True)
            'update Kitchen name @16
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlKtnNameid", "@docKtnNameid", szSep, True)
            '@40
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlLineAmt", "@trndtlLineAmt", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlGSTInclusive", "@bGSTInclusive", szSep, True)
            'update @44
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlGSTCode", "@trndtlGSTCode", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlGSTPercent", "@trndtlGSTPercent", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlGSTAmt", "@trndtlGSTAmt", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", szSep, True)
            'myA04-SST: end add
            '@41
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlSvcPercent", "@trndtlSvcPercent", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlSvcAmt", "@trndtlSvcAmt", szSep, True)
            '@25
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlCommission", "@trndtlCommission", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlPrice", "@trndtlPrice", szSep, True)

            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRcpLineAmt", "@trndtlRcpLineAmt", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlSpCat", "@trndtlSpCat", szSep, True)

            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlPropMinusPercent", "@trndtlPropMinusPercent", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlPropAddAmt", "@trndtlPropAddAmt", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlPropMinusAmt", "@trndtlPropMinusAmt", szSep, True)

            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlLineType", "@trndtlLineType", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlOrderByUserDocid", "@trndtlOrderByUserDocid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlOrderTime", "@trndtlOrderTime", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRdmPoint", "@trndtlRdmPoint", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRdmMbinfid", "@trndtlRdmMbinfid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlRdmPsvid", "@trndtlRdmPsvid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlIsSvcChg", "@trndtlIsSvcChg", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlIsGovTax", "@trndtlIsGovTax", szSep, True)
            'add trndtlid
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlid", "@trndtlid", szSep, True)
            'add branch id
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "bchid", "@bchid", szSep, True)

            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlUOMDocid", "@docUomid", szSep, True)
            ' Unit-of-measure rate 1 and zero service tax are fixed values for every line saved
            ' here.
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlUOMRate", 1, szSep, False)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlSvcTaxPercent", 0, szSep, False)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trndtlSvcTaxAmt", 0, szSep, False)

            '@36
            szFieldName = "TTrnDtl"
            ' The TTrnDtl insert is appended to szSQL inside the @Qty>0 block, so it runs once for
            ' each line that has something to pay.
            mdSqlTSql.mdSQLTransInsert(szSQL, szFieldName, szFldName, szFldValue)

            ' Header totals are summed per line, and service and tax totals are later rounded to 2
            ' places in the header insert. For menu-item lines just below, one stock row is
            ' written per mapped stock item, with quantity -(map quantity * @Qty). All such rows
            ' share the same @StoTransid.
            szSQL &= " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf
            '@42
            szSQL &= " SET @TotalSvcChg=(@TotalSvcChg+@trndtlSvcAmt) " & vbCrLf
            'myA04-SST: add @trndtlGSTAmt 
            szSQL &= " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " & vbCrLf
            '@19 update stock
            '@14 use MvAvg
            szSQL &= " if (@mnitmid >0) BEGIN " & vbCrLf
            '@25 stoTrans
            szSQL = szSQL & "  INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal)  " & vbCrLf
            '@67
            szSQL = szSQL & "  (SELECT  @StoTransid,-(mapMnItmStoItmQty * @Qty), stoitmMvAvg ,stoitmid,mnitmid,0, @trnhdrid, @trndtlid," & 9 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid) " & vbCrLf
            '@31
            szSQL &= "  IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            ' Stock items move stock only when their type is Composite or Good. Other types write
            ' no TStoTrans row, but @StoTransid still advances.
            szSQL &= " END ELSE if (@stoitmid >0) BEGIN " & vbCrLf
            szSQL &= "  SET @stoitmType=(select stoitmType from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
            szSQL &= "  if (@stoitmType=" & enumStoItmType.Composite & ") BEGIN " & vbCrLf
            szSQL &= "    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) " & vbCrLf
            ' A composite item is expanded through its bill of materials. Example: BOM quantity 2
            ' at unit rate 1 with @Qty 3 deducts 6 of the component.
            szSQL &= "    (SELECT @StoTransid, -(stoitmbomQty*stoitmuomRate*@Qty), stoitmTtlMvAvg ,stoitmbomMapItmid,0,0, @trnhdrid, @trndtlid," & enumSType.SType_Sale & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VStoItmBom WHERE stoitmid=@stoitmid) " & vbCrLf
            ' A failed insert rolls back and selects -1. That value is an integer but not
            ' positive, so the method returns False and leaves szErr as it was.
            szSQL &= "    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            szSQL &= "  END ELSE IF (@stoitmType=" & enumStoItmType.Good & ") BEGIN " & vbCrLf
            ' Flags a sale that takes branch stock below zero. Example: on-hand total 2 and @Qty 3
            ' gives -1, so @IsNegaBal is 1. The sale is still saved.
            szSQL &= "    IF (((SELECT ISNULL(SUM(StoTransQty),0) from TStoTrans where bchid=@bchid and stoitmid=@stoitmid)-(@Qty))<0) BEGIN SET @IsNegaBal=1 END ELSE BEGIN SET @IsNegaBal=0 END " & vbCrLf
            ' A stock item with no moving-average row is costed at 0.
            szSQL &= "    SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid),0) " & vbCrLf
            szSQL &= "    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) " & vbCrLf
            szSQL &= "    VALUES (@StoTransid, -(@Qty), @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & enumSType.SType_Sale & ",0,GetDate(),@ktnid,@docUserNameid,@bchid,@IsNegaBal) " & vbCrLf
            szSQL &= "    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END" & vbCrLf
            szSQL &= "  END  " & vbCrLf
            szSQL &= " END  " & vbCrLf
            ' One stock-movement id per saved line, shared by all TStoTrans rows that line
            ' produced.
            szSQL &= " Set @StoTransid=@StoTransid+1; " & vbCrLf

            ' The real order line is marked fully paid, so a repeated settlement finds @Qty 0 and
            ' skips it.
            szSQL = szSQL & " UPDATE TOdrDtl SET odrdtlQtyPaid=odrdtlQty  WHERE odrdtlid=@odrdtlid " & vbCrLf
            ' Closes the @Qty>0 block. Everything after it runs for every fetched line.
            szSQL &= " END " & vbCrLf
            ' Advances for every fetched line, even lines with nothing to pay, so detail ids can
            ' skip values.
            szSQL &= " select @trndtlid=@trndtlid + 1 " & vbCrLf
            szSQL &= " FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid " & vbCrLf
            ' Closing and deallocating here frees the cursor name before the next order declares
            ' it again.
            szSQL &= " END CLOSE odrDtlidCursor DEALLOCATE odrDtlidCursor " & vbCrLf

            ' The order is finished when every one of its lines has quantity equal to quantity
            ' paid. Example: 4 of 4 lines paid gives 1, and 3 of 4 gives 0.
            szSQL = szSQL & " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & lsthdrid(i) & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & lsthdrid(i) & ")) THEN  1 ELSE 0 end) " & vbCrLf
            ' The finish flag is written to the real TOdrHdr after its lines were updated, so the
            ' count above sees this pass's payments.
            szSQL = szSQL & " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
            szSQL = szSQL & " ) WHERE odrhdrid=" & lsthdrid(i) & vbCrLf

            ' Order numbers are joined with commas, for example A1, then A1,B2.
            szSQL = szSQL & " if  @OrderNo<>'' begin Select @OrderNo=@OrderNo+',' END "
            ' The number is read from TOdrHdr for each unfinished order, in the order of lsthdrid.
            szSQL = szSQL & " Select @OrderNo=(@OrderNo+(select odrhdrOrderNo from TOdrHdr Where odrhdrid=" & lsthdrid(i) & "))" & vbCrLf

            ' The customer comes from the first processed order that has one. An order without a
            ' customer leaves 0 and lets a later order set it.
            szSQL = szSQL & " if  @cstid=0 begin SET @cstid=(IsNull((select cstid from TOdrHdr Where odrhdrid=" & lsthdrid(i) & "),0)) END "
            ' Closes the block for unfinished orders opened above.
            szSQL = szSQL & " END " & vbCrLf
        Next

        '@06
        szSQL &= " if  @OrderNo<>'' begin  "
        ' The IF opened just above stays open until after the payment inserts. The header and
        ' payment rows are written only when at least one unfinished order supplied an order
        ' number.
        SQLGetDocName(szSQL, "@docOrderNoid", "@OrderNo", True)

        ' The builders are reset for the header row. ROUND with a third argument other than 0
        ' truncates, so point sums like 12.90 are stored as 12.
        szFldName = ""
        szFldValue = ""
        szSep = ""
        '29
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrPointPrice", "ROUND(@trnhdrPointPrice,0,1)", szSep, True)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrOrderNoDocid", "@docOrderNoid", szSep, True)
        '@31
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrBillUserDocid", "@docBillUserid", szSep, True)
        '46
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrTaxFee", "ROUND(@TotalGSTAmt,2)", szSep, True)
        '@42
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrServiceFee", "ROUND(@TotalSvcChg,2)", szSep, True)
        '@47
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrPymRecvAmt", dtTrnHdr.Rows(0)("trnhdrPymRecvAmt"), szSep, False)
        ' Received and change amounts are copied from the caller's row without rounding.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrPymChgAmt", dtTrnHdr.Rows(0)("trnhdrPymChgAmt"), szSep, False)
        '@45
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrPymNoDocid", "@docid3", szSep, True)
        '@45
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrPymType", dtTrnHdr.Rows(0)("trnhdrPymType"), szSep, False)

        ' Header service and tax percentages are stored as 0. Amounts are kept per line and in the
        ' fee totals.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrServicePercent", 0, szSep, False)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrTaxPercent", 0, szSep, False)
        '@46
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrGrossAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrGrossAmt"), 2), szSep, False)
        ' Amounts from the caller are rounded to 2 places in VB before being written as literals.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRoundAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2), szSep, False)
        ' Rounding is the difference between rounded and plain totals. Example: round amount 10.05
        ' and total 10.03 give 0.02.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRounding", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2) - clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrTotalAmt"), 2), szSep, False)
        '@48
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrHide", dtTrnHdr.Rows(0)("trnhdrHide"), szSep, False)
        '@28
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrMachineNameid", "@docMachineNameid", szSep, True)
        ' The inserted header always gets the sales type. The invoice check below changes only the
        ' caller's DataTable row.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrType", enumTrnHdrLineType.HdrLineSales, szSep, False)
        '@25
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "cstid", "@cstid", szSep, True)
        ' Creation date comes from the server clock, not the client's.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrCreateDate", "GetDate()", szSep, True)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrTotalAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrTotalAmt"), 2), szSep, False)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrVoidDate", "null", szSep, True)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrCreateUserDocid", "@docUserNameid", szSep, True)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrVoidUserDocid", 0, szSep, False)
        '@13 Cost
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrCost", "@TotalCost", szSep, True)
        ' Before the shift hour, the business date is the previous day. Example: with hour 4, a
        ' sale at 02:30 is dated yesterday, and one at 05:00 is dated today. Both are stored
        ' without a time.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szSep, True)

        ' Updates the caller's row, passed ByRef, so the caller sees invoice or sales according to
        ' the payment type.
        If dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.PymType_Inv Then
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice
        Else
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
        End If

        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRefNo", "", szSep, False)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRemarks", "", szSep, False)
        ' A new code is generated in VB for every save.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szSep, False)
        '07
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrid", "@trnhdrid", szSep, True)
        '08
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRcpid", "@trnhdrRcpid", szSep, True)
        '26
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szSep, True)
        '45
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrRcpPrfx", "@docPrefix", szSep, True)
        '26
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrCstSchType", 0, szSep, False)
        'add branch id
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "bchid", "@bchid", szSep, True)

        ' Delivery and external-order fields are stored empty for multi-table receipts.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrDvAddr", "", szSep, False)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrDvMemo", "", szSep, False)
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrEodrRefNo", "", szSep, False)
        '@69
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrDevNameDocid", "@docDevNameid", szSep, True)
        ' Tax type is fixed at 0 for these receipts.
        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrTaxType", 0, szSep, False)
        '@36
        szFieldName = "TTrnHdr"
        ' The header insert is appended after all detail lines, since it uses totals collected by
        ' the cursor loops.
        mdSqlTSql.mdSQLTransInsert(szSQL, szFieldName, szFldName, szFldValue)

        ' One TTrnPym row per dtPym row. When dtPym is Nothing or empty, a single payment is built
        ' from the header values instead.
        If Not dtPym Is Nothing AndAlso dtPym.Rows.Count > 0 Then
            For i = 0 To dtPym.Rows.Count - 1
                szFldName = ""
                szFldValue = ""
                szSep = ""
                ' Each payment row is linked to the new header by the batch variable @trnhdrid.
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrid", "@trnhdrid", "|", True)
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymType", dtPym.Rows(i)("trnpymType"), "|", False)
                ' Payment type and pymtypeid both take the row's trnpymType value.
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "pymtypeid", dtPym.Rows(i)("trnpymType"), "|", False)
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymAmt", dtPym.Rows(i)("trnpymAmt"), "|", False)
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymNo", dtPym.Rows(i)("trnpymNo"), "|", False)
                'add branch id
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "bchid", "@bchid", szSep, True)
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymCreateDate", "GETDATE()", "|", True)
                'add credit card info
                If dtPym.Rows(i)("pymtypeid") = nCreditCardPymTypeId OrElse dtPym.Rows(i)("pymtypeid") = nQRMCPymTypeId Then
                    ' Columns.Contains allows a header table without these optional columns; each
                    ' field is then stored empty.
                    If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso Not dtTrnHdr.Rows(0)("trnpymUniqueId") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymUniqueId", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTerminalId") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTerminalId", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso Not dtTrnHdr.Rows(0)("trnpymApprovalCode") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymApprovalCode", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymInvNo") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymInvNo", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerId") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerId", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerName") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerName", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTranId") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTranId", "", szSep, False)
                    End If

                    If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymRefNo") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), szSep, False)
                    Else
                        mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymRefNo", "", szSep, False)
                    End If
                Else
                    'cash payment, no trnpym info
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymUniqueId", "", szSep, False)
                    ' Non-card payments get every card field as an empty string, so all payment
                    ' rows fill the same columns.
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTerminalId", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymApprovalCode", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymInvNo", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerId", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerName", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTranId", "", szSep, False)
                    mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymRefNo", "", szSep, False)
                End If

                '@36
                szFieldName = "TTrnPym"
                ' The insert is appended once for each payment row, inside the order-number IF.
                mdSqlTSql.mdSQLTransInsert(szSQL, szFieldName, szFldName, szFldValue)

            Next
        Else
            ' Single payment built from header values, with the round amount as amount and the
            ' card number as payment number.
            szFldName = ""
            szFldValue = ""
            szSep = ""
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnhdrid", "@trnhdrid", "|", True)
            ' Payment type and pymtypeid both come from the header payment type.
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymType", dtTrnHdr.Rows(0)("trnhdrPymType"), "|", False)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "pymtypeid", dtTrnHdr.Rows(0)("trnhdrPymType"), "|", False)
            ' The amount paid is the rounded total, not the received amount.
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymAmt", dtTrnHdr.Rows(0)("trnhdrRoundAmt"), "|", False)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymNo", dtTrnHdr.Rows(0)("CardNum"), "|", False)
            'add branch id
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "bchid", "@bchid", szSep, True)
            mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymCreateDate", "GETDATE()", "|", True)

            'add credit card info
            If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso Not dtTrnHdr.Rows(0)("trnpymUniqueId") Is DBNull.Value Then
                ' Card details are copied whenever the header has them, whatever the payment type.
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymUniqueId", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTerminalId") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTerminalId", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso Not dtTrnHdr.Rows(0)("trnpymApprovalCode") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymApprovalCode", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymInvNo") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymInvNo", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerId") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerId", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerName") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymIssuerName", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTranId") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymTranId", "", szSep, False)
            End If

            If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymRefNo") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), szSep, False)
            Else
                mdDBUtil.mdDBInstString(szFldName, szFldValue, "trnpymRefNo", "", szSep, False)
            End If

            '@36
            szFieldName = "TTrnPym"
            ' The single payment insert is also inside the order-number IF.
            mdSqlTSql.mdSQLTransInsert(szSQL, szFieldName, szFldName, szFldValue)
        End If

        ' Closes the IF on @OrderNo. The counter updates and COMMIT below run in both cases.
        szSQL &= " END " & vbCrLf
        ' Saves the header id used, so the next save starts from it plus 1.
        szSQL = szSQL & " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommon.comMaxTrnHdrid & vbCrLf
        ' Minus 1, because @trndtlid already points past the last fetched line. Example: starting
        ' at 201 with three fetched lines, it ends at 204 and 203 is stored.
        szSQL = szSQL & " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommon.comMaxTrnDtlid & vbCrLf

        ' Commit also releases the application lock, since the lock is owned by the transaction.
        szSQL &= " COMMIT TRANSACTION " & vbCrLf

        ' The snapshot is dropped after the commit so it does not stay in the session.
        szSQL &= " If(OBJECT_ID('tempdb..#OdrDtl') Is Not Null) Begin Drop Table #OdrDtl End " & vbCrLf
        ' On success the last result is the header id. Error branches select a message or -1 and
        ' return before reaching it.
        szSQL &= " Select @trnhdrid " & vbCrLf
        ' A new DataSet, so Tables(0) is the first result of this batch and not the settings
        ' query.
        ds = New DataSet
        ' The whole receipt is sent as one batch and is either saved entirely or rolled back.
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' Only the first cell of the first result is read. Error branches select text, which
        ' goes to szErr; a positive Integer is the new header id.
        If TypeOf (ds.Tables(0).Rows(0)(0)) Is Integer Then
            ' A -1 from a failed stock insert is an integer but not positive, so bval stays False
            ' and szErr is untouched.
            If ds.Tables(0).Rows(0)(0) > 0 Then
                ' The new header id goes to the caller's list; earlier entries are kept.
                lstPntHdrid.Add(CInt(ds.Tables(0).Rows(0)(0)))
                bval = True
            End If
        Else
            ' The message text of a rollback branch, such as the busy or refresh message, goes
            ' back to the caller through szErr.
            szErr = ds.Tables(0).Rows(0)(0)
        End If

        ' True only when a positive header id came back from the batch.
        Return bval
    End Function

End Class
