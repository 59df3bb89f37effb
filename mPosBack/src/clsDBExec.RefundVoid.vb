' Voids or refunds a posted transaction by building one T-SQL batch. The batch writes a mirror
' transaction with negated amounts and marks the original as void. RefundVoidTrans first reads the
' original header, its details, its payments and three TCommon settings, and rejects a header that
' already has a void date. It then appends, in order: a version check, a lock inside a
' transaction, id and receipt-number allocation, concurrency checks, stock reversals, negated
' detail rows, the new header, payment reversals picked by type and settings, the void stamp on
' the original, order deletion or rollback, and the counter updates. The whole batch runs in one
' mdSQLFillData call, and its first result row becomes either the ByRef outputs or the error text.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Partial Public Class clsDBExec

    ''' <summary>
    ''' Returns True on success, with NewTrnhdrid set to the id of the new reversing header and
    ''' szDepositReverseNo set to the deposit receipt number it unlinked (empty if none). On failure
    ''' it returns False and szErr holds the message the batch selected. trnhdrRowVer 0 skips the
    ''' row-version check, and bDel decides whether the linked orders are deleted or only have their
    ''' paid quantities rolled back.
    ''' </summary>
    Public Shared Function RefundVoidTrans(ByVal trnhdrid As Integer _
                                        , ByRef NewTrnhdrid As Integer _
                                        , ByVal trnhdrRowVer As Long _
                                        , ByVal szUserName As String _
                                        , ByRef szErr As String _
                                        , ByVal szVoidReason As String _
                                        , ByVal szDevName As String _
                                        , ByVal bDel As Boolean _
                                        , ByRef szDepositReverseNo As String _
                                        ) As Boolean

        Dim oTrnHdrRow As DataRow
        Dim oTrnDtlRow As DataRow
        Dim oTrnPymRow As DataRow
        Dim oDS As DataSet
        Dim szSQL As String = ""
        Dim szSQLFields As String = ""
        Dim szSQLVals As String = ""
        Dim szInsComma As String = ""
        Dim nCacheType As Integer
        Dim nDpstType As Integer
        Dim lErr As Boolean
        Dim szDocName As String
        Dim nDtlIdx As Integer
        Dim nVoidPymIdx As Integer
        Dim nDpstPymIdx As Integer
        Dim nPymIdx As Integer
        Dim nOdrIdx As Integer

        ' One round trip fills six tables in query order: 0 header, 1 details sorted by
        ' trndtlIndex, 2 payments, then the TCommon values for comid 133, 53 and 43 as tables 3, 4
        ' and 5.
        oDS = New DataSet

        With oDS
            szSQL += " Select * from TTrnHdr where trnhdrid=" & trnhdrid & vbCrLf
            szSQL += " Select * from TTrnDtl where trnhdrid=" & trnhdrid & " order by trndtlIndex" & vbCrLf
            szSQL += " Select * from TTrnPym where trnhdrid=" & trnhdrid & vbCrLf
            szSQL += " Select comInt32 from TCommon where comid=" & 133 & vbCrLf
            szSQL += " SELECT comInt32 FROM TCommon WHERE comid=" & 53 & "; "
            szSQL += " SELECT comInt32 FROM TCommon WHERE comid=" & 43 & "; "

            mdSQLFillData(szSQL, oDS, Nothing)
            oTrnHdrRow = .Tables(0).Rows(0)
            ' Client-side early exit for a header that is already voided. The same condition is
            ' checked again inside the locked transaction, because another terminal may void the
            ' header between this read and the commit.
            If oTrnHdrRow("trnhdrVoidDate") IsNot DBNull.Value Then
                szErr = mdTools.mdGetLangString("Global", "ItemAlreadyCancel", "")
                RefundVoidTrans = False
                Exit Function
            End If
            ' nCacheType (comid 53) is tested as bit flags further down, and a NULL counts as 0,
            ' so every flag is off. nDpstType (comid 43) defaults to 1 when NULL, and only the
            ' value 8 changes the payment path.
            nCacheType = If(IsDBNull(.Tables(4).Rows(0)("comInt32")), 0, .Tables(4).Rows(0)("comInt32"))
            nDpstType = If(IsDBNull(.Tables(5).Rows(0)("comInt32")), 1, .Tables(5).Rows(0)("comInt32"))
        End With
        szSQL = ""

        szSQL += " DECLARE @tmpBit bit " & vbCrLf
        szSQL += " declare @Count int " & vbCrLf
        szSQL += " declare @docUserNameid int " & vbCrLf
        szSQL += " declare @StoTranVoidType int " & vbCrLf
        szSQL += " declare @stoTransid int " & vbCrLf
        szSQL += " declare @Amount money " & vbCrLf
        szSQL += " declare @BatchNo int " & vbCrLf
        szSQL += " DECLARE @DeleteOdr bit " & vbCrLf
        szSQL += " DECLARE @bchid int " & vbCrLf
        szSQL += " DECLARE @docPrefix nvarchar(10) " & vbCrLf
        szSQL += " declare @trnhdrid int " & vbCrLf
        szSQL += " declare @trndtlid int " & vbCrLf
        szSQL += " declare @trnhdrRcpid int " & vbCrLf
        szSQL += " declare @docMachineNameid int " & vbCrLf
        szSQL += " declare @TimeShiftHour int " & vbCrLf
        szSQL += " declare @ReverseDepositRcp nvarchar(30) " & vbCrLf
        szSQL += " declare @trndtlUOMDocid int " & vbCrLf
        szSQL += " declare @cstpointid int " & vbCrLf
        ' Starts as an empty string so the final status row returns empty text when no deposit
        ' receipt was unlinked.
        szSQL += " Set @ReverseDepositRcp=N''; " & vbCrLf

        ' The batch aborts before any transaction starts unless TCommon row 10 holds the expected
        ' value: 1000 when gnBchid is 9999, otherwise 1437. The selected message then becomes
        ' szErr.
        szSQL += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        szSQL += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

        szSQL += " begin transaction " & vbCrLf
        ' Takes an exclusive lock on the resource 'mutexSQL', owned by the transaction, so every
        ' batch that locks the same name runs one at a time. The lock is released at COMMIT or
        ' ROLLBACK. If it is not granted within 10000 ms, @LockResult is negative and the batch
        ' rolls back with the refresh message.
        szSQL += " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSQL += " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' Only the hour part of the comDateTime in TCommon row 4 is used. It becomes the hour at
        ' which a business day starts when trnhdrDateTrans is computed for the new header.
        szSQL += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf

        szSQL += " SET @bchid=ISNULL((select bchid from TCompany),0) " & vbCrLf

        ' The next header id is the counter in TCommon row 188 plus one. If that row or value is
        ' missing, the sum is NULL and the id falls back to MAX(trnhdrid)+1. The counter is
        ' written back near the end of the batch, so the allocation and the update sit in the same
        ' locked transaction.
        szSQL += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " & vbCrLf
        szSQL += " if @trnhdrid is null BEGIN " & _
                 " SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf

        ' Detail ids are allocated the same way from row 189. @trndtlid is then increased once per
        ' inserted detail line, so it always holds the next free id.
        szSQL += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " & vbCrLf
        szSQL += " if @trndtlid is null BEGIN " & _
                 " SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf

        ' Picks the receipt prefix and the next receipt number for the reversing document type:
        ' sales map to type 7, invoices to 8 and deposit receipts to 6. Numbering is per prefix,
        ' as the highest existing number for that type and prefix plus one. For any other header
        ' type, @docPrefix and @trnhdrRcpid stay NULL.
        If oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineSales Then
            szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 81 & ")" & vbCrLf
            szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & 7 & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        ElseIf oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice Then
            szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 107 & ")" & vbCrLf
            szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & 8 & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        ElseIf oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineDpstRecv Then
            szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 89 & ")" & vbCrLf
            szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & 6 & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        End If

        ' Optimistic concurrency. If the caller passed the row version it last saw and no header
        ' still carries it, the row has changed since it was loaded, so the batch rolls back and
        ' asks for a refresh.
        If trnhdrRowVer <> 0 Then
            szSQL += " select @Count=(Select count(*) From TTrnHdr Where trnhdrRowVer=" & CStr(trnhdrRowVer) & ") " & vbCrLf
            szSQL += " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" &
            mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        End If

        ' Repeats the void-date check under the lock. This is the check that actually stops two
        ' terminals from voiding the same header.
        szSQL += " select @Count=(Select count(*) From TTrnHdr Where trnhdrid=" & trnhdrid & " AND trnhdrVoidDate is null) " & vbCrLf
        szSQL += " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" &
            mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ItemAlreadyCancel", "")) & "' RETURN END " & vbCrLf

        ' bDel is copied into the batch variable @DeleteOdr, so the order section below chooses
        ' between delete and rollback in SQL.
        If bDel Then
            szSQL += " select @DeleteOdr=(1) " & vbCrLf
        Else
            szSQL += " select @DeleteOdr=(0) " & vbCrLf
        End If

        ' Fills @docUserNameid from szUserName. The same variable later stamps the create and void
        ' user on the new header and the void user on the original.
        SQLGetDocName(szSQL, "@docUserNameid", szUserName, False)

        ' Keeps the original total before anything changes. It comes back in the status row and is
        ' logged negated.
        szSQL += " SET @Amount=(select trnhdrTotalAmt from TTrnHdr WHERE trnhdrid=" & CStr(trnhdrid) & ") " & vbCrLf

        ' Walks each distinct stock transaction id attached to the original header. Type 9
        ' movements are reversed as type 10, type 1 movements as type 2, and movements of any
        ' other type or with no type get no reversal. Each reversal negates the quantity, keeps
        ' the cost and item columns, and takes MAX(StoTransid)+1 as its id.
        szSQL += " DECLARE stoTransidCursor CURSOR FOR select distinct StoTransid from TStoTrans WHERE trnhdrid=" & CStr(trnhdrid) & " " & vbCrLf
        szSQL += " OPEN stoTransidCursor " &
                " FETCH NEXT FROM StoTransidCursor INTO @stoTransid  " & vbCrLf
        szSQL += " WHILE @@FETCH_STATUS = 0 BEGIN  " & vbCrLf
        szSQL += " SET @StoTranVoidType=(select top 1 StoTransType from TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        szSQL += " if (@StoTranVoidType is not null) begin " & vbCrLf

        szSQL += " if (@StoTranVoidType =" & 9 & ") begin " & vbCrLf
        szSQL += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid" &
                 ",bchid,StoTransIsNegBal)  "
        ' The reversal rows point at the new @trnhdrid and at the value @trndtlid has at this
        ' point in the batch. That value is the first new detail id, because the detail loop that
        ' advances it is appended later.
        szSQL += " (SELECT  (ISNULL((Select MAX(StoTransid) from TStoTrans),0))+1, -(StoTransQty), StoTransCost ,stoitmid,mnitmid,stoadjid, @trnhdrid, @trndtlid," & 10 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        szSQL += " end else if (@StoTranVoidType =" & 1 & ") begin " & vbCrLf

        szSQL += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid" &
                 ",bchid,StoTransIsNegBal)  "
        szSQL += " (SELECT   (ISNULL((Select MAX(StoTransid) from TStoTrans),0))+1,-(StoTransQty), StoTransCost ,stoitmid,mnitmid,stoadjid, @trnhdrid, @trndtlid," & 2 & ",0,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM TStoTrans WHERE stoTransid=@stoTransid) " & vbCrLf
        szSQL += " end end " & vbCrLf

        szSQL += " FETCH NEXT FROM stoTransidCursor INTO @stoTransid END  " & vbCrLf
        szSQL += " CLOSE stoTransidCursor DEALLOCATE stoTransidCursor  " & vbCrLf


        ' Copies every original detail line into the new transaction under the next @trndtlid.
        ' Quantities, costs and amounts are negated, while unit price, percentages and flags are
        ' copied as they are. For example, a line with qty 2, trndtlPrice 15 and trndtlLineAmt 30
        ' is copied as qty -2, price 15 and line amount -30.
        For nDtlIdx = 0 To oDS.Tables(1).Rows.Count - 1
            oTrnDtlRow = oDS.Tables(1).Rows(nDtlIdx)
            szSQLFields = ""
            szSQLVals = ""
            szInsComma = ""
            With oTrnDtlRow
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlDesp1id", .Item("trndtlDesp1id"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRcpNameid", .Item("trndtlRcpNameid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlDesp2id", .Item("trndtlDesp2id"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlDesp3id", .Item("trndtlDesp3id"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlIndex", .Item("trndtlIndex"), szInsComma, False)
                ' Values passed with True, such as @trnhdrid and @trndtlid, are the batch's SQL
                ' variables and expressions, as are GetDate() and @bchid elsewhere. Values passed
                ' with False come from the row or are constants.
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", szInsComma, True)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlid", "@trndtlid", szInsComma, True)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlQty", -.Item("trndtlQty"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlTakeAway", .Item("trndtlTakeAway"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "odrdtlid", .Item("odrdtlid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "odrhdrid", .Item("odrhdrid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlCost", -.Item("trndtlCost"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "ktnid", .Item("ktnid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlKtnNameid", .Item("trndtlKtnNameid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "stoitmid", .Item("stoitmid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "mnitmid", .Item("mnitmid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "catitmid", .Item("catitmid"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlCatNameid", .Item("trndtlCatNameid"), szInsComma, False)
                ' Point price and commission go through mdVal before being negated. The other
                ' amounts negate the raw column value.
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlPointPrice", -mdVal(.Item("trndtlPointPrice")), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlCommission", -mdVal(.Item("trndtlCommission")), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlLineAmt", -.Item("trndtlLineAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlPropAddAmt", -.Item("trndtlPropAddAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlPropMinusAmt", -.Item("trndtlPropMinusAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlPropMinusPercent", .Item("trndtlPropMinusPercent"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlPrice", .Item("trndtlPrice"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRcpLineAmt", -.Item("trndtlRcpLineAmt"), szInsComma, False)
                ' The special category and redemption fields (trndtlSpCat, and trndtlRdmPoint,
                ' trndtlRdmMbinfid and trndtlRdmPsvid below) are set to 0, not copied from the
                ' original line.
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlSpCat", 0, szInsComma, False)
                ' Line type mapping: payment and auto discounts keep their own type, a
                ' deposit-receive line becomes a deposit-refund line, and every other type is
                ' written as 7.
                If .Item("trndtlLineType") = enumTrnDtlLineType.LineIBPayDiscount OrElse
                   .Item("trndtlLineType") = enumTrnDtlLineType.LineAutoDiscount Then
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlLineType", .Item("trndtlLineType"), szInsComma, False)
                ElseIf .Item("trndtlLineType") = enumTrnDtlLineType.LineDpstRecv Then
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlLineType", enumTrnDtlLineType.LineDpstRefund, szInsComma, False)
                Else
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlLineType", 7, szInsComma, False)
                End If
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlOrderTime", Now(), szInsComma, True)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlOrderByUserDocid", .Item("trndtlOrderByUserDocid"), szInsComma, False)
                ' An empty verify user is written as SQL null through the expression flag, not
                ' copied as a DBNull value.
                If IsDBNull(.Item("trndtlVerifyUserDocid")) Then
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlVerifyUserDocid", "null", szInsComma, True)
                Else
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlVerifyUserDocid", .Item("trndtlVerifyUserDocid"), szInsComma, False)
                End If
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRdmPoint", 0, szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRdmMbinfid", 0, szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRdmPsvid", 0, szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlRdmPhoneNumberDocid", .Item("trndtlRdmPhoneNumberDocid"), szInsComma, True)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlIsSvcChg", .Item("trndtlIsSvcChg"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlIsGovTax", .Item("trndtlIsGovTax"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlGSTCode", .Item("trndtlGSTCode"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlGSTPercent", .Item("trndtlGSTPercent"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlGSTAmt", -.Item("trndtlGSTAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlGSTLineAmt", -.Item("trndtlGSTLineAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlGSTInclusive", .Item("trndtlGSTInclusive"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlSvcAmt", -.Item("trndtlSvcAmt"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlSvcPercent", .Item("trndtlSvcPercent"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlSvcTaxPercent", .Item("trndtlSvcTaxPercent"), szInsComma, False)
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlSvcTaxAmt", -.Item("trndtlSvcTaxAmt"), szInsComma, False)

                ' When the original line has no unit-of-measure document, one is resolved into
                ' @trndtlUOMDocid from an empty name and used for this line. A missing UOM rate
                ' defaults to 1, so quantity times rate keeps the quantity unchanged.
                If .Item("trndtlUOMDocid") Is DBNull.Value Then
                    SQLGetDocName(szSQL, "@trndtlUOMDocid", "", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlUOMDocid", "@trndtlUOMDocid", szInsComma, True)
                Else
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlUOMDocid", .Item("trndtlUOMDocid"), szInsComma, False)
                End If
                If .Item("trndtlUOMRate") Is DBNull.Value Then
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlUOMRate", 1, szInsComma, False)
                Else
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trndtlUOMRate", .Item("trndtlUOMRate"), szInsComma, False)
                End If

                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", szInsComma, True)
                ' Appends the insert for this line. The id increment that follows gives the next
                ' line a new trndtlid. Three lines starting at 501 take 501, 502 and 503 and leave
                ' @trndtlid at 504.
                Call mdSQLTransInsert(szSQL, "TTrnDtl", szSQLFields, szSQLVals)
                szSQL += " SET @trndtlid=@trndtlid +1 " & vbCrLf
            End With
        Next

        szSQLFields = ""
        szSQLVals = ""
        szInsComma = ""
        ' Builds the reversing header. Totals, fees, gross, rounding and cost are negated,
        ' received and change amounts are 0, payment type is 1, and the new row is itself stamped
        ' with void user, void date and the reason. The create user is the voiding user, not the
        ' original cashier.
        With oTrnHdrRow
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrOrderNoDocid", .Item("trnhdrOrderNoDocid"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrCreateDate", "GetDate()", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrTotalAmt", -.Item("trnhdrTotalAmt"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrTaxFee", -.Item("trnhdrTaxFee"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrServiceFee", -.Item("trnhdrServiceFee"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPymRecvAmt", 0, szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPymChgAmt", 0, szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPymNoDocid", .Item("trnhdrPymNoDocid"), szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPymType", 1, szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrServicePercent", .Item("trnhdrServicePercent"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrTaxPercent", .Item("trnhdrTaxPercent"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrGrossAmt", -.Item("trnhdrGrossAmt"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRoundAmt", -.Item("trnhdrRoundAmt"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRounding", -.Item("trnhdrRounding"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrHide", 0, szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "cstid", .Item("cstid"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPax", .Item("trnhdrPax"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrPointPrice", -mdVal(.Item("trnhdrPointPrice")), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidUserDocid", "@docUserNameid", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidDate", "GetDate()", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidReasonStr", szVoidReason, szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrCreateUserDocid", "@docUserNameid", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrBillUserDocid", .Item("trnhdrBillUserDocid"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrCost", -.Item("trnhdrCost"), szInsComma, False)
            ' Business date with a day-start hour. If @TimeShiftHour is 6, a void at 02:30 is
            ' dated midnight of the previous day, and a void at 06:00 or later is dated midnight
            ' of the same day. DATEADD over DATEDIFF(dd, 0, GetDate()) removes the time part.
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szInsComma, True)

            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrMachineNameid", .Item("trnhdrMachineNameid"), szInsComma, False)
            ' The reversing receipt gets a new unique code from clsUtil.GetRcpUniqueCode, not the
            ' original one.
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRcpid", "@trnhdrRcpid", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRefNo", .Item("trnhdrRefNo"), szInsComma, False)

            ' Remarks are blanked when deposit points are in use or when flag 128 or 4096 is set
            ' in the comid 53 value. Otherwise they are copied from the original.
            If mdConst.mdUseDepositPoint OrElse
                (nCacheType And 128) <> 0 OrElse
                (nCacheType And 4096) <> 0 Then
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRemarks", "", szInsComma, False)
            Else
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRemarks", .Item("trnhdrRemarks"), szInsComma, False)
            End If

            ' trnhdrDpstRefid on the new header stores the original header's id, which links the
            ' reversal back to its source.
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrDpstRefid", trnhdrid, szInsComma, False)
            ' The receipt string is the prefix followed by the number padded to eight digits with
            ' leading zeros. Prefix RF and @trnhdrRcpid 42 give RF00000042. A NULL prefix or
            ' number makes the whole string NULL.
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szInsComma, True)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrRcpPrfx", "@docPrefix", szInsComma, True)

            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrCstSchType", .Item("trnhdrCstSchType"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrDvAddr", .Item("trnhdrDvAddr"), szInsComma, False)
            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrDvMemo", .Item("trnhdrDvMemo"), szInsComma, False)
            ' Header type mapping: sale to sales void, invoice to credit note, deposit receive to
            ' deposit refund. For any other type no trnhdrType column is written.
            If .Item("trnhdrType") = enumTrnHdrLineType.HdrLineSales Then
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrType", enumTrnHdrLineType.HdrLineSalesVoid, szInsComma, False)
            ElseIf .Item("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice Then
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrType", enumTrnHdrLineType.HdrLineCreditNote, szInsComma, False)
            ElseIf .Item("trnhdrType") = enumTrnHdrLineType.HdrLineDpstRecv Then
                Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrType", enumTrnHdrLineType.HdrLineDpstRefund, szInsComma, False)
            End If
            Call mdSQLTransInsert(szSQL, "TTrnHdr", szSQLFields, szSQLVals)
        End With

        ' Only sales and deposit receipts get reversed payment rows. The invoice branch below is
        ' empty, so a credit note has no TTrnPym rows.
        If oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineSales Or
            oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineDpstRecv Then
            ' Void-order path. When GetKeyCode returns the literal checked here, no payment rows
            ' are written. Otherwise each original payment is copied with its amount negated and
            ' its card and terminal details kept.
            If bDel Then   'VOID ORDER
                If clsKeyCode.GetKeyCode() = "pKhG54" Then
                Else
                    For nVoidPymIdx = 0 To oDS.Tables(2).Rows.Count - 1
                        oTrnPymRow = oDS.Tables(2).Rows(nVoidPymIdx)

                        szSQLFields = ""
                        szSQLVals = ""
                        szInsComma = ""
                        With oTrnPymRow
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymType", .Item("trnpymType"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "pymtypeid", .Item("pymtypeid"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymAmt", -.Item("trnpymAmt"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymNo", .Item("trnpymNo"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymCreateDate", "GETDATE()", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymUniqueId", .Item("trnpymUniqueId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTerminalId", .Item("trnpymTerminalId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymApprovalCode", .Item("trnpymApprovalCode"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymInvNo", .Item("trnpymInvNo"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerId", .Item("trnpymIssuerId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerName", .Item("trnpymIssuerName"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTranId", .Item("trnpymTranId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymRefNo", .Item("trnpymRefNo"), "|", False)

                            Call mdSQLTransInsert(szSQL, "TTrnPym", szSQLFields, szSQLVals)
                            ' With flag 512 or 65536 set in the comid 53 value, a deposit-type
                            ' payment also clears trnhdrDpstRefid on the header whose receipt
                            ' string equals the payment number. That number is also kept in
                            ' @ReverseDepositRcp, and if several deposit payments exist the last
                            ' one wins.
                            If (nCacheType And 512) <> 0 OrElse (nCacheType And 65536) <> 0 Then
                                If .Item("trnpymType") = enumPymType.Deposit Then
                                    szSQL += " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf
                                    szSQL += " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf 'Need Return to PC
                                End If
                            End If
                        End With
                    Next
                End If
            ElseIf clsKeyCode.GetKeyCode() = "pKhG54" OrElse nDpstType = 8 OrElse
                (nCacheType And 65536) <> 0 Then

                If mdVal(oDS.Tables(3)(0)(0)) = 0 Then
                    For nDpstPymIdx = 0 To oDS.Tables(2).Rows.Count - 1
                        oTrnPymRow = oDS.Tables(2).Rows(nDpstPymIdx)

                        szSQLFields = ""
                        szSQLVals = ""
                        szInsComma = ""

                        With oTrnPymRow
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymType", .Item("trnpymType"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "pymtypeid", .Item("pymtypeid"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymAmt", -.Item("trnpymAmt"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymNo", .Item("trnpymNo"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymCreateDate", "GETDATE()", "|", True)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymUniqueId", .Item("trnpymUniqueId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTerminalId", .Item("trnpymTerminalId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymApprovalCode", .Item("trnpymApprovalCode"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymInvNo", .Item("trnpymInvNo"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerId", .Item("trnpymIssuerId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerName", .Item("trnpymIssuerName"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTranId", .Item("trnpymTranId"), "|", False)
                            Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymRefNo", .Item("trnpymRefNo"), "|", False)

                            Call mdSQLTransInsert(szSQL, "TTrnPym", szSQLFields, szSQLVals)
                            ' On this path a deposit-type payment always unlinks the deposit
                            ' receipt, with no flag check as in the void-order path.
                            If .Item("trnpymType") = enumPymType.Deposit Then
                                szSQL += " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf
                                szSQL += " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf 'Need Return to PC
                            End If
                        End With
                    Next
                ElseIf mdVal(oDS.Tables(3)(0)(0)) = 1 Then
                    ' A single cash payment for the negated rounded total, with every reference
                    ' field empty. A rounded amount of 12.35 gives one cash row of -12.35,
                    ' whatever payment types the original used.
                    szSQLFields = ""
                    szSQLVals = ""
                    szInsComma = ""
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", "|", True)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymType", enumPymType.Cash, "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "pymtypeid", enumPymType.Cash, "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymAmt", -oTrnHdrRow("trnhdrRoundAmt"), "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymNo", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", "|", True)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymCreateDate", "GETDATE()", "|", True)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymUniqueId", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTerminalId", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymApprovalCode", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymInvNo", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerId", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerName", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTranId", "", "|", False)
                    Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymRefNo", "", "|", False)

                    Call mdSQLTransInsert(szSQL, "TTrnPym", szSQLFields, szSQLVals)
                End If
            Else
                ' Default path: every original payment is copied with its amount negated, and
                ' deposit payments unlink their receipt as above.
                For nPymIdx = 0 To oDS.Tables(2).Rows.Count - 1
                    oTrnPymRow = oDS.Tables(2).Rows(nPymIdx)

                    szSQLFields = ""
                    szSQLVals = ""
                    szInsComma = ""

                    With oTrnPymRow
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrid", "@trnhdrid", "|", True)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymType", .Item("trnpymType"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "pymtypeid", .Item("pymtypeid"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymAmt", -.Item("trnpymAmt"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymNo", .Item("trnpymNo"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "bchid", "@bchid", "|", True)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymCreateDate", "GETDATE()", "|", True)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymUniqueId", .Item("trnpymUniqueId"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTerminalId", .Item("trnpymTerminalId"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymApprovalCode", .Item("trnpymApprovalCode"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymInvNo", .Item("trnpymInvNo"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerId", .Item("trnpymIssuerId"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymIssuerName", .Item("trnpymIssuerName"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymTranId", .Item("trnpymTranId"), "|", False)
                        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnpymRefNo", .Item("trnpymRefNo"), "|", False)

                        Call mdSQLTransInsert(szSQL, "TTrnPym", szSQLFields, szSQLVals)
                        If .Item("trnpymType") = enumPymType.Deposit Then
                            szSQL += " UPDATE TTrnHdr SET trnhdrDpstRefid=NULL where trnhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf
                            szSQL += " SET @ReverseDepositRcp=N'" & mdDBUtil.mdSQLMkStr(.Item("trnpymNo")) & "' " & vbCrLf 'Need Return to PC
                        End If
                    End With
                Next
            End If

        ElseIf oTrnHdrRow("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice Then
        End If
        'Log[trnhdrid],转回原始的 trnhdrid
        szSQLFields = ""
        szSQLVals = ""
        szInsComma = ""

        ' The void stamp values for the original header are gathered here: the same user variable,
        ' server time and reason as the new row, with trnhdrDpstRefid set to the new @trnhdrid.
        ' The update is keyed by the original trnhdrid.
        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidUserDocid", "@docUserNameid", szInsComma, True)
        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidDate", "GetDate()", szInsComma, True)
        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrVoidReasonStr", szVoidReason, szInsComma, False)
        Call mdDBUtil.mdDBInstString(szSQLFields, szSQLVals, "trnhdrDpstRefid", "@trnhdrid", szInsComma, True)
        Call mdSQLTransSet(szSQL, "TTrnHdr", szInsComma, "trnhdrid=" & trnhdrid)


        ' One block per original detail line, decided in SQL by @DeleteOdr. In delete mode the
        ' line's whole order, details and header, is removed. Otherwise the paid quantity of the
        ' order detail drops by the original positive trndtlQty.
        For nOdrIdx = 0 To oDS.Tables(1).Rows.Count - 1
            oTrnDtlRow = oDS.Tables(1).Rows(nOdrIdx)
            szSQL += " if (@DeleteOdr=1) begin  " & vbCrLf
            szSQL += " delete from TOdrDtl where odrhdrid=" & oTrnDtlRow("odrhdrid") & "; " & vbCrLf
            szSQL += " delete from TOdrHdr where odrhdrid=" & oTrnDtlRow("odrhdrid") & "; " & vbCrLf
            szSQL += " end else  begin " & vbCrLf
            Call mdSQLTransSet(szSQL, "TOdrDtl", "odrdtlQtyPaid=odrdtlQtyPaid-" & oTrnDtlRow("trndtlQty"),
                                                 "odrdtlid=" & oTrnDtlRow("odrdtlid"))
            ' After the decrement, the order counts as finished only if every one of its details
            ' has odrdtlQty equal to odrdtlQtyPaid. If an order of three fully paid lines has one
            ' line voided, that line's paid quantity falls to 0, the counts differ, and
            ' odrhdrFinish becomes 0.
            szSQL += " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & oTrnDtlRow("odrhdrid") & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & oTrnDtlRow("odrhdrid") & ")) THEN  1 ELSE 0 end) " & vbCrLf
            szSQL += " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
            szSQL += " ) WHERE odrhdrid=" & oTrnDtlRow("odrhdrid") & vbCrLf
            szSQL += " end " & vbCrLf
        Next

        ' Stores the last used ids in the counter rows. The header counter gets @trnhdrid itself.
        ' The detail counter gets @trndtlid-1 because @trndtlid already points past the last
        ' inserted line; with no detail lines this writes back the previous value.
        szSQL += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & vbCrLf
        szSQL += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189 & vbCrLf
        szSQL += " COMMIT TRANSACTION " & vbCrLf
        ' The success row: a literal 1, the new header id, the original total and the unlinked
        ' deposit receipt. Each SELECT written in this method is either an assignment, an INSERT
        ' source, an early-exit message or this row, so the first result is either a message or
        ' this row.
        szSQL += " Select 1,@trnhdrid,@Amount,@ReverseDepositRcp" & vbCrLf

        Dim oDT As DataTable

        oDT = New DataTable

        Call mdSQLFillData(szSQL, oDT, Nothing)

        ' Success needs more than one column, an Integer new id and a first value of 1. An early
        ' exit selects a single text column, and that text becomes szErr.
        If oDT.Columns.Count > 1 AndAlso TypeOf oDT(0)(1) Is Integer AndAlso oDT(0)(0) = 1 Then
            ' The log text is the localized reason label followed by the void reason, passed
            ' through mdSQLMkStr.
            szDocName = mdTools.mdGetLangString("Global", "Reason", "") + mdDBUtil.mdSQLMkStr(szVoidReason) + ""

            ' The logged amount is the negated original total, so voiding a 50.00 sale logs
            ' -50.00.
            Call DoDBLog(enumDBLog.LogTrnVoid, szDevName, szUserName, szDocName, -CDec(oDT(0)(2)))

            NewTrnhdrid = oDT(0)(1)
            szDepositReverseNo = oDT(0)(3)
            lErr = True
        Else
            szErr = oDT(0)(0).ToString()

            lErr = False
        End If

        RefundVoidTrans = lErr
        Exit Function
    End Function

End Class
