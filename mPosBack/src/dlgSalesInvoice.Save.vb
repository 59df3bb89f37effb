' Saves a new sales invoice by building one T-SQL batch as a string and sending it in a single
' call. The batch first checks a version row in TCommon. Inside a transaction it then takes an
' exclusive application lock and allocates header, detail, receipt, stock and payment ids from
' TCommon counters or MAX()+1. For each list row it inserts a TTrnDtl row and, for stock items, a
' negative TStoTrans movement, summing cost, GST and points in SQL variables. It then inserts the
' TTrnHdr header, delivery-order rows for franchise sales from branch 9999, and the TTrnPym
' payment rows. Finally it advances the counters, commits, and selects the new header id, which
' the function stores in _trnhdrid.
Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False on any failed check or on a batch that returns a message, and True only after
    ''' a positive header id has come back. Exceptions are rethrown with a line number attached.
    ''' </summary>
    Private Function Save() As Boolean
        Dim decQty, decUomRate As Decimal
        Dim szFields As String
        Dim objRet As Object
        Save = False
        ' AcceptChanges drops rows that were removed with the delete button from lcdtList.Rows, so
        ' the loop below never reads a row whose fields are no longer accessible.
        lcdtList.AcceptChanges()
        CalTotal()

        ' Only an unsaved invoice is written. Once _trnhdrid holds an id, Save returns False and
        ' writes nothing, which also blocks a second save.
        If _trnhdrid <= 0 Then
            If _nViewType = ViewType.Franchise AndAlso sluCst.EditValue Is Nothing Then
                MsgBox("Customer Cannot Empty", MsgBoxStyle.Exclamation)
                Exit Function
            End If

            If lcdtList.Rows.Count = 0 Then
                MsgBox("Cannot Empty Item.", MsgBoxStyle.Exclamation)
                Exit Function
            End If

            ' A zero total is allowed, but only after the user confirms it.
            If mdUtil.mdVal(txtTotalAmt.Text) = 0 Then
                If MsgBox("Total Amount it empty. Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            ' The save stops, returning False, unless CashRecv returns True.
            If Not (CashRecv()) Then Exit Function
            szFields = ""
            Dim szValues As String = ""
            Dim szSet As String = ""
            Dim drwData As DataRow
            Dim szSQL As String
            szSQL = ""

            ' The wait state set here is cleared both in the Catch block and at Exit_Save, so
            ' every path out of the Try resets it.
            Call mdUtil.mdWait(True)
            Try
                ' Every variable lives in one batch and one scope, so ids such as @trnhdrid and
                ' @bchid set once are reused by the detail, header and payment inserts further
                ' down.
                szSQL += " declare @Count int " & vbCrLf
                szSQL += " declare @dtlid int " & vbCrLf
                szSQL += " declare @hdrid int " & vbCrLf
                szSQL += " declare @docid1 int " & vbCrLf
                szSQL += " declare @trndtlRcpNameid int " & vbCrLf
                szSQL += " declare @docid2 int " & vbCrLf
                szSQL += " declare @docid3 int " & vbCrLf
                szSQL += " declare @docCardNumid int " & vbCrLf
                szSQL += " declare @trnhdrid int " & vbCrLf
                szSQL += " declare @trnhdrRcpid int " & vbCrLf
                szSQL += " declare @trndtlid int " & vbCrLf
                szSQL += " declare @trndtlIndex int " & vbCrLf
                szSQL += " declare @TrnInvid int " & vbCrLf
                szSQL += " declare @StoTransid int " & vbCrLf
                szSQL += " declare @ktnid int " & vbCrLf
                szSQL += " declare @mnitmid int " & vbCrLf
                szSQL += " declare @stoitmid int " & vbCrLf
                szSQL += " declare @catitmid int " & vbCrLf
                szSQL += " declare @docUserNameid int " & vbCrLf
                szSQL += " DECLARE @tmpBit bit " & vbCrLf
                szSQL += " declare @docOrderNoid int " & vbCrLf
                szSQL += " declare @stoitmMvAvg money " & vbCrLf
                szSQL += " declare @Cost money " & vbCrLf
                szSQL += " declare @TotalCost money " & vbCrLf
                szSQL += " declare @docKtnNameid int " & vbCrLf
                szSQL += " declare @KtnName nvarchar(4000) " & vbCrLf
                szSQL += " declare @trndtlRcpName nvarchar(100) " & vbCrLf
                szSQL += " declare @catNameid int " & vbCrLf
                szSQL += " declare @catName nvarchar(250) " & vbCrLf
                szSQL += " declare @TimeShiftHour int " & vbCrLf
                szSQL += " declare @docBillUserid int " & vbCrLf
                szSQL += " declare @trndtlCommission money " & vbCrLf
                szSQL += " declare @trndtlTypeCommissionPercent bit " & vbCrLf
                szSQL += " declare @docMachineNameid int " & vbCrLf
                szSQL += " declare @docidRdmPhoneNumber int " & vbCrLf
                szSQL += " declare @docidCreateUser int " & vbCrLf
                szSQL += " declare @trndtlPointPrice money " & vbCrLf
                szSQL += " declare @trndtlTypePointPricePercent bit " & vbCrLf
                szSQL += " declare @trnhdrPointPrice money " & vbCrLf
                szSQL += " declare @bchid int " & vbCrLf
                szSQL += " declare @docPrefix nvarchar(10) " & vbCrLf
                szSQL += " declare @trndtlLineAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTLineAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
                szSQL += " declare @trndtlGSTPercent money " & vbCrLf
                szSQL += " declare @trndtlQty money " & vbCrLf
                szSQL += " declare @TotalSvcAmt money " & vbCrLf
                szSQL += " declare @TotalGSTAmt money " & vbCrLf
                szSQL += " declare @bGSTInclusive int " & vbCrLf
                szSQL += " declare @bUseGST int " & vbCrLf
                szSQL += " declare @trnpymid int " & vbCrLf
                szSQL += " declare @trndtlUOM nvarchar(12) " & vbCrLf
                szSQL += " declare @docUomid int " & vbCrLf
                szSQL += " declare @uomrate float " & vbCrLf

                ' If TCommon has no comid 10 row holding the expected value (1000 when gnBchid is
                ' 9999, otherwise 1437), the batch returns a message string instead of an id; the
                ' type check after execution then shows it.
                szSQL += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
                szSQL += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

                szSQL += " begin transaction " & vbCrLf
                ' The lock belongs to the transaction and waits up to 10000 ms. While it is held,
                ' other batches asking for the same resource wait, so the counter and MAX()+1
                ' reads below are not taken twice at once.
                szSQL += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
                ' A negative result from sp_getapplock means the lock was not granted. The batch
                ' rolls back and returns the localized text, which ends up in the message box.
                szSQL += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

                ' Declared T-SQL variables start as NULL, and NULL plus anything stays NULL, so
                ' the accumulators must be zeroed before the loop adds to them.
                szSQL += " Set @TotalCost=0 " & vbCrLf
                szSQL += " Set @TotalSvcAmt=0 " & vbCrLf
                szSQL += " Set @TotalGSTAmt=0 " & vbCrLf
                szSQL += " Set @trnhdrPointPrice=0 " & vbCrLf

                ''Set All Common Value
                szSQL += " SET @bchid=(Select bchid  from TCompany); "
                szSQL += " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); "
                szSQL += " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & 85 & "); "
                szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 80 & ")" & vbCrLf
                ' Only the hour of the comid 4 datetime is kept; trnhdrDateTrans later compares it
                ' with the current hour.
                szSQL += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=" & 4 & "); " & vbCrLf
                ' The new header id is the counter stored under comid 188 plus one. If that row is
                ' missing, the sum is NULL and the next line falls back to MAX(trnhdrid)+1, or 1
                ' on an empty table.
                szSQL += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " & vbCrLf
                szSQL += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
                ' Detail ids come from the comid 189 counter the same way. @trndtlid then moves up
                ' by one per list line.
                szSQL += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " & vbCrLf
                szSQL += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
                ' Receipt numbers count per branch, prefix and header type 1. With prefix INV and
                ' @trnhdrRcpid 42, the formatted receipt string used later is INV00000042.
                szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where bchid=@bchid AND trnhdrRcpPrfx=@docPrefix and trnhdrType=" & 1 & "),0)+1); " & vbCrLf
                szSQL += " Set @trndtlIndex=(0); " & vbCrLf
                ' Stock movement and payment ids are per-branch MAX()+1 values, incremented inside
                ' the batch as rows are added.
                szSQL += " SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans where bchid=@bchid),0) + 1); " & vbCrLf
                szSQL += " SET @trnpymid=(ISNULL((select MAX(trnpymid) from TTrnPym where bchid=@bchid),0) + 1); " & vbCrLf

                ' Each SQLGetDocName call is given szSQL and a variable to fill. When its last
                ' argument is True, the value passed is the name of a batch variable set earlier
                ' (such as @trndtlUOM) rather than a literal.
                clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", glUsrName)


                ' Each iteration appends the statements for one list line. The ids shared across
                ' lines are advanced only at the end of the iteration, after every insert that
                ' uses them.
                For n = 0 To lcdtList.Rows.Count - 1
                    drwData = lcdtList.Rows(n)
                    decQty = drwData("trndtlQty")
                    ' The UOM rate converts the line quantity into stock units. Two cartons at
                    ' rate 12 move 24 units in the cost lookup and in the stock movement.
                    If drwData("trndtlUomRate") IsNot DBNull.Value Then
                        decUomRate = drwData("trndtlUomRate")
                    Else
                        decUomRate = 1
                    End If

                    ' A null UOM is written as an empty N'' string so that the doc lookup on the
                    ' next line always gets a value.
                    If drwData("trndtlUOM") IsNot DBNull.Value Then
                        szSQL += " SET @trndtlUOM=N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlUOM")) & "'; " & vbCrLf
                    Else
                        szSQL += " SET @trndtlUOM=N'' " & vbCrLf
                    End If
                    clsDBExec.SQLGetDocName(szSQL, "@docUomid", "@trndtlUOM", True)

                    clsDBExec.SQLGetDocName(szSQL, "@docid1", drwData("trndtlDesp1"))
                    clsDBExec.SQLGetDocName(szSQL, "@docid2", drwData("trndtlDesp2"))
                    clsDBExec.SQLGetDocName(szSQL, "@docid3", "")
                    clsDBExec.SQLGetDocName(szSQL, "@docidRdmPhoneNumber", 0)
                    clsDBExec.SQLGetDocName(szSQL, "@docidCreateUser", glUsrName)

                    szFields = ""
                    szValues = ""
                    szSet = ""
                    szSQL += " SET @trndtlIndex=(@trndtlIndex+1) " & vbCrLf
                    szSQL += " SET @mnitmid=0 " & vbCrLf
                    ' stoitmid and ktnid are written into the batch as literals taken from the
                    ' list row.
                    szSQL += " SET @stoitmid=" & drwData("stoitmid") & " " & vbCrLf
                    szSQL += " SET @ktnid=" & drwData("ktnid") & " " & vbCrLf
                    ' A kitchen id of 0 means no kitchen, so the name is set to empty instead of
                    ' being looked up.
                    szSQL += " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                    szSQL += " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " END " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)
                    ' Items with a positive stoitmid take cost, receipt name, commission, points
                    ' and category from the _Refbchid branch tables. Any other line uses its own
                    ' description as the receipt name and zero for everything else.
                    szSQL += " IF (@stoitmid >0) BEGIN " & vbCrLf
                    ' The quantity in stock units is multiplied into the moving average. Quantity
                    ' 2 at rate 12 with an average of 1.50 gives @Cost 36.00, and a missing
                    ' average row gives 0.
                    szSQL += " SET @Cost=ISNULL((SELECT SUM( " & (decQty * decUomRate) & " * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=" & _Refbchid & "),0) " & vbCrLf
                    szSQL += " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlRcpName=N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlDesp1")) & "'" & vbCrLf
                    szSQL += " SET @catitmid=0 " & vbCrLf
                    szSQL += " SET @catName='' " & vbCrLf
                    szSQL += " SET @Cost=0 " & vbCrLf
                    szSQL += " SET @trndtlCommission=0 " & vbCrLf
                    szSQL += " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=0 " & vbCrLf
                    szSQL += " SET @trndtlTypePointPricePercent=0 " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    szSQL += " SET @trndtlGSTCode=(N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlGSTCode").ToString()) & "'); " & vbCrLf
                    szSQL += " SET @trndtlGSTPercent=(" & drwData("trndtlGSTPercent") & "); " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)
                    ' An item whose category lookup finds nothing gets an empty category name, so
                    ' the doc-name lookup never receives NULL.
                    szSQL += " if (@catName is null) BEGIN " & vbCrLf
                    szSQL += " SET @catName='' " & vbCrLf
                    szSQL += " END  " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@catNameid", "@catName", True)

                    ' The list's amount is used as given. For GST-inclusive setups it is later
                    ' split into net and tax parts before the detail insert.
                    szSQL += " SET @trndtlLineAmt=(" & drwData("trndtlLineAmt") & "); " & vbCrLf
                    ' A percentage commission uses the line amount, so 5 on a 200.00 line gives
                    ' 10.00. A flat commission is multiplied by the line quantity without the UOM
                    ' rate, so 5 per unit on 3 units gives 15.
                    szSQL += " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
                    szSQL += " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlCommission=(@trndtlCommission*" & decQty & "); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    ' Points are worked out the same way as commission and summed into
                    ' @trnhdrPointPrice for the header.
                    szSQL += " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=(@trndtlPointPrice*" & decQty & "); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    szSQL += " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " & vbCrLf

                    ' mdDBInstString builds the column and value lists for the insert. When its
                    ' last argument is True, the value is placed as a raw SQL expression (a
                    ' variable or GetDate()) rather than a quoted literal.
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlDesp1id", "@docid1", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRcpNameid", "@trndtlRcpNameid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlDesp2id", "@docid2", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlDesp3id", "@docid3", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlIndex", "@trndtlIndex", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrid", "@trnhdrid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlid", "@trndtlid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlQty", decQty, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlTakeAway", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "odrdtlid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "odrhdrid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlCost", "@Cost", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "ktnid", "@ktnid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlKtnNameid", "@docKtnNameid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "stoitmid", "@stoitmid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "mnitmid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "catitmid", "@catitmid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlCatNameid", "@catNameid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlPointPrice", "@trndtlPointPrice", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlCommission", "@trndtlCommission", szSet, True)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlPropAddAmt", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlPropMinusAmt", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlPropMinusPercent", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlPrice", drwData("trndtlPrice"), szSet)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlSpCat", enumSpCat.NonItem, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlLineType", enumTrnDtlLineType.LineSto, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlOrderTime", "GetDate()", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlOrderByUserDocid", "@docidCreateUser", szSet, True)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRdmPoint", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRdmMbinfid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRdmPsvid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", szSet, True)

                    ' The receipt amount keeps the list's original line amount, because
                    ' @trndtlLineAmt may be reduced to the net amount before the insert runs.
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlRcpLineAmt", drwData("trndtlLineAmt"), szSet)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTCode", "@trndtlGSTCode", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTPercent", "@trndtlGSTPercent", szSet, True)

                    ' Without GST, the inclusive flag is written as False whatever TCommon comid
                    ' 100 holds.
                    If gbUseGST = True Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTInclusive", "@bGSTInclusive", szSet, True)
                    Else
                        mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTInclusive", False, szSet)
                    End If
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlSvcAmt", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlSvcPercent", 0, szSet)

                    szSQL += " if @bGSTInclusive=1 begin " & vbCrLf
                    szSQL += " SET @trndtlGSTAmt=(@trndtlLineAmt*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
                    szSQL += " SET @trndtlGSTLineAmt=(@trndtlLineAmt); " & vbCrLf
                    szSQL += " SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlGSTAmt=(@trndtlLineAmt*(@trndtlGSTPercent/100)); " & vbCrLf
                    szSQL += " SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlLineAmt", "@trndtlLineAmt", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlGSTAmt", "@trndtlGSTAmt", szSet, True)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlUOMDocid", "@docUomid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlUOMRate", decUomRate, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlIsGovTax", 1, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlIsSvcChg", 1, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "bchid", "@bchid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlSvcTaxPercent", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trndtlSvcTaxAmt", 0, szSet)

                    ' The detail insert is appended only after all the variables it references
                    ' have been set for this line.
                    mdSQLTransInsert(szSQL, "TTrnDtl", szFields, szValues)
                    ' The stock movement removes quantity times rate. For 2 cartons at rate 12
                    ' that is -24, costed at the per-unit moving average rather than the line
                    ' total in @Cost, and tied to this line's header and detail ids.
                    szSQL += " if (@stoitmid >0) BEGIN " & vbCrLf
                    szSQL += " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=" & _Refbchid & " and stoitmid=@stoitmid),0) " & vbCrLf
                    szSQL += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                    szSQL += " VALUES (@StoTransid, " & -(decQty * decUomRate) & ", @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & 1 & ",@docid2,GetDate(),@ktnid,@docUserNameid,@bchid ) " & vbCrLf
                    szSQL += " END  " & vbCrLf


                    ' For franchise sales from branch 9999, each line is also copied into
                    ' TDOTrnDtl under the franchise's bchid, carrying the current @StoTransid and
                    ' @trndtlid before they are incremented.
                    If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then
                        szSQL += " SET @trndtlQty=(" & decQty & "); " & vbCrLf
                        szFields = ""
                        szValues = ""
                        szSet = ""
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlid", "@trndtlid", szSet, True)
                        ' This uses the same expression as the header's trnhdrRcpStr, so the
                        ' delivery-order rows carry the invoice's receipt string as their
                        ' reference.
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "stoitmid", "@stoitmid", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "StoTransid", "@StoTransid", szSet, True)
                        ' n + 1 gives 1, 2, 3… in list order, matching the @trndtlIndex sequence
                        ' on the detail rows.
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlIndex", n + 1, szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlQty", decQty, szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlLineAmt", drwData("trndtlLineAmt"), szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlUnitAmt", drwData("trndtlPrice"), szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlItemName", drwData("trndtlDesp1"), szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlGSTCode", "TX", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlGSTPercent", "@trndtlGSTPercent", szSet, True)
                        ' The original amount recorded here is @trndtlLineAmt after the GST split,
                        ' so in inclusive mode it is the net figure.
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlOrgLineAmt", "@trndtlLineAmt", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlGSTLineAmt", "@trndtlGSTLineAmt", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlGSTAmt", "@trndtlGSTAmt", szSet, True)

                        If drwData("trndtlUOM") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlUnitName", "", szSet)
                        Else
                            mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlUnitName", drwData("trndtlUOM"), szSet)
                        End If
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlUomRate", decUomRate, szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlIsAccept", 0, szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "dotrndtlType", enumTDOTransferType.SalesInvoice, szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "bchid", sluCst.EditValue, szSet)
                        mdSQLTransInsert(szSQL, "TDOTrnDtl", szFields, szValues)
                    End If

                    ' These run after all inserts for the line. At the end @trndtlid is one past
                    ' the last id used, which is why the counter update subtracts one.
                    szSQL += " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf
                    szSQL += " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " & vbCrLf
                    szSQL += " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                    szSQL += " SET @trndtlid=@trndtlid + 1 " & vbCrLf
                Next
                szFields = ""
                szValues = ""
                szSet = ""
                clsDBExec.SQLGetDocName(szSQL, "@docOrderNoid", "")
                clsDBExec.SQLGetDocName(szSQL, "@docCardNumid", _szCardNum)
                clsDBExec.SQLGetDocName(szSQL, "@docBillUserid", glUsrName)
                clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(""))

                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPointPrice", "@trnhdrPointPrice", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrOrderNoDocid", "@docOrderNoid", szSet, True)
                ' The header date comes from the form's picker, while trnhdrDateTrans is worked
                ' out on the server at save time.
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrCreateDate", dpInvDate.Value, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrTotalAmt", _decTotalAmt, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRemarks", txtMemo.Text.Trim, szSet)
                ' Tax and service fees come from the SQL accumulators. The other amounts come from
                ' the form's fields and text boxes.
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrTaxFee", "@TotalGSTAmt", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrServiceFee", "@TotalSvcAmt", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrServicePercent", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrTaxPercent", gdecTaxFee, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrGrossAmt", _decGrossAmount, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRoundAmt", mdUtil.mdVal(txtTotalAmt.Text), szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRounding", mdUtil.mdVal(txtRounding.Text), szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrHide", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPax", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrMinusAmtBeforeTax", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrMinusAmtAfterTax", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrDiscountAmtBeforeTax", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrDiscountAmtAfterTax", 0, szSet)

                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrVoidDate", "null", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrCreateUserDocid", "@docUserNameid", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrBillUserDocid", "@docBillUserid", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrMachineNameid", "@docMachineNameid", szSet, True)

                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrVoidUserDocid", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrCost", "@TotalCost", szSet, True)
                ' Before @TimeShiftHour the sale is dated to the previous day. With a shift hour
                ' of 6, a save at 02:30 gets yesterday's date. DATEADD/DATEDIFF on day 0 strips
                ' the time part.
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrType", enumTrnHdrLineType.HdrLineSales, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRefNo", txtRefNo.Text.Trim, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrCollectDate", "NULL", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrid", "@trnhdrid", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRcpid", "@trnhdrRcpid", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "bchid", "@bchid", szSet, True)

                ' In Customer view the selection goes to cstid (0 when nothing is chosen). In
                ' Franchise view it goes to trnhdrFranchiseId. In Non view neither column is
                ' written.
                If _nViewType = ViewType.Customer Then
                    If sluCst.EditValue Is Nothing Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstid", 0, szSet)
                    Else
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstid", sluCst.EditValue, szSet)
                    End If

                    mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrFranchiseId", 0, szSet)
                ElseIf _nViewType = ViewType.Franchise Then
                    mdDBUtil.mdDBInstString(szFields, szValues, "cstid", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrFranchiseId", sluCst.EditValue, szSet)
                End If

                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPymRecvAmt", _decPymRecvAmt, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPymChgAmt", _decPymChgAmt, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPymNoDocid", "@docCardNumid", szSet, True)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrPymType", _PymTypeid, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrRcpPrfx", "@docPrefix", szSet, True)

                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrCstSchType", 0, szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrDvAddr", "", szSet)
                mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrDvMemo", "", szSet)

                ' The header is inserted after its details but inside the same transaction, and
                ' its id was fixed before the loop, so the details already reference it.
                mdSQLTransInsert(szSQL, "TTrnHdr", szFields, szValues)

                ' Only franchise sales from branch 9999 write a delivery-order header. It uses the
                ' same receipt-string reference and the batch's GST total.
                If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then
                    szFields = ""
                    szValues = ""
                    szSet = ""
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrDocDate", dpInvDate.Value, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrCreatedUser", glUsrName, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrMemo", txtMemo.Text.Trim, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrAmt", mdUtil.mdVal(txtTotalAmt.Text), szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrRefNo", txtRefNo.Text, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrBchid", gnBchid, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "bchid", sluCst.EditValue, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrType", enumTDOTransferType.SalesInvoice, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrDateCreated", "GetDate()", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrGSTAmt", "@TotalGSTAmt", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrRounding", mdUtil.mdVal(txtRounding.Text), szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrRoundAmt", mdUtil.mdVal(txtTotalAmt.Text), szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrGSTInclusive", gbTaxInclusive, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrGSTCostInclusive", gbTaxInclusive, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrIsAccept", 0, szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "dotrnhdrReturnType", 0, szSet)
                    mdSQLTransInsert(szSQL, "TDOTrnHdr", szFields, szValues)
                    mdDBUtil.mdDBUpdateChangeTable(szSQL, "TDOTrnHdr", sluCst.EditValue)
                    mdDBUtil.mdDBUpdateChangeTable(szSQL, "TDOTrnDtl", sluCst.EditValue)
                End If

                ' When _dtPym has rows, one payment row is written per entry. Otherwise a single
                ' row is built from _PymTypeid, _decRoundAmt and _szCardNum.
                If _dtPym IsNot Nothing AndAlso _dtPym.Rows.Count > 0 Then
                    For rc As Integer = 0 To _dtPym.Rows.Count - 1
                        szFields = ""
                        szValues = ""
                        szSet = ""
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrid", "@trnhdrid", , True)
                        ' trnpymid is written explicitly only when gnBchid is 9999, and it is
                        ' incremented after each insert. In every other case the column is left
                        ' out of the insert.
                        If gnBchid = 9999 Then
                            mdDBUtil.mdDBInstString(szFields, szValues, "trnpymid", "@trnpymid", , True)
                        End If
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymType", _dtPym.Rows(rc)("trnpymType"))
                        mdDBUtil.mdDBInstString(szFields, szValues, "pymtypeid", _dtPym.Rows(rc)("trnpymType"))
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymAmt", _dtPym.Rows(rc)("trnpymAmt"))
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymNo", _dtPym.Rows(rc)("trnpymNo"))
                        mdDBUtil.mdDBInstString(szFields, szValues, "bchid", "@bchid", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymCreateDate", "GETDATE()", szSet, True)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymUniqueId", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymTerminalId", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymApprovalCode", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymInvNo", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymIssuerId", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymIssuerName", "", szSet)

                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymTranId", "", szSet)
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymRefNo", "", szSet)

                        mdSQLTransInsert(szSQL, "TTrnPym", szFields, szValues)
                        If gnBchid = 9999 Then
                            szSQL += " SET @trnpymid=@trnpymid + 1; " & vbCrLf
                        End If
                    Next
                Else
                    szFields = ""
                    szValues = ""
                    szSet = ""
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnhdrid", "@trnhdrid", , True)
                    If gnBchid = 9999 Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "trnpymid", "@trnpymid", , True)
                    End If
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymType", _PymTypeid)
                    mdDBUtil.mdDBInstString(szFields, szValues, "pymtypeid", _PymTypeid)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymAmt", _decRoundAmt)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymNo", _szCardNum)
                    mdDBUtil.mdDBInstString(szFields, szValues, "bchid", "@bchid", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymCreateDate", "GETDATE()", szSet, True)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymUniqueId", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymTerminalId", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymApprovalCode", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymInvNo", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymIssuerId", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymIssuerName", "", szSet)

                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymTranId", "", szSet)
                    mdDBUtil.mdDBInstString(szFields, szValues, "trnpymRefNo", "", szSet)

                    mdSQLTransInsert(szSQL, "TTrnPym", szFields, szValues)
                End If

                ' comid 188 receives the last header id. comid 189 receives the last detail id:
                ' starting at 801 with three lines, @trndtlid ends at 804 and 803 is stored.
                ' Without these rows the updates change nothing, and later saves fall back to
                ' MAX()+1.
                szSQL += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & vbCrLf
                szSQL += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189 & vbCrLf

                ' Committing also releases the application lock, because it was requested with the
                ' transaction as owner.
                szSQL += " COMMIT TRANSACTION " & vbCrLf
                szSQL += " Select @trnhdrid " & vbCrLf

                ' The normal path ends by selecting @trnhdrid, while both early exits select a
                ' message string; the checks below tell the two apart by type.
                objRet = mdSQLTransEndRet(szSQL)

                ' A positive Integer becomes _trnhdrid. That lets PrintInvoice run and stops this
                ' method from saving the invoice a second time.
                If TypeOf objRet Is Integer Then
                    If objRet > 0 Then
                        _trnhdrid = objRet

                    Else
                        MsgBox(objRet, MsgBoxStyle.Exclamation)
                        GoTo Exit_Save
                    End If
                Else
                    ' A non-Integer result, such as the version or lock message, is shown as is,
                    ' and the method returns False through Exit_Save.
                    MsgBox(objRet, MsgBoxStyle.Exclamation)
                    GoTo Exit_Save
                End If
            Catch ex As Exception
                ' The wait state is cleared before rethrowing. The message carries the file line
                ' number of the exception's top frame, which is 0 when no symbols are available.
                Call mdUtil.mdWait(False)
                Dim trace As StackTrace = New StackTrace(ex, True)
                Throw New Exception("Save Sales Invoice - mdSQLFillData - Line: " & trace.GetFrame(0).GetFileLineNumber.ToString & " - " & ex.Message, ex)
            End Try
            ' Save becomes True only on the path that got a positive id. The early GoTo skips this
            ' line but still reaches the wait reset.
            Save = True
Exit_Save:
            Call mdUtil.mdWait(False)
        End If
    End Function


End Class
