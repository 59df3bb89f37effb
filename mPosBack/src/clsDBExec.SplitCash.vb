' Settles an open order, or part of it, as a paid transaction in one database round trip:
' SplitCashNew reads settings, checks the caller's header, detail and payment tables, then builds
' a single T-SQL batch. Inside a transaction the batch takes an exclusive application lock and,
' where the settings call for it, checks stock and that the order is unchanged. It then stages
' each billed line in @tblDtl, prices it and writes stock movements, and inserts detail, header
' and payment rows while marking order lines paid. A broken rule ends the batch with a one-row
' message that becomes szErr. On success the refreshed order, its details and the new transaction
' id refresh the caller's tables and extend lstPntHdrid.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Text

Imports DevExpress.XtraReports.UI

Partial Public Class clsDBExec

#Region "_____SAL_____"

#Region "Split Bill / Cash"
    ''' <summary>
    ''' lstDtlid and dtDtlSplitQty are parallel lists: entry j pays dtDtlSplitQty(j) units of the
    ''' detail row whose odrdtlid is lstDtlid(j). Passing Nothing for lstDtlid bills every row at
    ''' its full odrdtlQty. Returns True on success. On a rule failure it returns False with szErr
    ''' set, and exceptions raised once SQL building starts are rethrown wrapped with a stage name.
    ''' bVerity picks row-version checks over field-by-field checks, bDeleteOdrRec widens the purge
    ''' of finished orders, and szDevName overrides the machine name recorded on the header.
    ''' </summary>
    Public Shared Function SplitCashNew(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal lstDtlid As List(Of Integer), ByVal dtDtlSplitQty As List(Of Decimal), ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), ByVal dtTrnHdr As DataTable, ByVal dtPym As DataTable, _
                                       Optional ByVal bVerity As Boolean = True, Optional ByVal bDeleteOdrRec As Boolean = False, Optional ByVal szDevName As String = "") As Boolean
        ' Start of the timing window, logged once after the SQL is built and again after it runs.
        Dim m_Start As Date = Now
        Dim llHdrId, llCC_Type, llCC_PymType, llQR_PymType, blnBoh, lnCountIndex As Integer
        Dim bRet As Boolean = False
        Dim lnMinusAmt, lnTrnAmt, lnSSTPercent, lnRounding, lnRoundingAmount, lnUOMRate As Decimal
        Dim szOdrOdrNo As String
        Dim ts As TimeSpan
        Dim GenerateInvoice As Boolean
        Dim bChkMnItmStock As Boolean
        ' Stays Non unless the queue-number setting row is present; it later decides whether the
        ' header reference number comes from the order's table reference.
        Dim llQueueNoType As mdConst.enumQueueNoType = mdConst.enumQueueNoType.Non
        GenerateInvoice = False
        bChkMnItmStock = False
        llCC_PymType = 0
        llQR_PymType = 0
        Dim blnShowAlternateRcp As Boolean = False
        ' Each SELECT here returns its own result table, so the reads of Tables(0) to Tables(7)
        ' below depend on this exact order; adding or moving a query shifts every index that
        ' follows it.
        Dim strCommonSetting As String = ""
        strCommonSetting &= " SELECT comInt32 FROM TCommon WHERE comid=53; "
        strCommonSetting &= " SELECT comInt32 FROM TCommon WHERE comid=43; "
        strCommonSetting &= " SELECT comInt32 FROM TCommon WHERE comid=155; "
        strCommonSetting &= " SELECT comInt32 FROM TCommon WHERE comid=158; "
        strCommonSetting &= " SELECT comInt32 FROM TCommon WHERE comid=32; "
        strCommonSetting &= " select comInt32 from TCommon where comid=122; "
        strCommonSetting &= " select pymtypeid from TPymType where pymtypeName='CC MC' ; "
        strCommonSetting &= " select pymtypeid from TPymType where pymtypeName='QR MC' ; "
        ' The receipt-history query is appended as Tables(8) only for cash sales with alternate
        ' receipts enabled; the later read of Tables(8) repeats these three conditions, so it is
        ' not reached when the query was not sent.
        If mdConst.gbAlternateRcp AndAlso dtTrnHdr.Rows.Count > 0 AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = mdConst.enumPymType.Cash Then
            ' The history window is count plus skip, made positive: count 3 with skip 2 fetches
            ' the last 5 receipts, and count -1 with skip 0 fetches 1.
            Dim lnTopRowsCount As Integer = mdConst.gnAlternateRcpCount + mdConst.gnAlternateRcpSkip
            If lnTopRowsCount < 0 Then
                lnTopRowsCount *= -1
            End If
            ' Newest first, so row 0 holds the prefix of the most recent receipt of type 1.
            strCommonSetting &= " select TOP " & lnTopRowsCount.ToString & " trnhdrRcpPrfx FROM TTrnHdr WHERE trnhdrType=1 ORDER BY trnhdrid desc ; "
        End If
        Dim dsCommonSetting As New DataSet
        mdSqlComm.mdSQLFillData(strCommonSetting, dsCommonSetting, Nothing)
        ' Tables 0, 1, 2, 4 and 5 are read at row 0 without a row-count test, so those setting
        ' rows must exist. A NULL value falls back to the default written in each expression, such
        ' as 1 for blnBoh.
        llCC_Type = If(IsDBNull(dsCommonSetting.Tables(0).Rows(0)("comInt32")), 0, dsCommonSetting.Tables(0).Rows(0)("comInt32"))
        blnBoh = If(IsDBNull(dsCommonSetting.Tables(1).Rows(0)("comInt32")), 1, dsCommonSetting.Tables(1).Rows(0)("comInt32"))
        GenerateInvoice = If(IsDBNull(dsCommonSetting.Tables(2).Rows(0)("comInt32")), False, dsCommonSetting.Tables(2).Rows(0)("comInt32"))
        ' The queue-number setting is optional: with no row, llQueueNoType keeps Non.
        If dsCommonSetting.Tables(3).Rows.Count > 0 Then
            llQueueNoType = CInt(mdUtil.mdVal(dsCommonSetting.Tables(3).Rows(0)("comInt32")))
        End If
        bChkMnItmStock = If(IsDBNull(dsCommonSetting.Tables(4).Rows(0)("comInt32")), False, dsCommonSetting.Tables(4).Rows(0)("comInt32"))
        ' Stored in the shared gnNegativeItemAmount; when it is 0, the line filter below refuses
        ' negative amounts.
        gnNegativeItemAmount = If(dsCommonSetting.Tables(5)(0)(0) Is DBNull.Value, 0, dsCommonSetting.Tables(5)(0)(0))
        ' Payment type ids are looked up by name and are 0 when the type is absent. A payment row
        ' whose type matches either id takes the card terminal fields from the header row.
        llCC_PymType = If(dsCommonSetting.Tables(6).Rows.Count = 0 OrElse dsCommonSetting.Tables(6)(0)(0) Is DBNull.Value, 0, mdUtil.mdVal(dsCommonSetting.Tables(6)(0)(0)))
        llQR_PymType = If(dsCommonSetting.Tables(7).Rows.Count = 0 OrElse dsCommonSetting.Tables(7)(0)(0) Is DBNull.Value, 0, mdUtil.mdVal(dsCommonSetting.Tables(7)(0)(0)))

        ' Decides whether this cash sale takes the alternate receipt prefix from the run of recent
        ' prefixes in Tables(8). blnShowAlternateRcp stays False when no branch sets it.
        If mdConst.gbAlternateRcp AndAlso dtTrnHdr.Rows.Count > 0 AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = mdConst.enumPymType.Cash AndAlso dsCommonSetting.Tables(8).Rows.Count > 0 Then
            ' A count of -1 sends every qualifying sale to the alternate prefix, and 0 sends none.
            If mdConst.gnAlternateRcpCount = -1 Then
                blnShowAlternateRcp = True
            ElseIf mdConst.gnAlternateRcpCount = 0 Then
                blnShowAlternateRcp = False
            ElseIf dsCommonSetting.Tables(8).Rows(0)(0) = mdConst.gszRcpPrefix Then
                Dim lnSkip As Integer = mdConst.gnAlternateRcpSkip
                For llRow As Integer = 0 To dsCommonSetting.Tables(8).Rows.Count - 1
                    If dsCommonSetting.Tables(8).Rows(llRow)(0) = mdConst.gszRcpPrefix Then
                        lnSkip -= 1
                    Else
                        blnShowAlternateRcp = True
                        Exit For
                    End If
                    If lnSkip = 0 Then
                        blnShowAlternateRcp = False
                        Exit For
                    End If
                Next
            Else
                ' The latest receipt used the normal prefix, so the loop counts back through
                ' consecutive normal receipts starting from gnAlternateRcpCount. Meeting an
                ' alternate receipt first gives False, and reaching zero gives True. With count 3,
                ' three normal receipts in a row give True, while normal then alternate gives
                ' False.
                Dim lnSkip As Integer = mdConst.gnAlternateRcpCount
                For llRow As Integer = 0 To dsCommonSetting.Tables(8).Rows.Count - 1
                    If dsCommonSetting.Tables(8).Rows(llRow)(0) <> mdConst.gszRcpPrefix Then
                        lnSkip -= 1
                    Else
                        blnShowAlternateRcp = False
                        Exit For
                    End If
                    If lnSkip = 0 Then
                        blnShowAlternateRcp = True
                        Exit For
                    End If
                Next
            End If
        End If

        ' Receives every result set of the batch; its table count is what separates success from a
        ' failure message after execution.
        Dim ret As New DataSet
        ' Input checks run before any SQL is built, each returning False with the NoDetail text:
        ' no detail rows, an empty selection list (Nothing is allowed and means the whole order),
        ' or no transaction header row.
        If dtOdrDtl.Rows.Count = 0 Then
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If
        If lstDtlid IsNot Nothing Then
            If lstDtlid.Count = 0 Then
                szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
                Return False
            End If
        End If
        If dtTrnHdr.Rows.Count = 0 Then
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If
        ' A header with a zero total but a non-zero received amount is logged and refused as
        ' having no detail.
        If dtTrnHdr.Rows(0)("trnhdrTotalAmt") = 0 And dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") <> 0 Then
            clsCommon.LogException("-----Error, trnhdr no detail---" & Now.ToString("dd-MM HH:mm:ss:fff") & " " & vbCrLf & vbCrLf & vbCrLf, Nothing)
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If
        ' The rounding adjustment is the rounded payable minus the total, both to 2 places: a
        ' total of 10.32 with a round amount of 10.30 gives -0.02, which CheckRoundingDiff must
        ' accept. The same difference is stored later as trnhdrRounding.
        lnRounding = clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2) - clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrTotalAmt"), 2)

        If Not clsCommon.CheckRoundingDiff(lnRounding) Then
            szErr = mdTools.mdGetLangString("Global", "RoundAmtIncorrect", "")
            Return False
        End If

        ' ChkIsError can veto the whole payment, and its message comes back through szErr.
        If Not ChkIsError(dtOdrDtl, szErr, True) Then Return False

        ' Holds positions in dtOdrDtl of the rows to bill. Because these are positions rather than
        ' ids, the list is filled only after any sorting.
        Dim lstRow As New List(Of Integer)
        ' Sorting reorders dtOdrDtl, which also fixes the trndtlIndex numbering and therefore the
        ' order in which rows enter TTrnDtl; it must run before lstRow records positions.
        If dtOdrDtl.Columns.Contains("mnitmSortRcp") OrElse (mdConst.gModuleType And mdConst.enumModuleType.AdvancePromotion) <> 0 Then
            SortingItem(dtOdrDtl)
        End If

        ' With a selection list, a row is billed when its odrdtlid matches an entry with a
        ' non-zero split quantity. A zero entry only moves the scan to the next entry, and Exit
        ' For stops at the first non-zero match, so a row is added once. Without a list, every row
        ' is billed.
        For llRow As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim r As DataRow = dtOdrDtl.Rows(llRow)
            If lstDtlid IsNot Nothing Then
                For j As Integer = 0 To lstDtlid.Count - 1
                    If r("odrdtlid") = lstDtlid(j) Then
                        If dtDtlSplitQty(j) = 0 Then
                            Continue For
                        Else
                            ' Lines at or below -1000 are refused with the NoWeight message,
                            ' whatever the other settings are.
                            If r("odrdtlLineAmt") <= -1000 Then
                                szErr = mdTools.mdGetLangString("Global", "NoWeight", "")
                                Return False
                            End If
                            ' The negative-amount rule applies only when gnNegativeItemAmount is
                            ' 0, blnBoh is none of 5, 7, 8 or 9, the startup type is not the
                            ' no-inventory retail one, and the line is neither a line discount nor
                            ' an IB-pay discount. In that case an amount below -1 is refused, so
                            ' -0.50 passes and -2 fails.
                            If gnNegativeItemAmount = 0 AndAlso blnBoh <> 5 AndAlso blnBoh <> 7 AndAlso blnBoh <> 8 AndAlso blnBoh <> 9 AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory AndAlso r("odrdtlLineType") <> mdConst.enumTrnDtlLineType.LineDiscount AndAlso r("odrdtlLineType") <> mdConst.enumTrnDtlLineType.LineIBPayDiscount Then
                                If r("odrdtlLineAmt") < -1 Then
                                    szErr = mdTools.mdGetLangString("Global", "AmountError", "")
                                    Return False
                                End If
                            End If

                            lstRow.Add(llRow)
                            Exit For
                        End If
                    End If
                Next

            Else
                lstRow.Add(llRow)
            End If
        Next

        ' A NULL type defaults to sales before anything reads it, because both the prefix choice
        ' and the receipt number query depend on it.
        If dtTrnHdr.Rows(0)("trnhdrType") Is DBNull.Value Then
            dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales
        End If

        Try
            ' Only row 0 of the order header is used throughout.
            llHdrId = dtOdrHdr.Rows(0)("odrhdrid")
            ' Column list of TTrnDtl, used at the end to copy the staged rows from @tblDtl into
            ' TTrnDtl, so @tblDtl must carry every column this list names.
            Dim szColumn As String = GetTableColumn("TTrnDtl", New List(Of String))

            ' mdDBInstString appends each column to all three builders. The first two feed
            ' mdSQLTransInsert and the third feeds mdSQLTransSet, so they are recreated before
            ' each statement to keep columns from carrying over.
            Dim sqlInsertHdr, sqlInsertHdr1, sqlSetHdr, sbSQL As StringBuilder
            sqlInsertHdr = New StringBuilder
            sqlInsertHdr1 = New StringBuilder
            sqlSetHdr = New StringBuilder
            sbSQL = New StringBuilder

            ' Emitted first so that @tblDtl, @NumberRecords and @RowCount, which later statements
            ' in the batch use, are declared before use.
            sbSQL.AppendLine(VarTableSplitCash())
            ' These variables live for the whole batch. T-SQL does not re-run these declarations
            ' on each pass of the WHILE loop, so per-line variables keep the previous line's
            ' values unless each pass assigns them again.
            sbSQL.AppendLine(" declare @Count int ")
            sbSQL.AppendLine(" declare @docid1 int ")
            sbSQL.AppendLine(" declare @docid2 int ")
            sbSQL.AppendLine(" declare @docid3 int ")
            sbSQL.AppendLine(" declare @docUserNameid int ")
            sbSQL.AppendLine(" declare @docidRdmPhoneNumber int ")
            sbSQL.AppendLine(" declare @docidCreateUser int ")
            sbSQL.AppendLine(" declare @docidUnit int ")
            sbSQL.AppendLine(" declare @docKtnNameid int ")
            sbSQL.AppendLine(" declare @docDevNameid int ")
            sbSQL.AppendLine(" declare @mnitmid int ")
            sbSQL.AppendLine(" declare @stoitmid int ")
            sbSQL.AppendLine(" declare @catitmid int ")
            sbSQL.AppendLine(" declare @ktnid int ")
            sbSQL.AppendLine(" declare @stoitmType int ")
            sbSQL.AppendLine(" declare @trndtlLineType int ")
            sbSQL.AppendLine(" declare @mnTranType int ")
            sbSQL.AppendLine(" declare @stoTranType int ")
            sbSQL.AppendLine(" declare @stoQty float ")
            sbSQL.AppendLine(" declare @trndtlQty float ")
            sbSQL.AppendLine(" declare @trndtlPaidQty float ")
            sbSQL.AppendLine(" declare @trndtlDesp1 nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @trndtlDesp2 nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @trndtlDesp3 nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @trndtlRdmPhoneNumber nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @trndtlCreateUser nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @trndtlUOM nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @KtnName nvarchar(4000) ")
            sbSQL.AppendLine(" declare @dtlid int ")
            sbSQL.AppendLine(" declare @hdrid int ")
            sbSQL.AppendLine(" declare @trndtlRcpNameid int ")
            sbSQL.AppendLine(" declare @docCardNumid int ")
            sbSQL.AppendLine(" declare @trnhdrid int ")
            sbSQL.AppendLine(" declare @trnhdrRcpid int ")
            sbSQL.AppendLine(" declare @trndtlid int ")
            sbSQL.AppendLine(" declare @trndtlIndex int ")
            sbSQL.AppendLine(" declare @TrnInvid int ")
            sbSQL.AppendLine(" declare @StoTransid int ")
            sbSQL.AppendLine(" DECLARE @tmpBit bit ")
            sbSQL.AppendLine(" declare @docOrderNoid int ")
            sbSQL.AppendLine(" declare @stoitmMvAvg money ")
            sbSQL.AppendLine(" declare @Cost money ")
            sbSQL.AppendLine(" declare @TotalCost money ")
            sbSQL.AppendLine(" declare @trndtlRcpName nvarchar(100) ")
            sbSQL.AppendLine(" declare @catNameid int ")
            sbSQL.AppendLine(" declare @catName nvarchar(250) ")
            sbSQL.AppendLine(" declare @TimeShiftHour int ")
            sbSQL.AppendLine(" declare @docBillUserid int ")
            sbSQL.AppendLine(" declare @trndtlCommission money ")
            sbSQL.AppendLine(" declare @trndtlTypeCommissionPercent bit ")
            sbSQL.AppendLine(" declare @docMachineNameid int ")
            sbSQL.AppendLine(" declare @docTrnHdrStr1id int ")
            sbSQL.AppendLine(" declare @trndtlPointPrice money ")
            sbSQL.AppendLine(" declare @trndtlTypePointPricePercent bit ")
            sbSQL.AppendLine(" declare @trnhdrPointPrice money ")
            sbSQL.AppendLine(" declare @gstaccid int ")
            sbSQL.AppendLine(" declare @bchid int ")
            sbSQL.AppendLine(" declare @docPrefix nvarchar(10) ")
            sbSQL.AppendLine(" declare @trndtlLineAmt money ")
            sbSQL.AppendLine(" declare @trndtlRcpLineAmt money ")
            sbSQL.AppendLine(" declare @trndtlGSTLineAmt money ")
            sbSQL.AppendLine(" declare @trndtlGSTAmt money ")
            sbSQL.AppendLine(" declare @trndtlGSTCode nvarchar(12) ")
            sbSQL.AppendLine(" declare @trndtlGSTPercent money ")
            sbSQL.AppendLine(" declare @trndtlSvcAmt money ")
            sbSQL.AppendLine(" declare @trndtlSvcPercent money ")
            sbSQL.AppendLine(" declare @bUseGST int ")
            sbSQL.AppendLine(" declare @TotalGSTAmt money ")
            sbSQL.AppendLine(" declare @TotalSvcAmt money ")
            sbSQL.AppendLine(" declare @SvcPercent money ")
            sbSQL.AppendLine(" declare @bGSTInclusive int ")
            sbSQL.AppendLine(" declare @TmpSvcChg money ")
            sbSQL.AppendLine(" declare @TmpGSTAmt float ")
            sbSQL.AppendLine(" declare @uomQty float ")
            sbSQL.AppendLine(" declare @uomRate float ")
            sbSQL.AppendLine(" declare @uomName nvarchar(20) ")
            sbSQL.AppendLine(" declare @mapitmid int ")
            sbSQL.AppendLine(" declare @cstpointid int ")
            sbSQL.AppendLine(" declare @chkMsg nvarchar(MAX) ")
            sbSQL.AppendLine(" declare @sstaccid int ")
            sbSQL.AppendLine(" declare @IsNegaBal bit ")
            sbSQL.AppendLine(" declare @AutoDiscRate money ")
            sbSQL.AppendLine(" declare @PointRate money ")
            sbSQL.AppendLine(" declare @SSTPercent money ")
            sbSQL.AppendLine(" declare @LastTransaction datetime ")

            ' Running totals summed across the lines in the loop and written to the header
            ' afterwards.
            sbSQL.AppendLine(" Set @chkMsg='' ")
            sbSQL.AppendLine(" Set @TotalCost=0 ")
            sbSQL.AppendLine(" Set @TotalGSTAmt=0 ")
            sbSQL.AppendLine(" Set @TotalSvcAmt=0 ")
            sbSQL.AppendLine(" Set @trnhdrPointPrice=0 ")
            ' Branch id used to filter stock balances and stamped on the detail, stock, header and
            ' payment rows; the subquery expects TCompany to return a single row.
            sbSQL.AppendLine(" SET @bchid=(Select bchid  from TCompany); ")
            sbSQL.AppendLine(" SET @bUseGST=(Select comInt32 from TCommon where comid=" & mdConst.enumCommon.GST & "); ")
            sbSQL.AppendLine(" SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & mdConst.enumCommon.GSTInclusive & "); ")
            sbSQL.AppendLine(" SET @SvcPercent=(" & dtTrnHdr.Rows(0)("trnhdrServicePercent") & "); ")
            sbSQL.AppendLine(" SET @PointRate=(Select comMoney from TSyncCommon where comid=" & mdConst.enumSyncCommon.PointRate & "); ")
            sbSQL.AppendLine(" SET @SSTPercent=(Select comFloat from TCommon where  comid=" & mdConst.enumCommon.DfltTax & "); ")
            ' Version gate evaluated before the transaction starts. When the shop-code setting
            ' does not hold the value expected for gnBchid, the batch returns the message and
            ' stops without writing anything.
            sbSQL.AppendLine(" IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & mdConst.enumCommon.Shop_Code & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN ")
            sbSQL.AppendLine(" SELECT N'Program Version Not Match. Please use latest version.' RETURN END ")
            ' Refuses to post when the newest transaction is dated after the server's current
            ' time, and reports both times. An empty TTrnHdr falls back to the current time and
            ' passes.
            sbSQL.AppendLine(" SET @LastTransaction=ISNULL((SELECT TOP 1 trnhdrCreateDate FROM TTrnHdr ORDER BY trnhdrCreateDate desc), GETDATE()) ")
            sbSQL.AppendLine(" IF (@LastTransaction>GETDATE()) BEGIN SELECT N'Server Time Error.' + CHAR(13)+CHAR(10) + 'Server Time : ' + CONVERT(VARCHAR, GETDATE() ,113) + CHAR(13)+CHAR(10) + 'Last Transaction : ' + CONVERT(VARCHAR, @LastTransaction ,113) RETURN END ")
            ' The receipt prefix depends on the transaction type; a type not listed here leaves
            ' @docPrefix NULL.
            Select Case dtTrnHdr.Rows(0)("trnhdrType")
                Case enumTrnHdrLineType.HdrLineDpstRecv
                    sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommon.Prefix_Deposit & ")")
                Case enumTrnHdrLineType.HdrLineDpstRefund
                    sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommon.Refund_deposit_Prefix & ")")
                Case enumTrnHdrLineType.HdrLineSales
                    ' blnShowAlternateRcp comes from the history walk above; when it is not set,
                    ' sales take the prefix stored under comid 80.
                    If mdConst.gbAlternateRcp AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = mdConst.enumPymType.Cash AndAlso blnShowAlternateRcp <> False Then
                        sbSQL.AppendLine("SET @docPrefix='" & mdDBUtil.mdSQLMkStr(mdConst.gszRcpPrefix) & "'")
                    Else
                        sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=80)")
                    End If
                Case enumTrnHdrLineType.HdrLineRefund
                    sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommon.Prefix_Refund & ")")
                Case enumTrnHdrLineType.HdrLineInvoice
                    sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommon.Prefix_Invoice & ")")
                Case enumTrnHdrLineType.HdrLineCreditNote
                    sbSQL.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & mdConst.enumCommon.Prefix_Credit_Note & ")")
            End Select
            ' Everything from here to COMMIT is one transaction. The exclusive application lock is
            ' owned by the transaction, so commit or rollback releases it. Another batch asking
            ' for 'mutexSQL' waits up to 10 seconds, which keeps two such batches from computing
            ' the MAX+1 numbers below at the same time. A negative result means the lock was not
            ' granted, and the batch rolls back with FailNeedRefresh.
            sbSQL.AppendLine(" begin transaction ")
            sbSQL.AppendLine(" DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
            sbSQL.AppendLine(" IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            ' With QR or bank display enabled, a deposit referenced by this header must not yet be
            ' linked. The UPDATE near the end sets its trnhdrDpstRefid to the new transaction, so
            ' a second use of the same deposit is refused here.
            If (llCC_Type And enumCC_Type.ShowQr) <> 0 OrElse (llCC_Type And enumCC_Type.ShowBank) <> 0 Then
                If dtTrnHdr.Columns.Contains("trnhdrDpstRefid") AndAlso dtTrnHdr.Rows(0)("trnhdrDpstRefid") IsNot DBNull.Value AndAlso dtTrnHdr.Rows(0)("trnhdrDpstRefid") > 0 Then
                    sbSQL.AppendLine(" IF (SELECT COUNT(*) FROM TTrnHdr WHERE trnhdrid=" & dtTrnHdr.Rows(0)("trnhdrDpstRefid") & " AND trnhdrDpstRefid is null)=0 BEGIN ROLLBACK TRANSACTION")
                    sbSQL.AppendLine(" SELECT '" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "DepositAlreadyMakePayment", "")) & "' ")
                    sbSQL.AppendLine(" RETURN END ")
                End If
            End If
            ' The stock checks inside this IF run only when the user's usrLevel lacks this bit;
            ' users whose level has it skip them.
            sbSQL.AppendLine(" IF (select usrLevel & 0x2000000000000 from TUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUserName) & "')=0 BEGIN ")
            ' For each billed stock item, the billed quantity is converted with odrdtlUomRate, so
            ' paying 2 of a line with rate 12 checks 24 units. Type 0 items compare against the
            ' branch's summed TStoTrans quantity. Type 3 items check each BOM component against
            ' stoitmbomQty times that quantity. Short items are collected into @chkMsg.
            For x As Integer = 0 To lstRow.Count - 1
                Dim rw As DataRow = dtOdrDtl.Rows(lstRow(x))
                ' Lines without a stock item are not checked here; menu items are checked in the
                ' next block when bChkMnItmStock is set.
                If rw("stoitmid") = 0 Then Continue For
                Dim lnOdrdtlQty As Decimal = 0
                If lstDtlid IsNot Nothing Then
                    For j As Integer = 0 To lstDtlid.Count - 1
                        If rw("odrdtlid") = lstDtlid(j) Then
                            lnOdrdtlQty = dtDtlSplitQty(j)
                            Exit For
                        End If
                    Next
                Else
                    lnOdrdtlQty = rw("odrdtlQty")
                End If
                If lnOdrdtlQty = 0 Then Continue For
                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso rw("odrdtlUomRate") IsNot DBNull.Value Then lnOdrdtlQty *= CDec(rw("odrdtlUomRate"))
                sbSQL.AppendLine(" SET @stoitmType=(SELECT stoitmType FROM TStoItmAcc WHERE stoitmid=" & rw("stoitmid") & ")")
                sbSQL.AppendLine(" IF @stoitmType=0 BEGIN ")
                sbSQL.AppendLine(" SET @Count=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans WHERE bchid=@bchid AND stoitmid=" & rw("stoitmid") & "),0) ")
                sbSQL.AppendLine(" IF @Count<" & lnOdrdtlQty & " BEGIN SET @chkMsg=@chkMsg + 'Item : ' + N'" & mdDBUtil.mdSQLMkStr(rw("odrdtlDesp1")) & "' + CHAR(13) + CHAR(10) END ")
                sbSQL.AppendLine(" END ELSE IF @stoitmType=3 BEGIN ")
                sbSQL.AppendLine(" SELECT @chkMsg=@chkMsg + 'Item : ' + stoitmName + CHAR(13) + CHAR(10) FROM VStoItmBom WHERE stoitmid=" & rw("stoitmid") & " AND (SELECT ISNULL(SUM(StoTransQty),0) FROM TStoTrans WHERE TStoTrans.bchid=@bchid AND TStoTrans.stoitmid=VStoItmBom.stoitmbomMapItmid)<(stoitmbomQty*" & lnOdrdtlQty & ")")
                sbSQL.AppendLine(" END ")
            Next
            ' Any shortfall rolls back and returns the list of items followed by the permission
            ' message.
            sbSQL.AppendLine(" IF @chkMsg<>'' BEGIN ROLLBACK TRANSACTION SELECT @chkMsg + N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "NoPermissionToIssueItemZeroQuantity", "")) & "' RETURN END ")
            sbSQL.AppendLine(" END ")
            ' Menu-item stock check. Quantities are summed per mnitmid first, so two lines of the
            ' same item for 2 and 3 are checked as 5 against each mapped stock item. Lines with a
            ' zero or negative quantity are left out, and the name shown is the first line's
            ' description.
            If bChkMnItmStock Then
                Dim dicMinuAmount As New Dictionary(Of Integer, Decimal)
                Dim dicItmName As New Dictionary(Of Integer, String)

                For x As Integer = 0 To lstRow.Count - 1
                    Dim rw As DataRow = dtOdrDtl.Rows(lstRow(x))
                    If rw("mnitmid") = 0 Then Continue For
                    Dim lnOdrdtlQty As Decimal = 0
                    If lstDtlid IsNot Nothing Then
                        For j As Integer = 0 To lstDtlid.Count - 1
                            If rw("odrdtlid") = lstDtlid(j) Then
                                lnOdrdtlQty = dtDtlSplitQty(j)
                                Exit For
                            End If
                        Next
                    Else
                        lnOdrdtlQty = rw("odrdtlQty")
                    End If
                    If lnOdrdtlQty <= 0 Then Continue For
                    If dicMinuAmount.ContainsKey(rw("mnitmid")) Then
                        dicMinuAmount(rw("mnitmid")) += lnOdrdtlQty
                    Else
                        dicMinuAmount.Add(rw("mnitmid"), lnOdrdtlQty)
                        dicItmName.Add(rw("mnitmid"), rw("odrdtlDesp1"))
                    End If
                Next
                sbSQL.AppendLine(" SET @chkMsg=''")
                For llRow As Integer = 0 To dicMinuAmount.Count - 1
                    ' Counts mapped stock items whose need, the summed quantity times
                    ' mapMnItmStoItmQty, exceeds the branch balance. For example, 5 portions at
                    ' 0.2 each need 1 unit, so a balance of 0.8 fails.
                    sbSQL.AppendLine(" SET @Count=(SELECT COUNT(*) FROM VMapMnItmStoItm WHERE mnitmid=" & dicMinuAmount.Keys(llRow) & " AND (" & dicMinuAmount.Values(llRow) & "*mapMnItmStoItmQty)>ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans WHERE TStoTrans.bchid=@bchid AND TStoTrans.stoitmid=VMapMnItmStoItm.stoitmid),0)) ")
                    sbSQL.AppendLine(" IF @Count>0 BEGIN SET @chkMsg=@chkMsg + N'" & mdDBUtil.mdSQLMkStr(dicItmName.Values(llRow)) & "' + CHAR(13) + CHAR(10) END ")
                Next
                ' Rolls back with the not-enough-quantity message followed by the names of the
                ' short items.
                sbSQL.AppendLine(" IF @chkMsg<>'' BEGIN ROLLBACK TRANSACTION SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(13) + CHAR(10) + @chkMsg RETURN END ")
            End If

            ' Concurrency checks, skipped for blnBoh 3, 5, 7, 8 and 9 and for the no-inventory
            ' startup; the same condition later gates the refresh of the caller's tables. A failed
            ' check rolls back with FailNeedRefresh so the caller reloads.
            If blnBoh <> 5 AndAlso blnBoh <> 3 AndAlso blnBoh <> 7 AndAlso blnBoh <> 8 AndAlso blnBoh <> 9 AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                If bVerity Then
                    ' With bVerity, the order header's rowversion must still equal the one the
                    ' caller read, and each rowversion in dtOdrDtlRowVersion must still be present
                    ' in TOdrDtl. Any change to those rows since they were read fails the payment.
                    sbSQL.AppendLine(" Set @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") ")
                    sbSQL.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    For llRow As Integer = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                        sbSQL.AppendLine(" Set @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(llRow)("odrdtlRowVer64") & ") ")
                        sbSQL.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    Next
                Else
                    ' Without row versions, the header must still match by order number, pax and
                    ' id and must be unfinished. Each billed line must also keep the quantity,
                    ' price, paid quantity and amount the caller holds.
                    sbSQL.AppendLine(" Set @Count=(Select count(*) From TOdrHdr Where odrhdrOrderNo=N'" & mdDBUtil.mdSQLMkStr(CStr(dtOdrHdr.Rows(0)("odrhdrOrderNo"))) & "' AND odrhdrFinish=0 AND odrhdrPax=" & dtOdrHdr.Rows(0)("odrhdrPax") & " AND odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & ") ")
                    sbSQL.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    For llRow As Integer = 0 To lstRow.Count - 1
                        Dim r As DataRow = dtOdrDtl.Rows(lstRow(llRow))
                        Dim lnOdrdtlQty As Decimal = 0
                        If lstDtlid IsNot Nothing Then
                            For j As Integer = 0 To lstDtlid.Count - 1
                                If r("odrdtlid") = lstDtlid(j) Then
                                    lnOdrdtlQty = dtDtlSplitQty(j)
                                    Exit For
                                End If
                            Next
                        Else
                            lnOdrdtlQty = r("odrdtlQty")
                        End If
                        If lnOdrdtlQty = 0 Then Continue For
                        sbSQL.AppendLine(" SET @Count=(SELECT COUNT(*) FROM TOdrDtl WHERE odrdtlQty=" & mdUtil.mdVal(r("odrdtlQty")) & " AND odrdtlPrice=" & mdUtil.mdVal(r("odrdtlPrice")) & " AND odrdtlQtyPaid=" & mdUtil.mdVal(r("odrdtlQtyPaid")) & " AND odrdtlLineAmt=" & mdUtil.mdVal(r("odrdtlLineAmt")) & " AND odrdtlid=" & r("odrdtlid") & ") ")
                        sbSQL.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    Next
                End If
            End If
            ' Hour of the shift setting, used for trnhdrDateTrans: with hour 6, a sale at 02:30 is
            ' booked to the previous day and one at 07:00 to the same day.
            sbSQL.AppendLine(" Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4) ")
            sbSQL.AppendLine(" Set @hdrid=(" & llHdrId & ") ")
            ' Next receipt number within this type and prefix, starting at 1. If the highest
            ' existing number is 41, the new receipt gets 42, shown as the prefix followed by
            ' 00000042.
            sbSQL.AppendLine(" Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & dtTrnHdr.Rows(0)("trnhdrType") & " AND trnhdrRcpPrfx=@docPrefix),0)+1) ")
            sbSQL.AppendLine(" Set @trndtlIndex=(0) ")
            ' All movement rows from one detail line share one StoTransid, and the loop adds 1 per
            ' line.
            sbSQL.AppendLine(" SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans),0)+1) ")

            ' Header and detail ids continue from counters in TCommon, falling back to MAX+1 when
            ' a counter is NULL. After the loop, the header counter is set to @trnhdrid and the
            ' detail counter to @trndtlid - 1, because the loop leaves @trndtlid one past the last
            ' id used: counter 100 with three lines gives ids 101 to 103 and stores 103.
            sbSQL.AppendLine(" SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommon.LastTrnHdrId & ")+1) ")
            sbSQL.AppendLine(" if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END ")
            sbSQL.AppendLine(" Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommon.LastTrnDtlId & ")+1) ")
            sbSQL.AppendLine(" if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END ")

            ' For this key code, a point-price multiplier is set from the customer's scheme type.
            ' Type 2 gives 0.1, and type 1 gives the customer's TBInvest percent (0.2 when none),
            ' each divided by @PointRate. cstid 1 or below, or any other scheme type, gives 0.
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                If dtOdrHdr.Rows(0)("cstid") > 1 Then
                    If mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 2 Then
                        sbSQL.AppendLine(" SET @AutoDiscRate=(" & 0.1D & "/@PointRate); ")
                    ElseIf mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 1 Then
                        sbSQL.AppendLine(" SET @AutoDiscRate=(ISNULL((SELECT binvestPercent FROM TBInvest WHERE cstid=" & dtOdrHdr.Rows(0)("cstid") & ")," & 0.2D & ")/@PointRate); ")
                    Else
                        sbSQL.AppendLine(" SET @AutoDiscRate=(0); ")
                    End If
                Else
                    sbSQL.AppendLine(" SET @AutoDiscRate=(0); ")
                End If
            End If
            ' Fills @docUserNameid from the user name. The final False passes the value as a
            ' literal, while True, as used in the loop, passes the name of a SQL variable.
            SQLGetDocName(sbSQL, "@docUserNameid", szUserName, False)
            lnUOMRate = 0
            Dim lstTaxidx As New List(Of Integer)
            ' lnCountIndex numbers staged rows 1, 2, 3 and so on without gaps, skipping
            ' zero-quantity lines, because the WHILE loop fetches each row by
            ' trndtlIndex=@RowCount from 1 up to the row count.
            lnCountIndex = 0

            For llRow As Integer = 0 To lstRow.Count - 1
                Dim r As DataRow = dtOdrDtl.Rows(lstRow(llRow))
                Dim dblOdrdtlQty As Decimal = 0
                If lstDtlid IsNot Nothing Then
                    For j As Integer = 0 To lstDtlid.Count - 1
                        If r("odrdtlid") = lstDtlid(j) Then
                            dblOdrdtlQty = dtDtlSplitQty(j)
                            Exit For
                        End If
                    Next
                Else
                    dblOdrdtlQty = r("odrdtlQty")
                End If
                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso r("odrdtlUomRate") IsNot DBNull.Value Then
                    lnUOMRate = r("odrdtlUomRate")
                Else
                    lnUOMRate = 1
                End If

                If dblOdrdtlQty = 0 Then Continue For

                ' Fresh builders for each line, so each INSERT into @tblDtl carries only this
                ' row's columns.
                sqlInsertHdr = New StringBuilder
                sqlInsertHdr1 = New StringBuilder
                sqlSetHdr = New StringBuilder

                lnCountIndex += 1
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlIndex", lnCountIndex, sqlSetHdr, False)
                ' trndtlQty is staged as the whole order line quantity and trndtlPaidQty as the
                ' quantity being paid now. The loop uses the pair to prorate the line amount and
                ' then overwrites trndtlQty with the paid quantity.
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlQty", r("odrdtlQty"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPaidQty", dblOdrdtlQty, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPrice", r("odrdtlPrice"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "odrdtlid", r("odrdtlid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "odrhdrid", llHdrId, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "ktnid", r("ktnid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlTakeAway", r("odrdtlTakeAway"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSpCat", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPropAddAmt", r("odrdtlPropAddAmt"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPropMinusAmt", r("odrdtlPropMinusAmt"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPropMinusPercent", r("odrdtlPropMinusPercent"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlLineAmt", r("odrdtlLineAmt"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "stoitmid", r("stoitmid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "mnitmid", r("mnitmid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "catitmid", r("catitmid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlCatNameid", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlLineType", r("odrdtlLineType"), sqlSetHdr, False)
                ' GetDate() is passed with True so it is emitted as a SQL expression rather than
                ' as text.
                If IsDBNull(r("odrdtlCreateTime")) Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlOrderTime", "GetDate()", sqlSetHdr, True)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlOrderTime", CDate(r("odrdtlCreateTime")), sqlSetHdr, False)
                End If
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSyncFlag", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmPoint", r("odrdtlRdmPoint"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmMbinfid", r("odrdtlRdmMbinfid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmPhoneNumberDocid", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmPsvid", r("odrdtlRdmPsvid"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPointPrice", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlIsSvcChg", r("odrdtlIsSvcChg"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlIsGovTax", r("odrdtlIsGovTax"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlGSTCode", r("odrdtlSSTCode"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlVerifyUserDocid", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlVerifyMethod", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlGSTPercent", r("odrdtlSSTPercent"), sqlSetHdr, False)
                ' Passed as an expression so the staged row takes the batch's GST-inclusive
                ' setting.
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlGSTInclusive", "@bGSTInclusive", sqlSetHdr, True)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSvcPercent", r("odrdtlSvcChgPercent"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSvcTaxPercent", 0, sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSvcTaxAmt", 0, sqlSetHdr, False)
                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso r("odrdtlUomRate") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlUOMRate", r("odrdtlUomRate"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlUOMRate", 1, sqlSetHdr, False)
                End If
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "bchid", "@bchid", sqlSetHdr, True)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp1", r("odrdtlDesp1"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp2", r("odrdtlDesp2"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp3", r("odrdtlDesp3"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmPhoneNumber", r("odrdtlRdmPhoneNumber"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlCreateUser", r("odrdtlCreateUser"), sqlSetHdr, False)
                If dtOdrDtl.Columns.Contains("odrdtlUnitName") Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlUOM", r("odrdtlUnitName"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlUOM", "", sqlSetHdr, False)
                End If
                ' Staged into @tblDtl only; nothing reaches TTrnDtl until the loop has filled in
                ' the computed columns.
                mdSqlTSql.mdSQLTransInsert(sbSQL, "@tblDtl", sqlInsertHdr, sqlInsertHdr1)
            Next
            ' New builders for the single UPDATE of @tblDtl, which is written once here and runs
            ' on every pass of the loop.
            sqlInsertHdr = New StringBuilder
            sqlInsertHdr1 = New StringBuilder
            sqlSetHdr = New StringBuilder
            ' Server-side loop over the staged rows in trndtlIndex order. Each pass loads one row
            ' into variables and resets commission and point price to 0, so lookups that find no
            ' row leave those defaults.
            sbSQL.AppendLine(" SET @NumberRecords=(SELECT COUNT(*) FROM @tblDtl) ")
            sbSQL.AppendLine(" SET @RowCount=(1) ")
            sbSQL.AppendLine(" WHILE @RowCount <= @NumberRecords ")
            sbSQL.AppendLine(" BEGIN ")
            sbSQL.AppendLine("  SELECT @trndtlDesp1=trndtlDesp1, @trndtlDesp2=trndtlDesp2, @trndtlDesp3=trndtlDesp3, @trndtlRdmPhoneNumber=trndtlRdmPhoneNumber, @trndtlCreateUser=trndtlCreateUser, @trndtlUOM=trndtlUOM, ")
            sbSQL.AppendLine("         @mnitmid=mnitmid, @stoitmid=stoitmid, @catitmid=catitmid, @ktnid=ktnid, @trndtlPaidQty=trndtlPaidQty, @trndtlQty=trndtlQty, @uomRate=trndtlUOMRate, @trndtlLineType=trndtlLineType, ")
            sbSQL.AppendLine("         @trndtlGSTCode=trndtlGSTCode, @trndtlLineAmt=trndtlLineAmt, @trndtlGSTPercent=trndtlGSTPercent, @trndtlSvcPercent=trndtlSvcPercent, @dtlid=odrdtlid, @trndtlCommission=0, @trndtlTypeCommissionPercent=1, ")
            sbSQL.AppendLine("         @trndtlPointPrice=0, @trndtlTypePointPricePercent=1 ")
            sbSQL.AppendLine("  FROM @tblDtl WHERE trndtlIndex=@RowCount ")
            ' Menu item: cost is the sum over mapped stock items of mapping quantity × paid
            ' quantity × UOM rate × moving average. For example, paying 2 of an item mapped to 0.5
            ' kg at 10 per kg costs 10. A NULL receipt name means the menu item no longer exists,
            ' and the batch rolls back naming it.
            sbSQL.AppendLine(" if (@mnitmid >0) BEGIN ")
            sbSQL.AppendLine(" SET @stoitmType=0 ")
            sbSQL.AppendLine(" SET @Cost=ISNULL((SELECT SUM(mapMnItmStoItmQty * @trndtlPaidQty * @uomRate * stoitmMvAvg) FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid),0) ")
            sbSQL.AppendLine(" SET @trndtlRcpName=(select mnitmRcpName from TMnItem where mnitmid=@mnitmid) ")
            sbSQL.AppendLine(" if @trndtlRcpName is null begin Rollback transaction select N'Error : Item in menu deleted: ' + @trndtlDesp1 RETURN END ")
            If GenerateInvoice Then


            Else
                ' The GST account comes from the menu item when GST is on, and otherwise from the
                ' account coded 'SR'.
                sbSQL.AppendLine(" IF @bUseGST=1 BEGIN ")
                sbSQL.AppendLine(" SET @gstaccid=(select gstaccid from TMnItem where mnitmid=@mnitmid) ")
                sbSQL.AppendLine(" END ELSE BEGIN ")
                sbSQL.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR') ")
                sbSQL.AppendLine(" END  ")
            End If
            ' Commission is looked up first for this item's price category, matched on
            ' @trndtlDesp3. A SELECT that finds no row leaves the 0 loaded above, so the fallback
            ' to the menu item's own commission then applies.
            sbSQL.AppendLine(" SELECT @trndtlCommission=ISNULL(mapItmPriceCommission,0), @trndtlTypeCommissionPercent=mapItmPriceTypeCommissionPercent FROM TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@trndtlDesp3 ")
            sbSQL.AppendLine(" IF (@trndtlCommission=0) BEGIN SELECT @trndtlCommission=ISNULL(mnitmCommission,0), @trndtlTypeCommissionPercent=mnitmTypeCommissionPercent from TMnItem where mnitmid=@mnitmid END ")
            sbSQL.AppendLine(" SELECT @trndtlPointPrice=mnitmPointPrice, @trndtlTypePointPricePercent=mnitmTypePointPricePercent from TMnItem where mnitmid=@mnitmid ")
            ' With no category id, the category name is found through the item's name; otherwise
            ' it is found through the category id.
            sbSQL.AppendLine(" IF (@catitmid=0) BEGIN ")
            sbSQL.AppendLine(" SET @catName=(select top 1 mncatHierachyName from VMapItmCatHierachy where mnitmName=@trndtlDesp1) ")
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine(" SET @catName=(select top 1 mncatHierachyName from VMapItmCatHierachy where mncatid=@catitmid) ")
            sbSQL.AppendLine(" END ")
            ' Stock item: BOM items cost from stoitmTtlMvAvg in VStoItmBom and other items from
            ' the moving average, both times paid quantity and UOM rate. Discount lines use their
            ' own description as the receipt name.
            sbSQL.AppendLine(" END ELSE if (@stoitmid >0) BEGIN ")
            sbSQL.AppendLine(" SET @stoitmType=(select stoitmType from TStoItmAcc where stoitmid=@stoitmid) ")
            sbSQL.AppendLine(" IF (@stoitmType=" & enumStoItmType.bom & ") BEGIN ")
            sbSQL.AppendLine(" SET @Cost=ISNULL((SELECT SUM(@trndtlPaidQty * @uomRate * stoitmTtlMvAvg) FROM VStoItmBom WHERE stoitmid=@stoitmid),0) ")
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine(" SET @Cost=ISNULL((SELECT SUM(@trndtlPaidQty * @uomRate * stoitmMvAvg) FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) ")
            sbSQL.AppendLine(" END ")
            sbSQL.AppendLine(" IF (@trndtlLineType=" & mdConst.enumTrnDtlLineType.LineDiscount & ") BEGIN ")
            sbSQL.AppendLine(" SET @trndtlRcpName=@trndtlDesp1 ")
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine(" SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid) ")
            sbSQL.AppendLine(" END ")
            ' Commission and point price come from the stock item; when no row matches, the values
            ' loaded earlier stay.
            sbSQL.AppendLine(" SELECT @trndtlCommission=ISNULL(stoitmCommission,0), @trndtlTypeCommissionPercent=stoitmTypeCommissionPercent, @trndtlPointPrice=stoitmPointPrice, @trndtlTypePointPricePercent=stoitmTypePointPricePercent FROM TStoItmAcc WHERE stoitmid=@stoitmid ")
            sbSQL.AppendLine(" IF (@catitmid=0) BEGIN ")
            sbSQL.AppendLine(" SET @catName=(SELECT top 1 stoitmCatName FROM VStoItmAcc WHERE stoitmName=@trndtlDesp1) ")
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine(" SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid) ")
            sbSQL.AppendLine(" END ")
            If GenerateInvoice Then


            Else
                sbSQL.AppendLine(" IF @bUseGST=1 BEGIN ")
                ' A blank GST code on the line falls back to the item's default account; otherwise
                ' the code selects the account. Without GST, the 'SR' account is used.
                sbSQL.AppendLine(" SET @gstaccid=(CASE WHEN (@trndtlGSTCode IS NULL OR @trndtlGSTCode='') THEN (select stoitmGSTSpyid from TStoItmAcc where stoitmid=@stoitmid) ELSE (select gstaccid from TGSTAcc where gstaccCode=@trndtlGSTCode) END) ")
                sbSQL.AppendLine(" END ELSE BEGIN ")
                sbSQL.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); ")
                sbSQL.AppendLine(" END  ")
            End If

            ' Lines with neither a menu item nor a stock item carry no cost, commission, points or
            ' category. Discount lines get 'Discount' as their category and, when the description
            ' is blank, as their description.
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine(" SET @stoitmType=0 ")
            sbSQL.AppendLine(" SET @Cost=0 ")
            sbSQL.AppendLine(" SET @trndtlCommission=0 ")
            sbSQL.AppendLine(" SET @trndtlTypeCommissionPercent=0 ")
            sbSQL.AppendLine(" SET @trndtlPointPrice=0 ")
            sbSQL.AppendLine(" SET @trndtlTypePointPricePercent=0 ")
            sbSQL.AppendLine(" SET @catitmid=0 ")
            sbSQL.AppendLine(" SET @catName='' ")
            sbSQL.AppendLine(" IF (@trndtlLineType=" & mdConst.enumTrnDtlLineType.LineDiscount & ") BEGIN ")
            sbSQL.AppendLine(" IF (@trndtlDesp1 IS NULL) BEGIN SET @trndtlDesp1='Discount' END ")
            sbSQL.AppendLine(" SET @catName=N'Discount' ")
            sbSQL.AppendLine(" END ")
            sbSQL.AppendLine(" SET @trndtlRcpName=@trndtlDesp1")
            If GenerateInvoice Then
            Else
                sbSQL.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); ")
            End If

            sbSQL.AppendLine(" END  ")

            ' A missing category becomes '' and kitchen 0 becomes an empty name, so the doc-name
            ' lookups below receive text rather than NULL.
            sbSQL.AppendLine("  IF (@catName is null) BEGIN SET @catName='' END ")
            sbSQL.AppendLine("  SET @KtnName=(CASE WHEN @ktnid=0 THEN N'' ELSE (select ktnName from TKitchen where ktnid=@ktnid) END) ")
            ' Each text field is turned into its doc id, and these ids, not the texts, are written
            ' into the id columns of the staged row.
            SQLGetDocName(sbSQL, "@docid1", "@trndtlDesp1", True)
            SQLGetDocName(sbSQL, "@docid2", "@trndtlDesp2", True)
            SQLGetDocName(sbSQL, "@docid3", "@trndtlDesp3", True)
            SQLGetDocName(sbSQL, "@docidRdmPhoneNumber", "@trndtlRdmPhoneNumber", True)
            SQLGetDocName(sbSQL, "@docidCreateUser", "@trndtlCreateUser", True)
            SQLGetDocName(sbSQL, "@docidUnit", "@trndtlUOM", True)
            SQLGetDocName(sbSQL, "@docKtnNameid", "@KtnName", True)
            SQLGetDocName(sbSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)
            SQLGetDocName(sbSQL, "@catNameid", "@catName", True)

            ' Prorates the order line amount to the paid quantity: an amount of 30 for 3 units
            ' with 1 being paid gives 10. A staged quantity of 0 makes this division raise a SQL
            ' error.
            sbSQL.AppendLine(" SET @trndtlLineAmt=(@trndtlLineAmt / @trndtlQty * @trndtlPaidQty) ")
            ' Service charge on the prorated amount, to 4 places: 10 at 10% gives 1.
            sbSQL.AppendLine(" SET @trndtlSvcAmt=ROUND((@trndtlLineAmt * @trndtlSvcPercent / 100),4) ")
            ' Inclusive GST is extracted from the amount plus service: 10 and 1 at 6% give 11/106
            ' × 6 = 0.6226. The receipt and GST line amounts stay 10, and the net line amount
            ' becomes 9.3774.
            sbSQL.AppendLine(" IF (@bGSTInclusive=1) BEGIN ")
            sbSQL.AppendLine("   SET @trndtlGSTAmt=ROUND(((@trndtlLineAmt + @trndtlSvcAmt) / (@trndtlGSTPercent + 100) * @trndtlGSTPercent),4) ")
            sbSQL.AppendLine("   SET @trndtlGSTLineAmt=@trndtlLineAmt ")
            sbSQL.AppendLine("   SET @trndtlRcpLineAmt=@trndtlLineAmt ")
            sbSQL.AppendLine("   SET @trndtlLineAmt=@trndtlLineAmt-@trndtlGSTAmt ")
            ' Exclusive GST is added on top: 10 at 6% gives 0.6 and a GST line amount of 10.6,
            ' while the line amount stays 10.
            sbSQL.AppendLine(" END ELSE BEGIN ")
            sbSQL.AppendLine("   SET @trndtlGSTAmt=ROUND((@trndtlLineAmt * @trndtlGSTPercent / 100),4) ")
            sbSQL.AppendLine("   SET @trndtlGSTLineAmt=@trndtlLineAmt+@trndtlGSTAmt ")
            sbSQL.AppendLine("   SET @trndtlRcpLineAmt=@trndtlLineAmt ")
            sbSQL.AppendLine(" END ")
            ' Percentage commission applies to the net line amount, so 10 at 5% gives 0.5.
            ' Otherwise the commission is a fixed amount per paid unit, so 2 each for 3 units
            ' gives 6.
            sbSQL.AppendLine(" SET @trndtlCommission=(CASE WHEN (@trndtlTypeCommissionPercent=1) THEN ((@trndtlLineAmt/100)*@trndtlCommission) ELSE (@trndtlCommission*@trndtlPaidQty) END) ")

            ' For this key code, lines other than service charges get a point price. It is either
            ' a percentage of the line amount, grossed up by 100/90 for scheme type 2 (90 at 10%
            ' gives 10), or a fixed value per base unit, and is then scaled by @AutoDiscRate.
            ' Service-charge lines keep the value looked up earlier.
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                sbSQL.AppendLine(" IF (@trndtlLineType<>" & mdConst.enumTrnDtlLineType.ChargesServiceLine & ") BEGIN ")
                sbSQL.AppendLine(" if (@trndtlTypePointPricePercent=1) BEGIN ")
                If mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 2 Then
                    sbSQL.AppendLine(" SET @trndtlPointPrice=((@trndtlLineAmt*100/90)*(@trndtlPointPrice/100)) ")
                Else
                    sbSQL.AppendLine(" SET @trndtlPointPrice=(@trndtlLineAmt*(@trndtlPointPrice/100)) ")
                End If
                sbSQL.AppendLine(" END ELSE BEGIN ")
                sbSQL.AppendLine(" SET @trndtlPointPrice=(@trndtlPointPrice*@trndtlPaidQty*@uomRate) ")
                sbSQL.AppendLine(" END  ")

                sbSQL.AppendLine(" SET @trndtlPointPrice=(@trndtlPointPrice*@AutoDiscRate) ")
                sbSQL.AppendLine(" END  ")
            Else
                ' Otherwise the point price is a percentage of the net line amount or a fixed
                ' value per paid base unit.
                sbSQL.AppendLine(" SET @trndtlPointPrice=(CASE WHEN (@trndtlTypePointPricePercent=1) THEN ((@trndtlLineAmt/100)*@trndtlPointPrice) ELSE (@trndtlPointPrice*@trndtlPaidQty*@uomRate) END) ")
            End If

            ' Writes ids, names, cost, points, commission and the computed amounts back into the
            ' staged row for @RowCount. trndtlQty is replaced with the paid quantity, so TTrnDtl
            ' records what this payment covers.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrid", "@trnhdrid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlid", "@trndtlid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp1id", "@docid1", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp2id", "@docid2", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlDesp3id", "@docid3", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "catitmid", "@catitmid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRcpNameid", "@trndtlRcpNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlKtnNameid", "@docKtnNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlCatNameid", "@catNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlCost", "@Cost", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlPointPrice", "@trndtlPointPrice", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlCommission", "@trndtlCommission", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlOrderByUserDocid", "@docidCreateUser", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlRcpLineAmt", "@trndtlRcpLineAmt", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlLineAmt", "@trndtlLineAmt", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlGSTAmt", "@trndtlGSTAmt", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlSvcAmt", "@trndtlSvcAmt", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlUOMDocid", "@docidUnit", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trndtlQty", "@trndtlPaidQty", sqlSetHdr, True)
            mdSqlTSql.mdSQLTransSet(sbSQL, "@tblDtl", sqlSetHdr, "trndtlIndex=@RowCount")
            ' With this key code, no stock movements are written. Otherwise refunds post a
            ' positive movement, because @stoQty is negated and then subtracted, and sales post a
            ' negative one: paying 2 of a menu item mapped to 0.5 at rate 1 posts -1.
            If clsKeyCode.GetKeyCode = "ChkE46" Then
            Else
                sbSQL.AppendLine(" IF (@trndtlLineType=" & enumTrnDtlLineType.LineRefund & ") BEGIN ")
                sbSQL.AppendLine(" SET @stoQty=(-1*@trndtlPaidQty*@uomRate) ")
                sbSQL.AppendLine(" SET @mnTranType=" & enumStoTransType.ReturnItemRefundMn & " ")
                sbSQL.AppendLine(" SET @stoTranType=" & enumStoTransType.ReturnItemRefundSto & " ")
                sbSQL.AppendLine(" END ELSE BEGIN ")
                sbSQL.AppendLine(" SET @stoQty=(@trndtlPaidQty*@uomRate) ")
                sbSQL.AppendLine(" SET @mnTranType=" & enumStoTransType.TransInvMn & " ")
                sbSQL.AppendLine(" SET @stoTranType=" & enumStoTransType.TransInvSto & " ")
                sbSQL.AppendLine(" END ")
                sbSQL.AppendLine(" if (@mnitmid >0) BEGIN ")
                sbSQL.AppendLine(" INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                sbSQL.AppendLine(" (SELECT @StoTransid, -(mapMnItmStoItmQty * @stoQty), stoitmMvAvg ,stoitmid,mnitmid,0, @trnhdrid, @trndtlid,@mnTranType,@docid2,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid) ")
                sbSQL.AppendLine(" END ELSE if (@stoitmid >0) BEGIN ")
                ' BOM items move each component by stoitmbomQty × stoitmuomRate × quantity, costed
                ' at stoitmTtlMvAvg.
                sbSQL.AppendLine("  if (@stoitmType=" & enumStoItmType.bom & ") BEGIN ")
                sbSQL.AppendLine("    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                sbSQL.AppendLine("    (SELECT @StoTransid, -(stoitmbomQty*stoitmuomRate*@stoQty), stoitmTtlMvAvg ,stoitmbomMapItmid,0,0, @trnhdrid, @trndtlid,@stoTranType,@docid2,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VStoItmBom WHERE stoitmid=@stoitmid) ")
                ' Purchase-type items move themselves and set StoTransIsNegBal when the movement
                ' takes the branch balance below zero, for example a balance of 1 with a quantity
                ' of 3. Stock items of other types post no movement.
                sbSQL.AppendLine("  END ELSE IF (@stoitmType=" & enumStoItmType.Purchase & ") BEGIN ")
                sbSQL.AppendLine("    IF (((SELECT ISNULL(SUM(StoTransQty),0) from TStoTrans where bchid=@bchid and stoitmid=@stoitmid)-(@stoQty))<0) BEGIN SET @IsNegaBal=1 END ELSE BEGIN SET @IsNegaBal=0 END ")
                sbSQL.AppendLine("    SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid),0) ")
                sbSQL.AppendLine("    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                sbSQL.AppendLine("    VALUES (@StoTransid, -(@stoQty), @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid,@stoTranType,@docid2,GetDate(),@ktnid,@docUserNameid,@bchid,@IsNegaBal) ")
                sbSQL.AppendLine("  END  ")
                sbSQL.AppendLine(" END  ")
                sbSQL.AppendLine(" SET @StoTransid=@StoTransid + 1 ")
            End If
            ' Refuses to pay more than was ordered, judged against the paid quantity stored in
            ' TOdrDtl at this point: a quantity of 3 with 2 already paid refuses a further 2. The
            ' paid quantity on the order line is then increased.
            sbSQL.AppendLine(" IF (select case when odrdtlQty<(odrdtlQtyPaid+@trndtlPaidQty) then 1 else 0 end from TOdrDtl WHERE odrdtlid=@dtlid)=1 ")
            sbSQL.AppendLine(" BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            sbSQL.AppendLine(" UPDATE TOdrDtl SET odrdtlQtyPaid=odrdtlQtyPaid+@trndtlPaidQty WHERE odrdtlid=@dtlid")
            ' Advances the detail id and adds this line's points, cost, GST and service to the
            ' header totals before moving to the next staged row.
            sbSQL.AppendLine("  SET @trndtlid=@trndtlid + 1 ")
            sbSQL.AppendLine("  SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice ")
            sbSQL.AppendLine("  SET @TotalCost=(@TotalCost+@Cost) ")
            sbSQL.AppendLine("  SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) ")
            sbSQL.AppendLine("  SET @TotalSvcAmt=(@TotalSvcAmt+@trndtlSvcAmt) ")
            sbSQL.AppendLine("  SET @RowCount = @RowCount + 1 ")
            sbSQL.AppendLine(" END ")
            ' Copies the finished staged rows into TTrnDtl in index order, once the loop has
            ' filled in their computed columns.
            sbSQL.AppendLine(" INSERT INTO TTrnDtl (" & szColumn & ") ")
            sbSQL.AppendLine(" SELECT " & szColumn & " FROM @tblDtl ORDER BY trndtlIndex ")
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                ' For this key code, a header point total of 100 or less is recorded as 0.
                sbSQL.AppendLine("IF @trnhdrPointPrice<=100 BEGIN SET @trnhdrPointPrice=0 END ; ")
            End If
            sqlInsertHdr = New StringBuilder
            sqlInsertHdr1 = New StringBuilder
            sqlSetHdr = New StringBuilder
            ' Doc ids for the header's text fields: order number, card number, bill user, and the
            ' cashier machine name for this user.
            szOdrOdrNo = dtOdrHdr.Rows(0)("odrhdrOrderNo")
            SQLGetDocName(sbSQL, "@docOrderNoid", szOdrOdrNo, False)
            SQLGetDocName(sbSQL, "@docCardNumid", dtTrnHdr.Rows(0)("CardNum"), False)
            SQLGetDocName(sbSQL, "@docBillUserid", dtOdrHdr.Rows(0)("BillUserName"), False)
            SQLGetDocName(sbSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)

            ' The device recorded is szDevName when given, and this computer's name otherwise.
            If szDevName = "" Then
                SQLGetDocName(sbSQL, "@docDevNameid", Environment.MachineName, False)
            Else
                SQLGetDocName(sbSQL, "@docDevNameid", szDevName, False)
            End If

            ' ROUND with a non-zero third argument truncates, so a point total of 12.8 is stored
            ' as 12.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPointPrice", "ROUND(@trnhdrPointPrice,0,1)", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrOrderNoDocid", "@docOrderNoid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCreateDate", "GetDate()", sqlSetHdr, True)
            ' Header totals come from the caller's header row rounded to 2 places, while tax and
            ' service are the per-line amounts summed in the loop.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrTotalAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrTotalAmt"), 2), sqlSetHdr, False)
            If dtTrnHdr.Columns.Contains("trnhdrRemarks") AndAlso dtTrnHdr.Rows(0)("trnhdrRemarks") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRemarks", dtTrnHdr.Rows(0)("trnhdrRemarks"), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRemarks", "", sqlSetHdr, False)
            End If
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrTaxFee", "ROUND(@TotalGSTAmt,2)", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrServiceFee", "ROUND(@TotalSvcAmt,2)", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPymRecvAmt", dtTrnHdr.Rows(0)("trnhdrPymRecvAmt"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPymChgAmt", dtTrnHdr.Rows(0)("trnhdrPymChgAmt"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPymNoDocid", "@docCardNumid", sqlSetHdr, True)
            ' Invoices are stored with payment type 0 and get no payment rows.
            If dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPymType", 0, sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPymType", dtTrnHdr.Rows(0)("trnhdrPymType"), sqlSetHdr, False)
            End If
            ' Header service and tax percentages are stored as 0; the per-line percentages hold
            ' the rates.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrServicePercent", 0, sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrTaxPercent", 0, sqlSetHdr, False)

            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrGrossAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrGrossAmt"), 2), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRoundAmt", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRounding", clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2) - clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrTotalAmt"), 2), sqlSetHdr, False)
            lnRoundingAmount = clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrRoundAmt"), 2)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrHide", dtTrnHdr.Rows(0)("trnhdrHide"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "cstid", dtOdrHdr.Rows(0)("cstid"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrPax", dtOdrHdr.Rows(0)("odrhdrPax"), sqlSetHdr, False)

            ' lnSSTPercent first holds the gross amount. A before-tax discount percentage is
            ' applied to it, so a gross of 200 at 10% gives 20; otherwise the order's fixed
            ' before-tax amount is used.
            lnSSTPercent = dtTrnHdr.Rows(0)("trnhdrGrossAmt")
            If dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") > 0 Then
                lnMinusAmt = clsCommon.Round(lnSSTPercent / 100 * dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax"), 2)
            Else
                lnMinusAmt = dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax")
            End If
            ' An after-tax percentage applies to gross minus that discount plus the header's tax
            ' and service fees: 200 - 20 + 10.80 + 18 = 208.80, and 5% of that is 10.44. Otherwise
            ' the fixed after-tax amount is used.
            If dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") > 0 Then
                lnSSTPercent = clsCommon.Round(dtTrnHdr.Rows(0)("trnhdrGrossAmt") - lnMinusAmt + dtTrnHdr.Rows(0)("trnhdrTaxFee") + dtTrnHdr.Rows(0)("trnhdrServiceFee"), 2)
                lnTrnAmt = clsCommon.Round((lnSSTPercent / 100 * dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax")), 2)
            Else
                lnTrnAmt = dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax")
            End If
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrMinusAmtBeforeTax", lnMinusAmt, sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrMinusAmtAfterTax", lnTrnAmt, sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax"), sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrVoidDate", "null", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCreateUserDocid", "@docUserNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrBillUserDocid", "@docBillUserid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrMachineNameid", "@docMachineNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrVoidUserDocid", 0, sqlSetHdr, False)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCost", "@TotalCost", sqlSetHdr, True)
            ' Business date: today's date part, moved back one day when the current hour is before
            ' @TimeShiftHour.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrType", dtTrnHdr.Rows(0)("trnhdrType"), sqlSetHdr, False)
            ' With manual or automatic queue numbers, the reference comes from the order's table
            ' reference; otherwise it comes from the header row, with '' when absent.
            If llQueueNoType = mdConst.enumQueueNoType.Manual OrElse llQueueNoType = mdConst.enumQueueNoType.Auto Then
                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0)("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRefNo", dtOdrHdr.Rows(0)("odrhdrTblRefNo"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRefNo", "", sqlSetHdr, False)
                End If
            Else
                If dtTrnHdr.Columns.Contains("trnhdrRefNo") AndAlso dtTrnHdr.Rows(0)("trnhdrRefNo") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRefNo", dtTrnHdr.Rows(0)("trnhdrRefNo"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRefNo", "", sqlSetHdr, False)
                End If
            End If
            If dtTrnHdr.Columns.Contains("trnhdrCollectDate") AndAlso dtTrnHdr.Rows(0)("trnhdrCollectDate") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCollectDate", dtTrnHdr.Rows(0)("trnhdrCollectDate"), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCollectDate", "null", sqlSetHdr, True)
            End If

            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCstSchType", mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrCstSchType", 0, sqlSetHdr, False)
            End If

            ' A unique code generated on the client for each receipt.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode, sqlSetHdr, False)

            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrid", "@trnhdrid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRcpid", "@trnhdrRcpid", sqlSetHdr, True)
            ' The receipt text is the prefix plus the number padded to 8 digits.
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrRcpPrfx", "@docPrefix", sqlSetHdr, True)

            If dtOdrHdr.Columns.Contains("odrhdrDvAddr") AndAlso dtOdrHdr.Rows(0)("odrhdrDvAddr") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDvAddr", dtOdrHdr.Rows(0)("odrhdrDvAddr"), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDvAddr", "", sqlSetHdr, False)
            End If

            If dtOdrHdr.Columns.Contains("odrhdrDvMemo") AndAlso dtOdrHdr.Rows(0)("odrhdrDvMemo") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDvMemo", dtOdrHdr.Rows(0)("odrhdrDvMemo"), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDvMemo", "", sqlSetHdr, False)
            End If

            If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefNo") IsNot DBNull.Value Then
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrEodrRefNo", dtOdrHdr.Rows(0)("odrhdrEodrRefNo"), sqlSetHdr, False)
            Else
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrEodrRefNo", "", sqlSetHdr, False)
            End If

            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "bchid", "@bchid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrDevNameDocid", "@docDevNameid", sqlSetHdr, True)
            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrTaxType", 0, sqlSetHdr, False)
            ' For this key code, the registry value Factory is stored through a doc id in
            ' trnhdrStrid1.
            If clsKeyCode.GetKeyCode = "K5YqH" Then
                SQLGetDocName(sbSQL, "@docTrnHdrStr1id", mdRegistry.mdRegGetLocalMachineString("Factory", ""), False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrStrid1", "@docTrnHdrStr1id", sqlSetHdr, True)
            End If
            ' The header is inserted after the detail loop so that @TotalCost, @TotalGSTAmt,
            ' @TotalSvcAmt and @trnhdrPointPrice hold their final sums.
            mdSqlTSql.mdSQLTransInsert(sbSQL, "TTrnHdr", sqlInsertHdr, sqlInsertHdr1)
            ' Invoices get no payment row. With a payment table, each of its rows becomes one
            ' TTrnPym row. Without one, a single row pays the rounded amount using the header's
            ' payment type and card number.
            If dtTrnHdr.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
            ElseIf dtPym IsNot Nothing AndAlso dtPym.Rows.Count > 0 Then
                For llRow As Integer = 0 To dtPym.Rows.Count - 1
                    sqlInsertHdr = New StringBuilder
                    sqlInsertHdr1 = New StringBuilder
                    sqlSetHdr = New StringBuilder

                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrid", "@trnhdrid", sqlSetHdr, True)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymType", dtPym.Rows(llRow)("trnpymType"), sqlSetHdr, False)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "pymtypeid", dtPym.Rows(llRow)("trnpymType"), sqlSetHdr, False)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymAmt", dtPym.Rows(llRow)("trnpymAmt"), sqlSetHdr, False)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymNo", dtPym.Rows(llRow)("trnpymNo"), sqlSetHdr, False)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "bchid", "@bchid", sqlSetHdr, True)
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymCreateDate", "GETDATE()", sqlSetHdr, True)
                    ' Card and QR payment rows take terminal details from header row 0, so several
                    ' such rows in one payment share the same details; other payment types store
                    ' blanks.
                    If dtPym.Rows(llRow)("trnpymType") = llCC_PymType OrElse dtPym.Rows(llRow)("trnpymType") = llQR_PymType Then
                        If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso dtTrnHdr.Rows(0)("trnpymUniqueId") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymUniqueId", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso dtTrnHdr.Rows(0)("trnpymTerminalId") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTerminalId", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso dtTrnHdr.Rows(0)("trnpymApprovalCode") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymApprovalCode", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymInvNo", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerId") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerId", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerName") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerName", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso dtTrnHdr.Rows(0)("trnpymTranId") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTranId", "", sqlSetHdr, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso dtTrnHdr.Rows(0)("trnpymRefNo") IsNot DBNull.Value Then
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), sqlSetHdr, False)
                        Else
                            mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymRefNo", "", sqlSetHdr, False)
                        End If
                    Else
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymUniqueId", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTerminalId", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymApprovalCode", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymInvNo", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerId", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerName", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTranId", "", sqlSetHdr, False)
                        mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymRefNo", "", sqlSetHdr, False)
                    End If
                    mdSqlTSql.mdSQLTransInsert(sbSQL, "TTrnPym", sqlInsertHdr, sqlInsertHdr1)
                Next
            Else
                sqlInsertHdr = New StringBuilder
                sqlInsertHdr1 = New StringBuilder
                sqlSetHdr = New StringBuilder

                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnhdrid", "@trnhdrid", sqlSetHdr, True)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymType", dtTrnHdr.Rows(0)("trnhdrPymType"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "pymtypeid", dtTrnHdr.Rows(0)("trnhdrPymType"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymAmt", dtTrnHdr.Rows(0)("trnhdrRoundAmt"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymNo", dtTrnHdr.Rows(0)("CardNum"), sqlSetHdr, False)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "bchid", "@bchid", sqlSetHdr, True)
                mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymCreateDate", "GETDATE()", sqlSetHdr, True)
                If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso dtTrnHdr.Rows(0)("trnpymUniqueId") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymUniqueId", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso dtTrnHdr.Rows(0)("trnpymTerminalId") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTerminalId", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso dtTrnHdr.Rows(0)("trnpymApprovalCode") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymApprovalCode", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymInvNo", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerId") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerId", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso dtTrnHdr.Rows(0)("trnpymIssuerName") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymIssuerName", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso dtTrnHdr.Rows(0)("trnpymTranId") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymTranId", "", sqlSetHdr, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso dtTrnHdr.Rows(0)("trnpymRefNo") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), sqlSetHdr, False)
                Else
                    mdDBUtil.mdDBInstString(sqlInsertHdr, sqlInsertHdr1, "trnpymRefNo", "", sqlSetHdr, False)
                End If

                mdSqlTSql.mdSQLTransInsert(sbSQL, "TTrnPym", sqlInsertHdr, sqlInsertHdr1)

            End If

            ' Links the deposit to this transaction; the check at the start of the transaction
            ' uses this link to refuse a second use.
            If (llCC_Type And enumCC_Type.ShowQr) <> 0 OrElse (llCC_Type And enumCC_Type.ShowBank) <> 0 Then
                If dtTrnHdr.Columns.Contains("trnhdrDpstRefid") AndAlso dtTrnHdr.Rows(0)("trnhdrDpstRefid") IsNot DBNull.Value Then
                    sbSQL.AppendLine(" UPDATE TTrnHdr SET trnhdrDpstRefid=@trnhdrid where trnhdrid=" & dtTrnHdr.Rows(0)("trnhdrDpstRefid"))
                End If
            End If

            ' Purges finished orders inside the transaction: all of them when bDeleteOdrRec is
            ' set, otherwise only those older than constDeleteDay days. It runs before this
            ' order's finished flag is set, so the current order survives this batch.
            If bDeleteOdrRec Then
                sbSQL.AppendLine(" delete from TOdrHdr where odrhdrFinish=1  ")
            Else
                sbSQL.AppendLine(" delete from TOdrHdr where odrhdrFinish=1 and GetDate()>DateADD(day," & constDeleteDay & ",odrhdrTime) ")
            End If

            ' The order is finished when every line is fully paid. With 3 lines all paid, the two
            ' counts match and the flag becomes 1; one partly paid line leaves it 0.
            sbSQL.AppendLine(" SET @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & llHdrId & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & llHdrId & ")) THEN  1 ELSE 0 end) ")
            sbSQL.AppendLine(" UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit ) WHERE odrhdrid=" & llHdrId)
            ' The counter updates come before COMMIT, so they are kept or discarded together with
            ' the rows they number.
            sbSQL.AppendLine(" UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & mdConst.enumCommon.LastTrnHdrId)
            sbSQL.AppendLine(" UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & mdConst.enumCommon.LastTrnDtlId)
            sbSQL.AppendLine(" COMMIT TRANSACTION ")
            ' After the commit, orphaned order lines, print headers older than constDeleteKtnHour
            ' hours and their orphaned details are removed, outside the transaction.
            sbSQL.AppendLine(" delete TOdrDtl from TOdrDtl LEFT OUTER JOIN  TOdrHdr  ON TOdrDtl.odrhdrid = TOdrHdr.odrhdrid where TOdrHdr.odrhdrid is null ")
            sbSQL.AppendLine(" delete from TPntHdr where  GetDate()>DateADD(hh," & constDeleteKtnHour & ",pnthdrCreateTime)  ")
            sbSQL.AppendLine(" delete TPntDtl from TPntDtl LEFT OUTER JOIN  TPntHdr  ON TPntDtl.pnthdrid = TPntHdr.pnthdrid where TPntHdr.pnthdrid is null ")
            ' The three success result sets are read by position after the batch: the order header
            ' with its rowversion as bigint, its detail rows likewise, and the new @trnhdrid.
            sbSQL.AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=" & "@hdrid" & " ")
            sbSQL.AppendLine(" Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from TOdrDtl where odrhdrid=" & "@hdrid" & " ")
            sbSQL.AppendLine(" Select @trnhdrid ")
            ' Logs the time spent building the SQL; the next log covers execution.
            ts = Now - m_Start
            clsCommon.LogException("-----SplitCashNew 1---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            m_Start = Now
            mdSqlComm.mdSQLFillData(sbSQL.ToString, ret, Nothing)
            ts = Now - m_Start
            clsCommon.LogException("-----SplitCashNew 2---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            m_Start = Now

        Catch ex As Exception
            ' Wraps the error with the line of the first stack frame; without debug symbols, that
            ' line number is 0.
            Dim stTrace = New StackTrace(ex, True)
            Throw New Exception("SplitCashNew - mdSQLFillData - Line: " & stTrace.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try

        Try
            ' No result set means the batch produced nothing. Exactly one means one of the early
            ' exits returned its message, which becomes szErr.
            If ret.Tables.Count = 0 Then
                szErr = "E5 : Internal Error."
                Return False
            ElseIf ret.Tables.Count = 1 Then
                szErr = ret.Tables(0).Rows(0)(0)
                Return False
            End If

            ' For an order linked to an external e-order that has not ended, the API is asked to
            ' set its end date. An error there is only logged, since the transaction is already
            ' committed.
            If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 0 Then
                Try
                    clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), enumEOrder_SetTransDate.EndDate)
                Catch ex As Exception
                    clsCommon.LogException("SplitCashNew.SetTrnHdrDate.Error : ", ex)
                End Try

            End If

            ' Refreshes the caller's order under the same condition as the concurrency checks, so
            ' the next call sees current row versions and paid quantities.
            If blnBoh <> 5 AndAlso blnBoh <> 3 AndAlso blnBoh <> 7 AndAlso blnBoh <> 8 AndAlso blnBoh <> 9 AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                ' These display fields are saved before the header table is replaced and written
                ' back after the merge.
                Dim bSplit As Boolean = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrSplitBill")), False, dtOdrHdr.Rows(0)("odrhdrSplitBill"))
                Dim bMulti As Boolean = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0)("odrhdrMultiTableBill"))
                Dim szCreateName As String = dtOdrHdr.Rows(0)("CreateUserName")
                Dim szBill As String = If(IsDBNull(dtOdrHdr.Rows(0)("BillUserName")), "", dtOdrHdr.Rows(0)("BillUserName"))
                Dim szTable As String = If(IsDBNull(dtOdrHdr.Rows(0)("TableNo")), "", dtOdrHdr.Rows(0)("TableNo"))
                ' Clear followed by Merge with MissingSchemaAction.Ignore keeps the caller's
                ' schema and takes only the matching columns from the returned header.
                dtOdrHdr.Clear()
                dtOdrHdr.Merge(ret.Tables(0), False, MissingSchemaAction.Ignore)
                dtOdrHdr.Rows(0)("odrhdrSplitBill") = bSplit
                dtOdrHdr.Rows(0)("odrhdrMultiTableBill") = bMulti
                dtOdrHdr.Rows(0)("BillUserName") = szBill
                dtOdrHdr.Rows(0)("CreateUserName") = szCreateName
                dtOdrHdr.Rows(0)("TableNo") = szTable
                ' Detail rows are refreshed into dtOdrDtl by odrdtlIndex.
                mdTools.mdDataTableRefresh(ret.Tables(1), dtOdrDtl, "odrdtlIndex", False, True)

                ' Replaces the row versions used by the next bVerity check.
                dtOdrDtlRowVersion.Clear()
                dtOdrDtlRowVersion.Merge(ret.Tables(1), True, MissingSchemaAction.Ignore)
            End If
            ' The new transaction id from the third result set is appended for the caller.
            lstPntHdrid.Add(ret.Tables(2).Rows(0)(0))
            bRet = True
            ts = Now - m_Start
            clsCommon.LogException("-----SplitCashNew 2---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            m_Start = Now
        Catch ex As Exception
            Dim stTrace = New StackTrace(ex, True)
            Throw New Exception("SplitCashNew - DataSet Table - Line: " & stTrace.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try
        ' True here, since the failure paths either return early or throw.
        Return bRet
    End Function

#End Region

#End Region

End Class
