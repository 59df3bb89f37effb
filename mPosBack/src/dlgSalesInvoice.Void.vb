' Voids a posted sales invoice by building one T-SQL batch as a string and running it in a single
' database round trip. The batch locks, allocates new ids, writes a negated copy of every grid row
' into TTrnDtl, returns stock through TStoTrans, inserts a void header and a cash refund payment,
' and stamps the original header with the void details. When the form runs at branch 9999 in
' franchise view, it also writes TDOTrnHdr/TDOTrnDtl rows for the selected customer branch. Id
' counters are written back and the transaction is committed only at the end of the batch.
Imports CtrlLlsen.clsDBUtil
Imports CtrlLlsen.clsUtil
Imports CtrlLlsen
Imports mPosBack.clsCtrlInventory
Imports mPosBack.clsPosPrint

Partial Public Class dlgSalesInvoice

#Region "Save"
    ''' <summary>
    ''' Returns True only when the batch commits and hands back a positive header id; _trnhdrid then
    ''' holds the new void header id instead of the original invoice id. Any message the batch
    ''' returns is shown to the user and the result stays False. Exceptions are rewrapped and
    ''' rethrown, not swallowed.
    ''' </summary>
    Private Function Void() As Boolean
        Void = False

        ' Accepting changes first drops rows marked deleted from the table, so the row loop below
        ' never reads a deleted row. Reading a deleted row's items would throw.
        lcdtList.AcceptChanges()

        Call CalTotal()
        ' No invoice is loaded, so there is nothing to void. This exits before the wait indicator
        ' is turned on, so no cleanup is needed here.
        If _trnhdrid = 0 Then Exit Function
        Dim cQty As Decimal
        Dim ssql As String = ""
        Dim sHdr As String = ""
        Dim sItem As String = ""
        Dim sSet = ""

        ' The wait indicator is switched off again both in the Catch block and after the Try
        ' block, so it is cleared on both the success and the failure path.
        mdUtil.mdWait(True)

        Dim a As Integer
        Dim tmp As Object

        Try
            ' Every variable the batch uses is declared once at the top. The per-row SQL appended
            ' inside the loop reuses the same variables on each pass instead of declaring new
            ' ones.
            ssql &= " declare @Count int " & vbCrLf
            ssql &= " declare @dtlid int " & vbCrLf
            ssql &= " declare @hdrid int " & vbCrLf
            ssql &= " declare @docid1 int " & vbCrLf
            ssql &= " declare @trndtlRcpNameid int " & vbCrLf
            ssql &= " declare @docid2 int " & vbCrLf
            ssql &= " declare @docid3 int " & vbCrLf
            ssql &= " declare @docCardNumid int " & vbCrLf
            ssql &= " declare @trnhdrid int " & vbCrLf
            ssql &= " declare @trnhdrRcpid int " & vbCrLf
            ssql &= " declare @trnpymid int " & vbCrLf
            ssql &= " declare @trndtlid int " & vbCrLf
            ssql &= " declare @trndtlIndex int " & vbCrLf
            ssql &= " declare @TrnInvid int " & vbCrLf
            ssql &= " declare @StoTransid int " & vbCrLf
            ssql &= " declare @ktnid int " & vbCrLf
            ssql &= " declare @mnitmid int " & vbCrLf
            ssql &= " declare @stoitmid int " & vbCrLf
            ssql &= " declare @catitmid int " & vbCrLf
            ssql &= " declare @docUserNameid int " & vbCrLf
            ssql &= " DECLARE @tmpBit bit " & vbCrLf
            ssql &= " declare @docOrderNoid int " & vbCrLf
            ssql &= " declare @stoitmMvAvg money " & vbCrLf
            ssql &= " declare @Cost money " & vbCrLf
            ssql &= " declare @TotalCost money " & vbCrLf
            ssql &= " declare @docKtnNameid int " & vbCrLf
            ssql &= " declare @KtnName nvarchar(4000) " & vbCrLf
            ssql &= " declare @trndtlRcpName nvarchar(100) " & vbCrLf
            ssql &= " declare @catNameid int " & vbCrLf
            ssql &= " declare @catName nvarchar(250) " & vbCrLf
            ssql &= " declare @TimeShiftHour int " & vbCrLf
            ssql &= " declare @docBillUserid int " & vbCrLf
            ssql &= " declare @trndtlCommission money " & vbCrLf
            ssql &= " declare @trndtlTypeCommissionPercent bit " & vbCrLf
            ssql &= " declare @docMachineNameid int " & vbCrLf
            ssql &= " declare @docidRdmPhoneNumber int " & vbCrLf
            ssql &= " declare @docidCreateUser int " & vbCrLf
            ssql &= " declare @trndtlPointPrice money " & vbCrLf
            ssql &= " declare @trndtlTypePointPricePercent bit " & vbCrLf
            ssql &= " declare @trnhdrPointPrice money " & vbCrLf
            ssql &= " declare @bchid int " & vbCrLf
            ssql &= " declare @docPrefix nvarchar(10) " & vbCrLf
            ssql &= " declare @trndtlLineAmt money " & vbCrLf
            ssql &= " declare @trndtlGSTLineAmt money " & vbCrLf
            ssql &= " declare @trndtlGSTAmt money " & vbCrLf
            ssql &= " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
            ssql &= " declare @trndtlGSTPercent money " & vbCrLf
            ssql &= " declare @trndtlQty money " & vbCrLf
            ssql &= " declare @TotalSvcAmt money " & vbCrLf
            ssql &= " declare @TotalGSTAmt money " & vbCrLf
            ssql &= " declare @bGSTInclusive int " & vbCrLf
            ssql &= " declare @bUseGST int " & vbCrLf
            ssql &= " declare @VoidRefRcpStr nvarchar(100) " & vbCrLf
            ssql &= " declare @docUomid int " & vbCrLf
            ' T-SQL variables start as NULL, and NULL plus any number stays NULL. These running
            ' totals must therefore be zeroed before the loop adds each line to them.
            ssql &= " Set @TotalCost=0 " & vbCrLf
            ssql &= " Set @TotalSvcAmt=0 " & vbCrLf
            ssql &= " Set @TotalGSTAmt=0 " & vbCrLf
            ssql &= " Set @trnhdrPointPrice=0 " & vbCrLf
            ' Branch id, the GST-inclusive flag, the GST-use flag and the receipt prefix are read
            ' inside the batch. All later statements use these database values.
            ssql &= " SET @bchid=(Select bchid  from TCompany); "
            ssql &= " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); "
            ssql &= " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & 85 & "); "
            ssql &= " SET @docPrefix=(SELECT comString from TCommon where comid=" & 81 & ")" & vbCrLf
            ' If TCommon row 10 does not hold the value expected for this kind of branch, the
            ' batch selects a message and returns before opening the transaction. That message
            ' comes back as a string, so the caller shows it and reports failure.
            ssql &= " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
            ssql &= " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf
            ssql &= " begin transaction " & vbCrLf
            ' An exclusive application lock owned by the transaction serialises every batch that
            ' asks for the same resource name. It is released automatically at commit or rollback.
            ' The wait is limited to 10000 ms.
            ssql &= " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
            ' A negative result from sp_getapplock means the lock was not obtained. The
            ' transaction is rolled back and a localised message is returned instead of an id.
            ssql &= " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            ' Only the hour of the stored date-time is kept. It is used later in trnhdrDateTrans
            ' to decide which business day the void belongs to.
            ssql &= " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf
            ' Header and detail ids come from counters in TCommon rows 188 and 189, plus one. If a
            ' counter row is missing, the SET yields NULL and the code falls back to the table's
            ' MAX plus one, or 1 for an empty table. The counters are written back just before the
            ' commit.
            ssql &= " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " & vbCrLf
            ssql &= " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
            ssql &= " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " & vbCrLf
            ssql &= " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
            ' The void gets its own receipt number: the highest existing receipt id for this
            ' branch with header type 7, plus one. It is later formatted into the receipt string
            ' with the prefix.
            ssql &= " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where bchid=" & gnBchid & " and trnhdrType=" & 7 & "),0)+1); " & vbCrLf
            ssql &= " Set @trndtlIndex=(0); " & vbCrLf
            ' Stock transaction and payment ids are the per-branch MAX plus one. The stock id is
            ' advanced again after each grid row, so each row gets its own id.
            ssql &= " SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans where bchid=" & gnBchid & "),0)); " & vbCrLf
            ssql &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf
            ssql &= " SET @trnpymid=(ISNULL((Select MAX(trnpymid) from TTrnPym where bchid=" & gnBchid & "),0)); " & vbCrLf
            ssql &= " SET @trnpymid=@trnpymid + 1; " & vbCrLf
            ' The original invoice's receipt string is captured before any change. It is only used
            ' as dotrnhdrVoidRefNo in the franchise header.
            ssql &= " Set @VoidRefRcpStr=(select trnhdrRcpStr from TTrnHdr where bchid=" & gnBchid & " and trnhdrid=" & _trnhdrid & "); " & vbCrLf
            ' Each SQLGetDocName call resolves a text value into a document id held in the named
            ' batch variable. The header later uses @docUserNameid as the void, create and
            ' stock-movement user.
            clsDBExec.SQLGetDocName(ssql, "@docUserNameid", glUsrName, False)
            ' Each grid row becomes one negated TTrnDtl line and, for stock items, one TStoTrans
            ' row. In franchise view at branch 9999 it also becomes one TDOTrnDtl row.
            For a = 0 To lcdtList.Rows.Count - 1
                ' cQty is written into the SQL text as a literal several times: for cost,
                ' commission, points, the stock movement, and the franchise quantity.
                cQty = CDec(lcdtList.Rows(a).Item("trndtlQty"))

                clsDBExec.SQLGetDocName(ssql, "@docid1", lcdtList.Rows(a).Item("trndtlDesp1"), False)
                clsDBExec.SQLGetDocName(ssql, "@docid2", lcdtList.Rows(a).Item("trndtlDesp2"), False)
                clsDBExec.SQLGetDocName(ssql, "@docid3", "", False)
                clsDBExec.SQLGetDocName(ssql, "@docidRdmPhoneNumber", 0, False)
                clsDBExec.SQLGetDocName(ssql, "@docidCreateUser", glUsrName, False)
                ' A missing unit of measure is resolved as an empty string, so @docUomid is still
                ' set for this row.
                If lcdtList.Rows(a).Item("trndtlUOM") Is DBNull.Value Then
                    clsDBExec.SQLGetDocName(ssql, "@docUomid", "", False)
                Else
                    clsDBExec.SQLGetDocName(ssql, "@docUomid", lcdtList.Rows(a).Item("trndtlUOM"), False)
                End If

                ' The column list and value list are rebuilt from empty for every insert, because
                ' mdDBInstString appends to them.
                sHdr = ""
                sItem = ""
                sSet = ""
                ' The line index is 1-based: it starts at 0 and is incremented before the first
                ' insert.
                ssql &= " SET @trndtlIndex=(@trndtlIndex+1) " & vbCrLf

                ssql &= " SET @mnitmid=0 " & vbCrLf
                ssql &= " SET @stoitmid=" & CLng(lcdtList.Rows(a).Item("stoitmid")) & " " & vbCrLf
                ssql &= " SET @ktnid=" & CLng(lcdtList.Rows(a).Item("ktnid")) & " " & vbCrLf
                ' A kitchen id of 0 gives an empty kitchen name. Otherwise the name is looked up
                ' in the referenced branch. Either way it is turned into @docKtnNameid.
                ssql &= " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                ssql &= " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " END " & vbCrLf
                clsDBExec.SQLGetDocName(ssql, "@docKtnNameid", "@KtnName", True)
                ' Stock items take cost, receipt name, commission, points and category from the
                ' referenced branch's item tables. Cost is quantity times moving average, for
                ' example 2 × 3.50 = 7.00, stored later as trndtlCost -7.00. Non-stock lines use
                ' their description as the receipt name and zero for everything else.
                ssql &= " IF (@stoitmid >0) BEGIN " & vbCrLf
                ssql &= " SET @Cost=ISNULL((SELECT SUM( " & cQty & " * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=" & _Refbchid & "),0) " & vbCrLf
                ssql &= " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=" & _Refbchid & ") " & vbCrLf
                ssql &= " END ELSE BEGIN " & vbCrLf
                ssql &= " SET @trndtlRcpName=N'" & mdDBUtil.mdSQLMkStr(CStr(lcdtList.Rows(a).Item("trndtlDesp1"))) & "'" & vbCrLf
                ssql &= " SET @catitmid=0 " & vbCrLf
                ssql &= " SET @catName='' " & vbCrLf
                ssql &= " SET @Cost=0 " & vbCrLf
                ssql &= " SET @trndtlCommission=0 " & vbCrLf
                ssql &= " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
                ssql &= " SET @trndtlPointPrice=0 " & vbCrLf
                ssql &= " SET @trndtlTypePointPricePercent=0 " & vbCrLf
                ssql &= " END  " & vbCrLf

                ' GST code and percent come from the grid row, not from the item master. This
                ' reproduces the rate charged on the original invoice.
                ssql &= " SET @trndtlGSTCode=(N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(a).Item("trndtlGSTCode").ToString()) & "'); " & vbCrLf
                ssql &= " SET @trndtlGSTPercent=(" & CDec(lcdtList.Rows(a).Item("trndtlGSTPercent")) & "); " & vbCrLf
                clsDBExec.SQLGetDocName(ssql, "@trndtlRcpNameid", "@trndtlRcpName", True)
                ' The category lookup yields NULL when the item has no category row. Replacing
                ' NULL with an empty string lets the name-to-id step below run with a value.
                ssql &= " if (@catName is null) BEGIN " & vbCrLf
                ssql &= " SET @catName='' " & vbCrLf
                ssql &= " END  " & vbCrLf
                clsDBExec.SQLGetDocName(ssql, "@catNameid", "@catName", True)
                ssql &= " SET @trndtlLineAmt=(" & CDec(lcdtList.Rows(a).Item("trndtlLineAmt")) & "); " & vbCrLf
                ssql &= " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
                ssql &= " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
                ssql &= " END ELSE BEGIN " & vbCrLf
                ssql &= " SET @trndtlCommission=(@trndtlCommission*" & cQty & "); " & vbCrLf
                ssql &= " END  " & vbCrLf
                ' Points follow the same percent or per-unit rule as commission. Each line's
                ' points are summed into @trnhdrPointPrice for the header.
                ssql &= " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
                ssql &= " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
                ssql &= " END ELSE BEGIN " & vbCrLf
                ssql &= " SET @trndtlPointPrice=(@trndtlPointPrice*" & cQty & "); " & vbCrLf
                ssql &= " END  " & vbCrLf
                ssql &= " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " & vbCrLf

                ' Values passed with True are emitted as SQL expressions such as variables,
                ' GetDate() or negated variables. Values passed with False are emitted as
                ' literals.
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlDesp1id", "@docid1", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRcpNameid", "@trndtlRcpNameid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlDesp2id", "@docid2", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlDesp3id", "@docid3", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlIndex", "@trndtlIndex", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrid", "@trnhdrid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlid", "@trndtlid", sSet, True)
                ' Quantity, cost, points, commission and amounts are stored negated, so the void
                ' line cancels the original sale in any sum. Unit price stays positive.
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlQty", -cQty, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlTakeAway", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "odrdtlid", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "odrhdrid", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlCost", "-@Cost", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "ktnid", "@ktnid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlKtnNameid", "@docKtnNameid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "stoitmid", "@stoitmid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "mnitmid", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "catitmid", "@catitmid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlCatNameid", "@catNameid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlPointPrice", "-@trndtlPointPrice", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlCommission", "-@trndtlCommission", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlPropAddAmt", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlPropMinusAmt", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlPropMinusPercent", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlPrice", lcdtList.Rows(a).Item("trndtlPrice"), sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlSpCat", enumSpCat.NonItem, sSet, False)
                ' Each void line is stored with the refund line type and the non-item special
                ' category.
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlLineType", enumTrnDtlLineType.LineItemRefund, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlOrderTime", "GetDate()", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlOrderByUserDocid", "@docidCreateUser", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRdmPoint", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRdmMbinfid", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRdmPsvid", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", sSet, True)
                ' The receipt line amount is negated straight from the grid value. trndtlLineAmt
                ' further below is negated only after the GST split.
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlRcpLineAmt", -lcdtList.Rows(a).Item("trndtlLineAmt"), sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlGSTCode", "@trndtlGSTCode", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlGSTPercent", "@trndtlGSTPercent", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlGSTInclusive", "@bGSTInclusive", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlSvcAmt", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlSvcPercent", 0, sSet, False)

                ssql &= " if @bGSTInclusive=1 begin " & vbCrLf
                ssql &= " SET @trndtlGSTAmt=(@trndtlLineAmt*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
                ssql &= " SET @trndtlGSTLineAmt=(@trndtlLineAmt); " & vbCrLf
                ssql &= " SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt); " & vbCrLf
                ssql &= " END ELSE BEGIN " & vbCrLf
                ssql &= " SET @trndtlGSTAmt=(@trndtlLineAmt*(@trndtlGSTPercent/100)); " & vbCrLf
                ssql &= " SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
                ssql &= " END  " & vbCrLf

                ' These columns reference variables that the GST block has just rewritten. The
                ' insert statement is appended after that block, so it stores the updated net,
                ' gross and tax values.
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlLineAmt", "-@trndtlLineAmt", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlGSTLineAmt", "-@trndtlGSTLineAmt", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlGSTAmt", "-@trndtlGSTAmt", sSet, True)

                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlUOMDocid", "@docUomid", sSet, True)
                ' A missing unit-of-measure rate is stored as 1.
                If lcdtList.Rows(a).Item("trndtlUOMRate") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlUOMRate", 1, sSet, False)
                Else
                    mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlUOMRate", lcdtList.Rows(a).Item("trndtlUOMRate"), sSet, False)
                End If
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlIsGovTax", 1, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlIsSvcChg", 1, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "bchid", "@bchid", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlSvcTaxAmt", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "trndtlSvcTaxPercent", 0, sSet, False)
                ' The TTrnDtl insert statement is appended here using the columns collected above.
                ' @trndtlid for this row is advanced only at the end of the loop pass.
                mdSqlTSql.mdSQLTransInsert(ssql, "TTrnDtl", sHdr, sItem)


                ' Stock items get a stock movement with the positive quantity, which returns the
                ' goods to stock. It is costed at the item's current moving average, or 0 if none
                ' exists, and linked to the new header and detail ids.
                ssql &= " if (@stoitmid >0) BEGIN " & vbCrLf
                ssql &= " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=" & _Refbchid & " and stoitmid=@stoitmid),0) " & vbCrLf
                ssql &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                ssql &= " VALUES (@StoTransid, (" & cQty & "), @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & 2 & ",0,GetDate(),@ktnid,@docUserNameid,@bchid ) " & vbCrLf

                ssql &= " END  " & vbCrLf


                '**************** hq sync **************
                If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then

                    sHdr = ""
                    sItem = ""
                    sSet = ""
                    ' @trndtlQty exists only to derive the unit amount below. For example, GST
                    ' line amount 106 over quantity 2 gives a unit amount of 53.
                    ssql &= " SET @trndtlQty=(" & cQty & ") " & vbCrLf
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlid", "@trndtlid", sSet, True)
                    ' The reference number uses the same prefix plus zero-padded receipt id as the
                    ' void header's trnhdrRcpStr. For example, receipt id 42 becomes the prefix
                    ' followed by 00000042.
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "stoitmid", "@stoitmid", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "StoTransid", "@StoTransid", sSet, True)
                    ' a + 1 matches the @trndtlIndex value given to this row's TTrnDtl line.
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlIndex", a + 1, sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlQty", -cQty, sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlLineAmt", -lcdtList.Rows(a).Item("trndtlLineAmt"), sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlUnitAmt", "@trndtlGSTLineAmt/@trndtlQty", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlItemName", lcdtList.Rows(a).Item("trndtlDesp1"), sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlGSTCode", "TX", sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlGSTPercent", "@trndtlGSTPercent", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlOrgLineAmt", "-@trndtlLineAmt", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlGSTLineAmt", "-@trndtlGSTLineAmt", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlGSTAmt", "-@trndtlGSTAmt", sSet, True)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "bchid", sluCst.EditValue, sSet, False)
                    If lcdtList.Rows(a).Item("trndtlUOM") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlUnitName", "", sSet, False)
                    Else
                        mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlUnitName", lcdtList.Rows(a).Item("trndtlUOM"), sSet, False)
                    End If
                    If lcdtList.Rows(a).Item("trndtlUOMRate") Is DBNull.Value Then
                        mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlUomRate", 1, sSet, False)
                    Else
                        mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlUomRate", lcdtList.Rows(a).Item("trndtlUOMRate"), sSet, False)
                    End If
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlType", enumTDOTransferType.SalesInvoice, sSet, False)
                    mdDBUtil.mdDBInstString(sHdr, sItem, "dotrndtlIsAccept", 0, sSet, False)
                    mdSqlTSql.mdSQLTransInsert(ssql, "TDOTrnDtl", sHdr, sItem)
                End If


                ' Cost and GST are accumulated for the header. The stock and detail ids are then
                ' advanced, so the next row gets fresh ids.
                ssql &= " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf
                ssql &= " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " & vbCrLf
                ssql &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                ssql &= " SET @trndtlid=@trndtlid + 1 " & vbCrLf

            Next

            sHdr = ""
            sItem = ""
            sSet = ""

            ' The order number, card number and bill user are resolved from empty text. The
            ' machine name is resolved from the cashier machine name.
            clsDBExec.SQLGetDocName(ssql, "@docOrderNoid", "", False)
            clsDBExec.SQLGetDocName(ssql, "@docCardNumid", "", False)
            clsDBExec.SQLGetDocName(ssql, "@docBillUserid", "", False)
            clsDBExec.SQLGetDocName(ssql, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)


            ' Header amounts are negatives of the form totals and of the batch accumulators. This
            ' makes the void header offset the original invoice.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPointPrice", "-@trnhdrPointPrice", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrOrderNoDocid", "@docOrderNoid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrCreateDate", "GETDATE()", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrTotalAmt", -_decTotalAmt, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRemarks", txtMemo.Text.Trim, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrTaxFee", "-@TotalGSTAmt", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrServiceFee", "-@TotalSvcAmt", sSet, True)
            ' The received amount and the rounded amount both come from txtTotalAmt. The change
            ' amount is 0 because the refund is recorded as exact cash.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPymRecvAmt", -mdUtil.mdVal(txtTotalAmt.Text), sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPymChgAmt", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPymNoDocid", "@docCardNumid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPymType", enumPymType.Cash, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrServicePercent", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrTaxPercent", gdecTaxFee, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrGrossAmt", (-_decGrossAmount), sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRoundAmt", -mdUtil.mdVal(txtTotalAmt.Text), sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRounding", -mdUtil.mdVal(txtRounding.Text), sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrHide", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "cstid", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrPax", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrMinusAmtBeforeTax", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrMinusAmtAfterTax", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDiscountAmtBeforeTax", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDiscountAmtAfterTax", 0, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrVoidDate", "GETDATE()", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrVoidUserDocid", "@docUserNameid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrCreateUserDocid", "@docUserNameid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrBillUserDocid", "@docBillUserid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrMachineNameid", "@docMachineNameid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrCost", "-@TotalCost", sSet, True)
            ' Sales before the shift hour count toward the previous business day. With a shift
            ' hour of 4, a void at 02:30 is dated the previous day at midnight; at 05:00 it is
            ' dated today.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrType", enumTrnHdrLineType.HdrLineSalesVoid, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRefNo", txtRefNo.Text.Trim, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrCollectDate", "NULL", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), sSet, False)

            ' The header takes the ids allocated at the top of the batch. The detail rows already
            ' reference @trnhdrid, so header and lines agree.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrid", "@trnhdrid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRcpid", "@trnhdrRcpid", sSet, True)

            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "bchid", "@bchid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrFranchiseId", sluCst.EditValue, sSet, False)
            ' The new void header points back to the original invoice. The update below points the
            ' original invoice forward to the new header, linking the two both ways.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDpstRefid", _trnhdrid, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDvAddr", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDvMemo", "", sSet, False)
            mdSqlTSql.mdSQLTransInsert(ssql, "TTrnHdr", sHdr, sItem)

            sHdr = ""
            sItem = ""
            sSet = ""
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrVoidUserDocid", "@docUserNameid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrVoidDate", "GetDate()", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrVoidReasonStr", _szVoidReason, sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrDpstRefid", "@trnhdrid", sSet, True)
            ' The original header row is updated in place, keyed by its id, with the void user,
            ' date, reason and forward link. No other column of it changes.
            mdSqlTSql.mdSQLTransSet(ssql, "TTrnHdr", sSet, "trnhdrid=" & _trnhdrid)

            ' In franchise view at branch 9999, a transfer header for the customer branch is added
            ' as well. Its amounts mirror the void header's negated totals.
            If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then

                sHdr = ""
                sItem = ""
                sSet = ""

                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrDocDate", "GETDATE()", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrCreatedUser", glUsrName, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrMemo", txtMemo.Text.Trim, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrAmt", -mdUtil.mdVal(txtTotalAmt.Text), sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrRefNo", txtRefNo.Text, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrBchid", gnBchid, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "bchid", sluCst.EditValue, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrType", enumTDOTransferType.SalesInvoice, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrDateCreated", "GetDate()", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sSet, True)

                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrGSTAmt", "-@TotalGSTAmt", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrRounding", -mdUtil.mdVal(txtRounding.Text), sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrRoundAmt", -mdUtil.mdVal(txtTotalAmt.Text), sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrGSTInclusive", gbTaxInclusive, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrGSTCostInclusive", gbTaxInclusive, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrVoidRefNo", "@VoidRefRcpStr", sSet, True)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrIsAccept", 0, sSet, False)
                mdDBUtil.mdDBInstString(sHdr, sItem, "dotrnhdrReturnType", 0, sSet, False)

                mdSqlTSql.mdSQLTransInsert(ssql, "TDOTrnHdr", sHdr, sItem)
                ' Change-table entries are recorded for the customer branch for both the header
                ' and detail transfer tables.
                mdDBUtil.mdDBUpdateChangeTable(ssql, "TDOTrnHdr", sluCst.EditValue)
                mdDBUtil.mdDBUpdateChangeTable(ssql, "TDOTrnDtl", sluCst.EditValue)

            End If

            sHdr = ""
            sItem = ""
            sSet = ""

            ' trnpymid is supplied explicitly only when gnBchid is 9999.
            If gnBchid = 9999 Then
                mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymid", "@trnpymid", sSet & "|", True)
            End If
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnhdrid", "@trnhdrid", sSet & "|", True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymType", enumPymType.Cash, sSet & "|", False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "pymtypeid", enumPymType.Cash, sSet & "|", False)
            ' The whole void is refunded as one cash payment of the negated total.
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymAmt", -mdUtil.mdVal(txtTotalAmt.Text), sSet & "|", False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymNo", "", sSet & "|", False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "bchid", "@bchid", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymCreateDate", "GETDATE()", sSet, True)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymUniqueId", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymTerminalId", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymApprovalCode", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymInvNo", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymIssuerId", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymIssuerName", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymTranId", "", sSet, False)
            mdDBUtil.mdDBInstString(sHdr, sItem, "trnpymRefNo", "", sSet, False)
            mdSqlTSql.mdSQLTransInsert(ssql, "TTrnPym", sHdr, sItem)

            ' The stored header counter becomes the id just used. The detail counter becomes
            ' @trndtlid - 1 because the loop leaves it one past the last id used: starting at 501,
            ' two rows use 501 and 502, end at 503, and store 502. With no rows, the counter stays
            ' at its old value.
            ssql &= " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & "" & vbCrLf
            ssql &= " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189 & "" & vbCrLf
            ssql &= " COMMIT TRANSACTION " & vbCrLf
            ' The new header id is the batch's final result set, which mdSQLTransEndRet returns.
            ssql &= " Select @trnhdrid " & vbCrLf

            tmp = mdSqlComm.mdSQLTransEndRet(ssql)

            ' Only a positive Integer counts as success. A returned message string, such as the
            ' lock or check messages above, is not an Integer, so it is displayed and the result
            ' stays False.
            If TypeOf tmp Is Integer Then
                If tmp > 0 Then
                    _trnhdrid = tmp
                    Void = True
                Else
                    MsgBox(tmp, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(tmp, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' The wait indicator is cleared before rethrowing. The new exception adds the line
            ' number taken from the stack trace's first frame and keeps the original exception as
            ' its inner exception.
            mdUtil.mdWait(False)
            Throw New Exception("Save Sales Invoice - mdSQLFillData - Line: " & New System.Diagnostics.StackTrace(ex, True).GetFrame(0).GetFileLineNumber.ToString & " - " & ex.Message, ex)
        End Try
        ' The wait indicator is cleared on the normal path, whether or not the batch succeeded.
        mdUtil.mdWait(False)

    End Function

#End Region

End Class
