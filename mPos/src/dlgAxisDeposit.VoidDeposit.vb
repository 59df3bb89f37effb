' Records a deposit reversal against an existing transaction by building one T-SQL batch and
' running it in a single round trip. VoidDeposit reads the original header, detail and payment
' rows, collects a refund payment through dlgOrder_CashRecv for the Refund type, and then builds
' the batch. The batch sets up variables, takes an application lock, inserts new detail, header
' and payment rows, updates the original header to link back, and advances id counters, all inside
' one transaction. It ends by selecting 1 with the new header id; a single-column result carries a
' message for the user instead, and the new id is kept in _nTrnhdrid.
Partial Public Class dlgAxisDeposit
    Inherits Form


#Region "subvoidDeposit"

    ''' <summary> Void on deposit refund and topup </summary>
    Private Function VoidDeposit(ByVal trnhdrid As Integer, ByVal szReason As String, ByVal nDpstType As enumDepositType) As Boolean
        ' bRes stays False on every path that jumps to EndProc, so a cancelled dialog or a failed
        ' server result returns False; only the final Return True reports success.
        Dim bRes As Boolean = False
        ' When the cashier check fails, the function exits with its default value False before any
        ' query runs or any dialog is created.
        If CheckCashierStatus() = False Then Exit Function
        Dim dt As New DataTable
        Dim dtl As New DataTable
        Dim dts As New DataTable
        Dim dsTmp As New DataSet
        Dim szTmpSql As String = ""
        ' The three SELECTs go to the server as one batch, so dsTmp receives three result sets in
        ' order: header, detail lines sorted by trndtlIndex, and payments. The merges below copy
        ' them into separate tables, and later code reads dt(0), so a header row for trnhdrid must
        ' exist.
        szTmpSql = " Select * from VTrnHdr where trnhdrid=" & trnhdrid & "; " & vbCrLf
        szTmpSql += " Select * from VTrnDtl where trnhdrid=" & trnhdrid & " order by trndtlIndex; " & vbCrLf
        szTmpSql += "Select * From TTrnPym Where trnhdrid=" & trnhdrid & ";" & vbCrLf
        mdSqlComm.mdSQLFillData(szTmpSql, dsTmp, Nothing)
        dt.Merge(dsTmp.Tables(0))
        dtl.Merge(dsTmp.Tables(1))
        dts.Merge(dsTmp.Tables(2))

        Dim dcashreceived As Decimal = 0
        Dim tmpDs As New DataSet
        ' The cash-receive dialog is created for every deposit type but is only shown for Refund;
        ' the Finally block disposes it in all cases.
        Dim frmCashRecv As New dlgOrder_CashRecv
        frmCashRecv._bAllowUseRevPay = False

        Try
            'Refund
            If nDpstType = enumDepositType.Refund Then

                Dim _decGrossAmt As Decimal
                Dim _decSvcFee As Decimal
                Dim _decTaxFee As Decimal
                Dim _decRoundAmt As Decimal
                Dim _szTblNo As String
                Dim _PymTypeid As Integer

                _decRoundAmt = dt(0)("trnhdrRoundAmt")
                If _gcVFD IsNot Nothing Then
                    Dim nTotal As Integer = 20
                    ' The customer display shows the original rounded total right-aligned in a
                    ' 20-character line. If the currency format yields "50.00", then "Total:
                    ' 50.00" is 14 characters and gets six leading spaces; PadLeft never
                    ' truncates, so longer text runs past 20.
                    Dim sGTtotal As String = "Total:   " & _decRoundAmt.ToString(gszCurrencyFormat)
                    _gcVFD.MsgLine1 = sGTtotal.PadLeft(nTotal, " "c)
                    _gcVFD.MsgLine2 = ""
                End If

                ' The dialog is seeded with the original rounded amount as both the amount due and
                ' the gross amount, plus the original tax fee and an empty table number.
                _decGrossAmt = dt(0)("trnhdrRoundAmt")
                _decSvcFee = Nothing
                _decTaxFee = dt(0)("trnhdrTaxFee")
                _szTblNo = ""
                _PymTypeid = 1

                With frmCashRecv
                    ._decRoundAmt = _decRoundAmt
                    ._decGrossAmt = _decGrossAmt
                    ._decSvcFee = _decSvcFee
                    ._decTaxFee = _decTaxFee

                    ._szTblNo = _szTblNo
                    ._PymTypeid = _PymTypeid

                    .StartPosition = FormStartPosition.CenterParent
                End With

                ' Only an OK result continues; any other result ends the method with False without
                ' touching the database.
                If frmCashRecv.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    Me.Refresh()

                    dcashreceived = 0
                    ' When the tendered amount covers the amount due, dcashreceived becomes that
                    ' amount and the change is the tendered amount minus its rounded value. When
                    ' the tendered amount falls short, dcashreceived stays 0 and the whole
                    ' tendered amount is stored as change. Example: due 50 and tendered 60 gives
                    ' change of 60 minus GetRoundAmt(50).
                    If frmCashRecv._decPaymentAmt >= frmCashRecv._decRoundAmt Then
                        dcashreceived = frmCashRecv._decRoundAmt
                    ElseIf frmCashRecv._decPaymentAmt < frmCashRecv._decRoundAmt Then
                    End If
                    ' These edits change only the in-memory header row. trnhdrPymType and CardNum
                    ' are read back later to build the single payment row when the dialog supplies
                    ' no payment table.
                    dt.Rows(0)("trnhdrPymType") = frmCashRecv._PymTypeid
                    dt.Rows(0)("trnhdrPymRecvAmt") = frmCashRecv._decPaymentAmt
                    dt.Rows(0)("trnhdrPymChgAmt") = frmCashRecv._decPaymentAmt - clsCommon.GetRoundAmt(dcashreceived)
                    dt.Rows(0)("CardNum") = frmCashRecv._szCardNum
                Else
                    bRes = False
                    GoTo EndProc
                End If
            End If


            ' tSQL and tTSQL collect the column list and value list of one INSERT, and tTSET
            ' collects SET pairs for an UPDATE. mdDBInstString appends to them, which is why they
            ' are cleared before each new row.
            Dim tSQL As String = "", tTSQL As String = "", tTSET As String = ""
            Dim szSQLCmd As String = ""

            ' Most variables the batch uses are declared here, because the whole text runs as one
            ' batch and later fragments read and write them.
            szSQLCmd += " declare @Count int " & vbCrLf
            szSQLCmd += " declare @dtlid int " & vbCrLf
            szSQLCmd += " declare @hdrid int " & vbCrLf
            szSQLCmd += " declare @docid1 int " & vbCrLf
            szSQLCmd += " declare @trndtlRcpNameid int " & vbCrLf
            szSQLCmd += " declare @docid2 int " & vbCrLf
            szSQLCmd += " declare @docid3 int " & vbCrLf

            szSQLCmd += " declare @docCardNumid int " & vbCrLf
            szSQLCmd += " declare @trnhdrid int " & vbCrLf
            szSQLCmd += " declare @trndtlid int " & vbCrLf
            szSQLCmd += " declare @trndtlIndex int " & vbCrLf
            szSQLCmd += " declare @TrnInvid int " & vbCrLf
            szSQLCmd += " declare @ktnid int " & vbCrLf
            szSQLCmd += " declare @mnitmid int " & vbCrLf
            szSQLCmd += " declare @stoitmid int " & vbCrLf
            szSQLCmd += " declare @catitmid int " & vbCrLf
            szSQLCmd += " declare @trndtlCommission int " & vbCrLf
            szSQLCmd += " declare @docUserNameid int " & vbCrLf

            szSQLCmd += " DECLARE @tmpBit bit " & vbCrLf
            szSQLCmd += " declare @docOrderNoid int " & vbCrLf
            szSQLCmd += " declare @stoitmMvAvg money " & vbCrLf
            szSQLCmd += " declare @Cost money " & vbCrLf
            szSQLCmd += " declare @TotalCost money " & vbCrLf
            szSQLCmd += " declare @docKtnNameid int " & vbCrLf
            szSQLCmd += " declare @KtnName nvarchar(4000) " & vbCrLf
            szSQLCmd += " declare @trndtlRcpName nvarchar(100) " & vbCrLf
            szSQLCmd += " declare @catNameid int " & vbCrLf
            szSQLCmd += " declare @catName nvarchar(250) " & vbCrLf
            szSQLCmd += " declare @TimeShiftHour int " & vbCrLf
            szSQLCmd += " declare @trnhdrRcpid int " & vbCrLf
            szSQLCmd += " declare @docidRdmPhoneNumber int " & vbCrLf
            szSQLCmd += " declare @bchid int " & vbCrLf
            szSQLCmd += " declare @docMachineNameid int " & vbCrLf
            szSQLCmd += " declare @docPrefix nvarchar(10) " & vbCrLf
            szSQLCmd += " declare @trndtlLineAmt money " & vbCrLf
            szSQLCmd += " declare @gstaccid int " & vbCrLf
            szSQLCmd += " declare @trndtlGSTAmt money " & vbCrLf
            szSQLCmd += " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
            szSQLCmd += " declare @trndtlGSTPercent money " & vbCrLf
            szSQLCmd += " declare @TmpGSTAmt Float " & vbCrLf
            szSQLCmd += " declare @TotalAmt money " & vbCrLf
            szSQLCmd += " declare @docUomid int " & vbCrLf
            szSQLCmd += " Set @TotalCost=0 " & vbCrLf
            ' The branch id comes from TCompany and reaches every inserted detail, header and
            ' payment row through @bchid.
            szSQLCmd += " Set @bchid=(Select bchid  from TCompany); "
            ' The batch stops early with a one-column message unless TCommon holds the expected
            ' value for comid 10; the value checked depends on whether gnBchid is 9999. That
            ' message reaches the MsgBox at the end.
            szSQLCmd += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
            szSQLCmd += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

            ' The new receipt number continues the series for its prefix: Refund and Topup use the
            ' refund prefix with type R, and Void uses the invoice prefix with type S. If the
            ' highest existing number is 41, the new one is 42; if none exists, it is 1.
            If nDpstType = enumDepositType.Refund Or nDpstType = enumDepositType.Topup Then
                szSQLCmd += "SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comRefundPrefix & ")" & vbCrLf
                szSQLCmd += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrType.R & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
            ElseIf nDpstType = enumDepositType.Void Then
                szSQLCmd += "SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comInvPrefix & ")" & vbCrLf
                szSQLCmd += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrType.S & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
            End If

            ' From here the statements run in one transaction. sp_getapplock takes an exclusive
            ' lock named mutexSQL, held until commit or rollback, and waits up to 10000 ms. A
            ' negative result means the lock was not granted, so the batch rolls back and returns
            ' the localized refresh message.
            szSQLCmd += " begin transaction " & vbCrLf

            szSQLCmd += " DECLARE @getLockRes int " & vbCrLf
            szSQLCmd += " EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
            szSQLCmd += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            ' TimeShiftHour is the hour part of the date-time in TCommon comid 4; it decides the
            ' business date written to trnhdrDateTrans.
            szSQLCmd += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf
            szSQLCmd += " Set @hdrid=(" & 0 & "); " & vbCrLf
            ' New header and detail ids continue from counters kept in TCommon. When a counter
            ' gives null, they fall back to the table maximum plus one; the counters are written
            ' back just before commit.
            szSQLCmd += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnHdrid & ")+1) " & vbCrLf
            szSQLCmd += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
            szSQLCmd += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnDtlid & ")+1) " & vbCrLf
            szSQLCmd += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
            szSQLCmd += " Set @trndtlIndex=(1) " & vbCrLf
            ' SQLGetDocName appends SQL that sets the named variable from the given text, and
            ' those variables later fill the Docid columns. Here they are set from the user name,
            ' an empty phone number, the cashier machine name and an empty unit of measure; the
            ' last argument is True where the text is an SQL variable.
            clsDBExec.SQLGetDocName(szSQLCmd, "@docUserNameid", glUsrName, False)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docidRdmPhoneNumber", "", False)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docUomid", "", False)

            ' Refund and Topup mirror the original sale line by line. Each detail row is copied
            ' with quantity, cost, commission and the amount columns negated, while prices,
            ' percentages and ids are kept. Example: a line with qty 2, line amount 30 and GST
            ' amount 1.80 becomes qty -2, line amount -30 and GST amount -1.80.
            If nDpstType = enumDepositType.Refund Or nDpstType = enumDepositType.Topup Then
                For I As Integer = 0 To dtl.Rows.Count - 1
                    tSQL = ""
                    tTSQL = ""
                    tTSET = ""
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp1id", dtl(I)("trndtlDesp1id"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpNameid", dtl(I)("trndtlRcpNameid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp2id", dtl(I)("trndtlDesp2id"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp3id", dtl(I)("trndtlDesp3id"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIndex", dtl(I)("trndtlIndex"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlid", "@trndtlid", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlQty", -dtl(I)("trndtlQty"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlTakeAway", dtl(I)("trndtlTakeAway"), tTSET, False)
                    ' Order ids are written as 0 rather than copied from the original line.
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrdtlid", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrhdrid", 0, tTSET, False)


                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCost", -dtl(I)("trndtlCost"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "ktnid", dtl(I)("ktnid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlKtnNameid", dtl(I)("trndtlKtnNameid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "stoitmid", dtl(I)("stoitmid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "mnitmid", dtl(I)("mnitmid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "catitmid", dtl(I)("catitmid"), tTSET, False)

                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCatNameid", dtl(I)("trndtlCatNameid"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPointPrice", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCommission", -dtl(I)("trndtlCommission"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", -dtl(I)("trndtlLineAmt"), tTSET, False)


                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropAddAmt", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropMinusAmt", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropMinusPercent", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPrice", dtl(I)("trndtlPrice"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpLineAmt", -dtl(I)("trndtlRcpLineAmt"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSpCat", enumSpCat.NonItem, tTSET, False)

                    ' Every reversal line, in both branches, is marked LineDpstRefund with the
                    ' non-item special category, whatever the original line type was.
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineType", enumTrnDtlLineType.LineDpstRefund, tTSET, False)

                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderTime", Now(), tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderByUserDocid", dtl(I)("trndtlOrderByUserDocid"), tTSET, False)
                    ' Null source values are passed as the SQL keyword null with the expression
                    ' flag, so the inserted column stays NULL rather than receiving text.
                    If IsDBNull(dtl(I)("trndtlVerifyUserDocid")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlVerifyUserDocid", "null", tTSET, True)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlVerifyUserDocid", dtl(I)("trndtlVerifyUserDocid"), tTSET, False)
                    End If
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlVerifyMethod", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPoint", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmMbinfid", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPsvid", 0, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsSvcChg", 1, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsGovTax", 1, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", tTSET, True)
                    If IsDBNull(dtl.Rows(I)("trndtlGSTCode")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTCode", "null", tTSET, True)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTCode", dtl.Rows(I)("trndtlGSTCode"), tTSET, False)
                    End If
                    If IsDBNull(dtl.Rows(I)("trndtlGSTPercent")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTPercent", "null", tTSET, True)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTPercent", dtl.Rows(I)("trndtlGSTPercent"), tTSET, False)
                    End If
                    If IsDBNull(dtl.Rows(I)("trndtlGSTAmt")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", "null", tTSET, True)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", -dtl.Rows(I)("trndtlGSTAmt"), tTSET, False)
                    End If
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTInclusive", dtl.Rows(I)("trndtlGSTInclusive"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", -dtl.Rows(I)("trndtlGSTLineAmt"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcPercent", dtl.Rows(I)("trndtlSvcPercent"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcAmt", -dtl.Rows(I)("trndtlSvcAmt"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcTaxPercent", dtl.Rows(I)("trndtlSvcTaxPercent"), tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcTaxAmt", -dtl.Rows(I)("trndtlSvcTaxAmt"), tTSET, False)
                    ' A missing unit of measure falls back to the @docUomid value set from empty
                    ' text, and a missing rate falls back to 1.
                    If IsDBNull(dtl(I)("trndtlUOMDocid")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMDocid", "@docUomid", tTSET, True)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMDocid", dtl(I)("trndtlUOMDocid"), tTSET, False)
                    End If
                    If IsDBNull(dtl(I)("trndtlUOMRate")) Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMRate", 1, tTSET, False)
                    Else
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMRate", dtl(I)("trndtlUOMRate"), tTSET, False)
                    End If
                    mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnDtl", tSQL, tTSQL)
                    ' After each INSERT the detail id advances by one, so lines get consecutive
                    ' ids and @trndtlid ends one past the last id used.
                    szSQLCmd += " SET @TotalCost=(0) " & vbCrLf
                    szSQLCmd += " SET @trndtlid=@trndtlid +1 " & vbCrLf
                Next
            ElseIf nDpstType = enumDepositType.Void Then

                ' Void adds a single positive line for the stock item coded VOIDCODE, taking its
                ' receipt name, category, category name and kitchen from the item tables; a
                ' kitchen id of 0 gives an empty kitchen name. If the item is absent, the batch
                ' rolls back and returns 'VoidCodenotfound', which the MsgBox below displays.
                szSQLCmd += " SET @stoitmid = ISNULL((SELECT stoitmid FROM TStoItmAcc where stoitmCode=N'VOIDCODE'),0) " & vbCrLf
                szSQLCmd += " IF (@stoitmid >0) BEGIN " & vbCrLf
                szSQLCmd += " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
                szSQLCmd += " SET @catitmid= (select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
                szSQLCmd += " SET @catName=ISNULL((SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid),'') " & vbCrLf
                szSQLCmd += " SET @ktnid=(select ktnid from TStoItmAcc where stoitmid=@stoitmid) " & vbCrLf
                szSQLCmd += " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                szSQLCmd += " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) END " & vbCrLf
                szSQLCmd += " END ELSE BEGIN ROLLBACK TRANSACTION Select 'VoidCodenotfound' Return END " & vbCrLf
                ' The tax code and percent come from the item's SST account when SST is on, and
                ' from the GST account coded SR when GST is on; otherwise they are empty and 0.
                If gbUseSST Then
                    szSQLCmd += " SET @trndtlGSTCode=(select sstaccCode from VStoItmAcc where stoitmid=@stoitmid); " & vbCrLf
                    szSQLCmd += " SET @trndtlGSTPercent=(select sstaccPercent from VStoItmAcc where stoitmid=@stoitmid); " & vbCrLf
                ElseIf gbUseGST Then
                    szSQLCmd += " SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); " & vbCrLf
                    szSQLCmd += " SET @trndtlGSTCode=(select gstaccCode from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
                    szSQLCmd += " SET @trndtlGSTPercent=(select gstaccPercent from TGSTAcc where gstaccid=@gstaccid); " & vbCrLf
                Else
                    szSQLCmd += " SET @trndtlGSTCode='' ; " & vbCrLf
                    szSQLCmd += " SET @trndtlGSTPercent=0 ; " & vbCrLf
                End If
                ' Description 1 and the receipt name both take the item's receipt name, while
                ' descriptions 2 and 3 use empty text.
                clsDBExec.SQLGetDocName(szSQLCmd, "@docid1", "@trndtlRcpName", True)
                clsDBExec.SQLGetDocName(szSQLCmd, "@docid2", "", False)
                clsDBExec.SQLGetDocName(szSQLCmd, "@docid3", "", False)
                clsDBExec.SQLGetDocName(szSQLCmd, "@docKtnNameid", "@KtnName", True)
                clsDBExec.SQLGetDocName(szSQLCmd, "@trndtlRcpNameid", "@trndtlRcpName", True)
                clsDBExec.SQLGetDocName(szSQLCmd, "@catNameid", "@catName", True)
                tSQL = ""
                tTSQL = ""
                tTSET = ""
                ' The void line amount is the original header's rounded amount, written into the
                ' batch as text; the same value also sets the price and receipt line amount below.
                szSQLCmd += " SET @trndtlLineAmt=(" & dt(0)("trnhdrRoundAmt") & ") " & vbCrLf
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp1id", "@docid1", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpNameid", "@trndtlRcpNameid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp2id", "@docid2", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp3id", "@docid3", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIndex", 1, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlid", "@trndtlid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlQty", 1, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlTakeAway", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrdtlid", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrhdrid", 0, tTSET, False)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCost", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "ktnid", "@ktnid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlKtnNameid", "@docKtnNameid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "stoitmid", "@stoitmid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "mnitmid", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "catitmid", "@catitmid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCatNameid", "@catNameid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPointPrice", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCommission", 0, tTSET, False)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropAddAmt", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropMinusAmt", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPropMinusPercent", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPrice", dt(0)("trnhdrRoundAmt"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpLineAmt", dt(0)("trnhdrRoundAmt"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSpCat", enumSpCat.NonItem, tTSET, False)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineType", enumTrnDtlLineType.LineDpstRefund, tTSET, False)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderTime", Now(), tTSET, True)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderByUserDocid", "@docUserNameid", tTSET, True)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPoint", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmMbinfid", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPsvid", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsSvcChg", 1, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsGovTax", 1, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTInclusive", gbTaxInclusive, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcPercent", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcAmt", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcTaxPercent", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcTaxAmt", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTCode", "@trndtlGSTCode", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTPercent", "@trndtlGSTPercent", tTSET, True)
                ' With SST, tax is added on top of the line: 100 at 6 percent gives tax 6 and a
                ' tax-inclusive line of 106.
                If gbUseSST Then

                    szSQLCmd += " SET @trndtlGSTAmt=((@trndtlGSTPercent/100) * @trndtlLineAmt); " & vbCrLf
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", "@trndtlGSTAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", "@trndtlLineAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", "@trndtlLineAmt+@trndtlGSTAmt", tTSET, True)
                ElseIf gbUseGST Then

                    ' For tax-inclusive GST, the tax is extracted from the amount and rounded to 4
                    ' places: 106 at 6 percent gives 106*6/106 = 6, a net line amount of 100 and a
                    ' gross line of 106. The cast makes the division run in float before ROUND.
                    If gbTaxInclusive Then
                        szSQLCmd += " SET @TmpGSTAmt=(CAST((@trndtlLineAmt) as float)*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
                        szSQLCmd += " SET @trndtlGSTAmt=Round(@TmpGSTAmt,4); " & vbCrLf
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", "@trndtlGSTAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", "@trndtlLineAmt - @trndtlGSTAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", "@trndtlLineAmt", tTSET, True)
                    Else
                        ' Tax-exclusive GST works like SST, adding the tax to the line amount.
                        szSQLCmd += " SET @trndtlGSTAmt=((@trndtlGSTPercent/100) * @trndtlLineAmt); " & vbCrLf
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", "@trndtlGSTAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", "@trndtlLineAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", "@trndtlLineAmt+@trndtlGSTAmt", tTSET, True)
                    End If

                Else
                    ' With neither tax scheme, the tax is 0 and both line amounts equal the
                    ' original rounded amount.
                    szSQLCmd += " SET @trndtlGSTAmt=(0); " & vbCrLf
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", "@trndtlGSTAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", "@trndtlLineAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", "@trndtlLineAmt+@trndtlGSTAmt", tTSET, True)
                End If
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMDocid", "@docUomid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMRate", 1, tTSET, False)
                mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnDtl", tSQL, tTSQL)
                szSQLCmd += " SET @TotalCost=(0) " & vbCrLf
                szSQLCmd += " SET @trndtlid=@trndtlid +1 " & vbCrLf

            End If
            tSQL = ""
            tTSQL = ""
            tTSET = ""
            ' Header fields shared by all types: an order number from text "0", an empty card
            ' number, server time for the creation date and payment type Deposit. Received and
            ' change amounts are written as 0 here, separately from the values set on dt after the
            ' dialog.
            clsDBExec.SQLGetDocName(szSQLCmd, "@docOrderNoid", "0", False)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docCardNumid", "", False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrOrderNoDocid", "@docOrderNoid", tTSET, True)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCreateDate", "GetDate()", tTSET, True)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrServiceFee", 0, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymRecvAmt", 0, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymChgAmt", 0, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymNoDocid", "@docCardNumid", tTSET, True)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymType", enumPymType.Deposit, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrServicePercent", 0, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrHide", 0, tTSET, False)
            ' Customer, bill user and reference number are copied from the original header, and
            ' remarks come from the memo box; the void reason is stored on the new header too.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "cstid", dt.Rows(0)("cstid"), tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPax", "0", tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidReasonStr", szReason, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCreateUserDocid", "@docUserNameid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrBillUserDocid", dt.Rows(0)("trnhdrBillUserDocid"), tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCost", 0, tTSET, False)
            ' The business date moves back a day before the shift hour. With @TimeShiftHour 6, a
            ' transaction at 02:30 is dated the previous day at midnight, and one at 07:00 is
            ' dated today.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrMachineNameid", "@docMachineNameid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpid", "@trnhdrRcpid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRefNo", dt(0)("trnhdrRefNo"), tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRemarks", txtMemo.Text, tTSET, False)
            ' The receipt string is the prefix followed by the number zero-padded to 8 digits, so
            ' number 42 becomes the prefix plus 00000042.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpPrfx", "@docPrefix", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCstSchType", 0, tTSET, False)

            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDvAddr", "", tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDvMemo", "", tTSET, False)

            ' The Refund and Topup header has type HdrLineDpstRefund and points back to the
            ' original through trnhdrDpstRefid. It carries each total negated and copies the tax
            ' percent unchanged.
            If nDpstType = enumDepositType.Refund Or nDpstType = enumDepositType.Topup Then
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidUserDocid", "@docUserNameid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidDate", "GetDate()", tTSET, True)

                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDpstRefid", trnhdrid, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrType", enumTrnHdrLineType.HdrLineDpstRefund, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", -dt(0)("trnhdrTotalAmt"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxFee", -dt(0)("trnhdrTaxFee"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxPercent", dt(0)("trnhdrTaxPercent"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", -dt(0)("trnhdrGrossAmt"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", -dt(0)("trnhdrRoundAmt"), tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", -dt(0)("trnhdrRounding"), tTSET, False)

            ElseIf nDpstType = enumDepositType.Void Then

                ' The Void header's totals come from the original rounded amount; the nTaxFee and
                ' related locals are used only when no tax scheme is on.
                Dim nTaxFee As Decimal = 0, nTotalAmt As Decimal = 0, nRoundAmt As Decimal = 0, nRounding As Decimal = 0
                Dim nCsh As Decimal = 0, nCad As Decimal = 0
                If gbUseSST Then

                    ' Under SST, gross, total and rounded amounts all equal @TotalAmt with zero
                    ' rounding, and the tax fee is @trndtlGSTAmt from the detail SQL. The detail
                    ' block therefore has to stay ahead of this header insert in the batch.
                    szSQLCmd += " Set @TotalAmt=(" & dt(0)("trnhdrRoundAmt") & ") " & vbCrLf
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxFee", "@trndtlGSTAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxPercent", 0, tTSET, False)

                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", "@TotalAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", "@TotalAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", "@TotalAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", "0", tTSET, True)

                ElseIf gbUseGST Then

                    szSQLCmd += " Set @TotalAmt=(" & dt(0)("trnhdrRoundAmt") & ") " & vbCrLf
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxFee", "@trndtlGSTAmt", tTSET, True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxPercent", 0, tTSET, False)

                    If gbTaxInclusive Then
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", "@TotalAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", "@TotalAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", "@TotalAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", "0", tTSET, True)
                    Else
                        ' For exclusive GST, the gross amount excludes the line tax. With an
                        ' original rounded amount of 100 at 6 percent, the line tax is 6 and the
                        ' gross is 94, while the total and rounded amounts stay 100.
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", "@TotalAmt - @trndtlGSTAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", "@TotalAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", "@TotalAmt", tTSET, True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", "0", tTSET, True)
                    End If
                Else
                    ' With nCad fixed at 0, the tax fee is 0 and the total equals the original
                    ' rounded amount. nRounding records whatever difference clsCommon.GetRoundAmt
                    ' introduces, and these values go in as literals.
                    nCsh = dt(0)("trnhdrRoundAmt")
                    nCad = 0
                    nTaxFee = nCsh * nCad
                    nTotalAmt = nCsh + nTaxFee
                    nRoundAmt = clsCommon.GetRoundAmt(nTotalAmt)
                    nRounding = nRoundAmt - nTotalAmt
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", nTotalAmt, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxFee", nTaxFee, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxPercent", nCad, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", nCsh, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", nRoundAmt, tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", nRounding, tTSET, False)
                End If
                ' Void headers are typed HdrLineSales with a void user of 0.
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidUserDocid", 0, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrType", enumTrnHdrLineType.HdrLineSales, tTSET, False)
            End If
            ' The header INSERT comes after the detail INSERTs but shares their @trnhdrid, and all
            ' of them run in the same transaction.
            mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnHdr", tSQL, tTSQL)

            ' Payment rows are written only when the original rounded amount is positive; a zero
            ' or negative original yields a header and lines without payments.
            If mdUtil.mdVal(dt(0)("trnhdrRoundAmt")) > 0 Then

                tSQL = ""
                tTSQL = ""
                tTSET = ""

                If nDpstType = enumDepositType.Topup Then
                    ' Topup reverses each original payment row with its amount negated, keeping
                    ' its type, payment type id and number.
                    For nTrnPym As Integer = 0 To dts.Rows.Count - 1
                        tSQL = ""
                        tTSQL = ""
                        tTSET = ""
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", "|", True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymType", dts(nTrnPym)("trnpymType"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "pymtypeid", dts(nTrnPym)("pymtypeid"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymAmt", -dts(nTrnPym)("trnpymAmt"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymNo", dts(nTrnPym)("trnpymNo"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", "|", True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymCreateDate", "GETDATE()", "|", True)
                        ' Terminal, approval, issuer and reference fields are written empty on
                        ' each reversal payment row.
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymUniqueId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTerminalId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymApprovalCode", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymInvNo", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerName", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTranId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymRefNo", "", tTSET, False)
                        mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnPym", tSQL, tTSQL)
                    Next
                ElseIf nDpstType = enumDepositType.Void Then
                    ' Void records one Deposit payment for the full original rounded amount, as a
                    ' positive value, with the original receipt string as its number.
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", "|", True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymType", enumPymType.Deposit, "|", False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "pymtypeid", enumPymType.Deposit, "|", False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymAmt", dt(0)("trnhdrRoundAmt"), "|", False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymNo", dt(0)("trnhdrRcpStr"), "|", False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", "|", True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymCreateDate", "GETDATE()", "|", True)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymUniqueId", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTerminalId", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymApprovalCode", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymInvNo", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerId", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerName", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTranId", "", tTSET, False)
                    mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymRefNo", "", tTSET, False)
                    mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnPym", tSQL, tTSQL)
                ElseIf nDpstType = enumDepositType.Refund Then
                    ' Refund uses the payment rows collected by the dialog, each with its amount
                    ' negated. When the dialog supplies none, one row is built from the payment
                    ' type and card number stored on dt after the dialog, for minus the original
                    ' rounded amount.
                    If frmCashRecv._dtPym IsNot Nothing AndAlso frmCashRecv._dtPym.Rows.Count > 0 Then
                        For iPym As Integer = 0 To frmCashRecv._dtPym.Rows.Count - 1
                            tSQL = ""
                            tTSQL = ""
                            tTSET = ""
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", "|", True)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymType", frmCashRecv._dtPym.Rows(iPym)("trnpymType"), "|", False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "pymtypeid", frmCashRecv._dtPym.Rows(iPym)("trnpymType"), "|", False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymAmt", -mdUtil.mdVal(frmCashRecv._dtPym.Rows(iPym)("trnpymAmt")), "|", False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymNo", frmCashRecv._dtPym.Rows(iPym)("trnpymNo"), "|", False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", "|", True)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymCreateDate", "GETDATE()", "|", True)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymUniqueId", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTerminalId", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymApprovalCode", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymInvNo", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerId", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerName", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTranId", "", tTSET, False)
                            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymRefNo", "", tTSET, False)
                            mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnPym", tSQL, tTSQL)
                        Next
                    Else
                        tSQL = ""
                        tTSQL = ""
                        tTSET = ""
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", "|", True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymType", dt.Rows(0)("trnhdrPymType"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "pymtypeid", dt.Rows(0)("trnhdrPymType"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymAmt", -mdUtil.mdVal(dt.Rows(0)("trnhdrRoundAmt")), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymNo", dt.Rows(0)("CardNum"), "|", False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", "|", True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymCreateDate", "GETDATE()", "|", True)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymUniqueId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTerminalId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymApprovalCode", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymInvNo", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymIssuerName", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymTranId", "", tTSET, False)
                        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymRefNo", "", tTSET, False)
                        mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnPym", tSQL, tTSQL)
                    End If

                End If
            End If
            tSQL = ""
            tTSQL = ""
            tTSET = ""
            ' The original header is then updated to point at the new header through
            ' trnhdrDpstRefid. For Refund and Topup it is also stamped with the void user, date,
            ' reason and memo text.
            If nDpstType = enumDepositType.Refund Or nDpstType = enumDepositType.Topup Then
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidUserDocid", "@docUserNameid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidDate", "GetDate()", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidReasonStr", szReason, tTSET, False)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDpstRefid", "@trnhdrid", tTSET, True)
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRemarks", txtMemo.Text, tTSET, False)
                mdSqlTSql.mdSQLTransSet(szSQLCmd, "TTrnHdr", tTSET, ("trnhdrid=" & dt(0)("trnhdrid")))
            ElseIf nDpstType = enumDepositType.Void Then
                mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDpstRefid", "@trnhdrid", tTSET, True)
                mdSqlTSql.mdSQLTransSet(szSQLCmd, "TTrnHdr", tTSET, ("trnhdrid=" & dt(0)("trnhdrid")))
            End If

            ' Counters are saved after all inserts. @trnhdrid is the id just used, but @trndtlid
            ' is one past the last detail id, hence the minus one. Example: a counter of 100 and
            ' three lines give ids 101 to 103, @trndtlid ends at 104, and 103 is stored.
            szSQLCmd += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommon.comTrnHdrid & "" & vbCrLf
            szSQLCmd += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommon.comTrnDtlid & "" & vbCrLf
            szSQLCmd += " COMMIT TRANSACTION " & vbCrLf
            ' The final two-column row signals success and carries the new header id; each early
            ' exit returns a single-column message instead.
            szSQLCmd += " Select 1,@trnhdrid " & vbCrLf

            ' The whole batch, including the lock, inserts, updates and commit, is sent in this
            ' one call; any exception is wrapped and rethrown below.
            mdSqlComm.mdSQLFillData(szSQLCmd, tmpDs, Nothing)
        Catch ex As Exception
            ' The wrapped message names the line of the top stack frame; GetFileLineNumber gives 0
            ' when debug symbols are unavailable.
            Dim StackFrame As New StackTrace(ex, True)
            Throw New Exception("VoidDeposit - mdSQLFillData - Line: " & StackFrame.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        Finally
            ' Finally also runs when the cancel path leaves the Try through GoTo EndProc, so the
            ' dialog is disposed on each path out of the Try.
            frmCashRecv.Dispose()
        End Try

        ' Two columns mean the final SELECT ran, and the new header id is kept in _nTrnhdrid.
        ' Otherwise the single value is either an integer, shown as a generic error, or message
        ' text such as the lock, version or VoidCodenotfound message, shown as it stands.
        If tmpDs.Tables(0).Columns.Count = 2 Then
            _nTrnhdrid = tmpDs.Tables(0).Rows(0)(1)
        Else
            If TypeOf (tmpDs.Tables(0).Rows(0)(0)) Is Integer Then
                MsgBox("Error.", vbExclamation + vbOKOnly)
                GoTo EndProc
            Else
                MsgBox(tmpDs.Tables(0).Rows(0)(0), vbExclamation + vbOKOnly)
                GoTo EndProc
            End If
        End If

        Return True
' EndProc is reached only through GoTo after a cancel or an error message, and it returns bRes,
' which is False on all those paths.
EndProc:

        Return bRes
    End Function

#End Region

End Class
