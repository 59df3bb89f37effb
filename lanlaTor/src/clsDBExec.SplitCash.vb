' Settles all or part of an open order into a receipt: configuration is read first, the caller's
' tables are checked in memory, and then one T-SQL batch is built and run. Inside a transaction
' and an exclusive application lock, the batch rechecks stock and concurrency, copies the chosen
' order lines into a table variable and prices each one. It then writes stock movements, advances
' paid quantities and inserts TTrnDtl, TTrnHdr and TTrnPym rows. A failed server check returns one
' message cell. Success returns the refreshed order header, its details and the new trnhdrid,
' which are merged back into the caller's tables.
Imports System.Text

Partial Public Class clsDBExec

    ''' <summary>
    ''' Returns True when the receipt is written. Returns False with szErr set when an input check
    ''' or a server-side check fails, and rethrows unexpected exceptions wrapped with the stage
    ''' name. lstDtlid and dtDtlSplitQty are matched by position: the quantity at index n settles
    ''' the detail whose odrdtlid is at index n. Passing Nothing for lstDtlid settles every line at
    ''' its full odrdtlQty. bVerity picks row-version checking over value checking, bDeleteOdrRec
    ''' purges every finished order rather than only old ones, and an empty szDevName records the
    ''' local machine name.
    ''' </summary>
    Public Shared Function SplitCashNew(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, lstDtlid As List(Of Integer), dtDtlSplitQty As List(Of Decimal), _
                                szCmd As String, szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), _
                                dtTrnHdr As DataTable, dtPym As DataTable, Optional bVerity As Boolean = True, Optional bDeleteOdrRec As Boolean = False, Optional szDevName As String = "") As Boolean
        ' Start time for the elapsed-millisecond log entries written after the batch is built and
        ' after it runs; it is reset after each entry.
        Dim dtStartTime As DateTime = Now

        Dim GstTypeCode As Integer
        Dim bShowNegativeBalance As Boolean = False

        Dim DiffRound As Decimal
        Dim AdjRoundAmt As Decimal

        Dim dsData As DataSet
        Dim bSuccess As Boolean = False
        Dim nOdrHdrid As Integer

        Dim lstOdrIndex As List(Of Integer)
        Dim i As Integer

        Dim nTrnHdrEType As Integer

        Dim NoGstPymType As enumQueueNoType = enumQueueNoType.Non
        Dim bNegativeBalance As Boolean = False

        Dim nCrCardPymType As Integer = 0
        Dim nQRPymType As Integer = 0

        Dim bAlternateRcp As Boolean = False

        Dim ts As TimeSpan

        ' Collects single-value lookups into one round trip. The results are read back only by
        ' table position, so the order of these SELECTs must match the Tables(0) to Tables(7)
        ' reads below: comid 53, 43, 155, 158, 32 and 122, then the ids of the two named payment
        ' types.
        Dim szCmdType As String
        szCmdType = ""
        szCmdType += " SELECT comInt32 FROM TCommon WHERE comid=" & 53 & "; "
        szCmdType += " SELECT comInt32 FROM TCommon WHERE comid=" & 43 & "; "
        szCmdType += " SELECT comInt32 FROM TCommon WHERE comid=" & 155 & "; "
        szCmdType += " SELECT comInt32 FROM TCommon WHERE comid=" & 158 & "; "
        szCmdType += " SELECT comInt32 FROM TCommon WHERE comid=" & 32 & "; "
        szCmdType += " select comInt32 from TCommon where comid=" & 122 & "; "
        szCmdType += " select pymtypeid from TPymType where pymtypeName='CC MC' ; "
        szCmdType += " select pymtypeid from TPymType where pymtypeName='QR MC' ; "

        ' The ninth lookup is added only for cash payments when gbAlternateRcp is on; it fetches
        ' the receipt prefixes of the newest type-1 headers, newest first. The row count is
        ' gnAlternateRcpCount plus gnAlternateRcpSkip, made positive. A count of -1 with a skip of
        ' 3 asks for TOP 2, and a sum of zero asks for no rows, which leaves bAlternateRcp False.
        If gbAlternateRcp AndAlso dtTrnHdr.Rows.Count > 0 AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Cash Then
            Dim nAlternateRcpCount = gnAlternateRcpCount + gnAlternateRcpSkip
            If nAlternateRcpCount < 0 Then nAlternateRcpCount = -1 * nAlternateRcpCount
            szCmdType += " select TOP " & nAlternateRcpCount.ToString & " trnhdrRcpPrfx FROM TTrnHdr WHERE trnhdrType=1 ORDER BY trnhdrid desc ; "
        End If

        Dim dsCmdTypeData As DataSet = New DataSet
        mdSqlComm.mdSQLFillData(szCmdType, dsCmdTypeData, Nothing)
        ' Rows(0) is read without a count check for comids 53, 43, 155, 32 and 122, so those
        ' TCommon rows are expected to exist; comid 158 and both payment types are guarded.
        ' nTrnHdrEType is later tested as bits 512 and 65536 for deposit handling, and NULL counts
        ' as 0, which sets neither bit.
        nTrnHdrEType = If(IsDBNull(dsCmdTypeData.Tables(0).Rows(0)("comInt32")), 0, dsCmdTypeData.Tables(0).Rows(0)("comInt32"))

        ' NULL falls back to 1. The values 3, 5, 7, 8 and 9 switch off the concurrency checks and
        ' the final reload of the caller's tables; 5, 7, 8 and 9 also switch off the negative line
        ' amount check.
        GstTypeCode = If(IsDBNull(dsCmdTypeData.Tables(1).Rows(0)("comInt32")), 1, dsCmdTypeData.Tables(1).Rows(0)("comInt32"))
        ' True only when the value is non-NULL and non-zero, because the integer converts to
        ' Boolean; when True, the batch omits every @gstaccid lookup.
        bShowNegativeBalance = Not IsDBNull(dsCmdTypeData.Tables(2).Rows(0)("comInt32")) AndAlso dsCmdTypeData.Tables(2).Rows(0)("comInt32")

        '-----------------------------
        ' Load PymType Setting
        '-----------------------------
        If dsCmdTypeData.Tables(3).Rows.Count > 0 Then
            ' Runs only when comid 158 has a row. The value, read as enumQueueNoType, later
            ' decides whether trnhdrRefNo comes from the order's table reference number or from
            ' dtTrnHdr.
            NoGstPymType = CInt(mdUtil.mdVal(dsCmdTypeData.Tables(3).Rows(0)("comInt32")))
        End If

        ' Turns on the per-menu-item stock sufficiency check, which runs inside the transaction
        ' before any row is written.
        bNegativeBalance = Not IsDBNull(dsCmdTypeData.Tables(4).Rows(0)("comInt32")) AndAlso dsCmdTypeData.Tables(4).Rows(0)("comInt32")

        ' Stored in a global; when it is 0, the selection loop rejects ordinary lines with a line
        ' amount below -1.
        gnNegativeItemAmount = If(dsCmdTypeData.Tables(5).AsEnumerable().ElementAtOrDefault(0)(0) Is DBNull.Value, 0, dsCmdTypeData.Tables(5).AsEnumerable().ElementAtOrDefault(0)(0))

        ' Load PymType
        nCrCardPymType = CInt(If(dsCmdTypeData.Tables(6).Rows.Count = 0 OrElse dsCmdTypeData.Tables(6).AsEnumerable().ElementAtOrDefault(0)(0) Is DBNull.Value, 0, mdUtil.mdVal(dsCmdTypeData.Tables(6).AsEnumerable().ElementAtOrDefault(0)(0))))
        nQRPymType = CInt(If(dsCmdTypeData.Tables(7).Rows.Count = 0 OrElse dsCmdTypeData.Tables(7).AsEnumerable().ElementAtOrDefault(0)(0) Is DBNull.Value, 0, mdUtil.mdVal(dsCmdTypeData.Tables(7).AsEnumerable().ElementAtOrDefault(0)(0))))

        ' Decides whether this cash sale uses gszRcpPrefix instead of the usual sales prefix. -1
        ' always does and 0 never does; any other count depends on the run of recent prefixes in
        ' Tables(8), newest first. With no rows fetched, the flag stays False.
        If gbAlternateRcp AndAlso dtTrnHdr.Rows.Count > 0 AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Cash AndAlso dsCmdTypeData.Tables(8).Rows.Count > 0 Then
            If gnAlternateRcpCount = -1 Then
                bAlternateRcp = True
            ElseIf gnAlternateRcpCount = 0 Then
                bAlternateRcp = False
            ElseIf dsCmdTypeData.Tables(8).Rows(0)(0) = gszRcpPrefix Then
                Dim nSkip As Integer = gnAlternateRcpSkip
                For rc = 0 To dsCmdTypeData.Tables(8).Rows.Count - 1
                    If dsCmdTypeData.Tables(8).Rows(rc)(0) = gszRcpPrefix Then
                        nSkip -= 1
                    Else
                        bAlternateRcp = True
                        Exit For
                    End If
                    If nSkip = 0 Then
                        bAlternateRcp = False
                        Exit For
                    End If
                Next

            Else
                ' The newest receipt used another prefix, so gnAlternateRcpCount is counted down
                ' over consecutive non-alternate prefixes. Reaching zero switches to the alternate
                ' prefix; meeting an alternate prefix first keeps the usual one. With a count of
                ' 3, three ordinary prefixes in a row give True, while ordinary then alternate
                ' gives False.
                Dim nAlt As Integer = gnAlternateRcpCount
                For rc = 0 To dsCmdTypeData.Tables(8).Rows.Count - 1
                    If dsCmdTypeData.Tables(8).Rows(rc)(0) <> gszRcpPrefix Then
                        nAlt -= 1
                    Else
                        bAlternateRcp = False
                        Exit For
                    End If
                    If nAlt = 0 Then
                        bAlternateRcp = True
                        Exit For
                    End If
                Next
            End If
        End If

        dsData = New DataSet
        ' The selection below needs at least one order line and, when a selection list is given,
        ' at least one id; both empty cases report NoDetail.
        If dtOdrDtl.Rows.Count = 0 Then
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If

        If Not lstDtlid Is Nothing Then
            If lstDtlid.Count = 0 Then
                szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
                Return False
            End If
        End If

        'SC160530 If this table has count of 0, then TrnHdr.Rows(0) in cause an error.
        If dtTrnHdr.Rows.Count = 0 Then
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If

        ' A header with a zero total but a non-zero received amount is refused and logged instead
        ' of being written.
        If dtTrnHdr.Rows(0)("trnhdrTotalAmt") = 0 And dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") <> 0 Then
            'SC170215 Log all odrhdrid of trnhdr without detail to solve multi-orders (in SPath of trnhdr) show payment received in report although there is no payment record in TTrnPym
            clsCommon.LogException("-----Error, trnhdr no detail---" & Now.ToString("dd-MM HH:mm:ss:fff") & " " & vbNewLine & vbNewLine & vbNewLine, Nothing)
            szErr = mdTools.mdGetLangString("Global", "NoDetail", "")
            Return False
        End If

        ' DiffRound is the rounding adjustment: both amounts are rounded to 2 places, then the
        ' total is subtracted from the rounded amount. A total of 10.02 paid as 10.00 gives -0.02,
        ' which clsCommon.CheckRoundingDiff must accept. The same difference is stored later as
        ' trnhdrRounding.
        DiffRound = clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2) - clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrTotalAmt")), 2)
        'Check DiffRound
        If Not clsCommon.CheckRoundingDiff(DiffRound) Then
            szErr = mdTools.mdGetLangString("Global", "RoundAmtIncorrect", "")
            Return False
        End If

        ' A False result from ChkIsError ends the call before any SQL is built.
        If Not ChkIsError(dtOdrDtl, szErr, True) Then
            Return False
        End If
        ' lstOdrIndex holds row positions in dtOdrDtl, not ids, of the lines to settle, in table
        ' order; every later loop walks this list.
        lstOdrIndex = New List(Of Integer)

        ' Sorting reorders dtOdrDtl in place before positions are collected, so lstOdrIndex,
        ' trndtlIndex and the final TTrnDtl order all follow the sorted order.
        If dtOdrDtl.Columns.Contains("mnitmSortRcp") OrElse (gModuleType And enumModuleType.AdvancePromotion) <> 0 Then
            'Sorting from low to high for promotion discount calculation
            SortingItem(dtOdrDtl)
        End If

        ' Builds lstOdrIndex. With a selection list, a row is taken on the first id match that has
        ' a non-zero split quantity. Without one, every row is taken, and zero-quantity rows are
        ' dropped later. Later loops read the quantity from the first position whose id matches.
        For i = 0 To dtOdrDtl.Rows.Count - 1
            Dim row = dtOdrDtl.Rows(i)
            If Not lstDtlid Is Nothing Then
                For n = 0 To lstDtlid.Count - 1
                    If row("odrdtlid") = lstDtlid(n) Then
                        If dtDtlSplitQty(n) <> 0 Then
                            If row("odrdtlLineAmt") <= -1000 Then '- Single line product amount shouldn't less than -1000'.
                                szErr = mdTools.mdGetLangString("Global", "NoWeight", "")
                                Return False
                            Else
                                ' Applies only when gnNegativeItemAmount is 0, outside GST types
                                ' 5, 7, 8 and 9 and the no-inventory startup type. A line amount
                                ' below -1 is then refused unless the line is a line discount or
                                ' an IB pay discount: -5 on an ordinary item fails, while -0.50
                                ' passes.
                                If gnNegativeItemAmount = 0 Then
                                    If GstTypeCode <> 5 AndAlso _
                                        GstTypeCode <> 7 AndAlso _
                                        GstTypeCode <> 8 AndAlso _
                                        GstTypeCode <> 9 AndAlso _
                                        gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory AndAlso _
                                        row("odrdtlLineType") <> enumTrnDtlLineType.LineDiscount AndAlso _
                                        row("odrdtlLineType") <> enumTrnDtlLineType.LineIBPayDiscount AndAlso _
                                        row("odrdtlLineAmt") < -1 Then
                                        szErr = mdTools.mdGetLangString("Global", "AmountError", "")
                                        Return False
                                    End If
                                End If
                            End If
                            ' Exit For stops scanning the selection list once this row is taken,
                            ' so a row is added at most once.
                            lstOdrIndex.Add(i)
                            Exit For
                        End If
                    End If
                Next
            Else
                lstOdrIndex.Add(i)
            End If
        Next

        ' A missing header type defaults to sales. This writes back into the caller's dtTrnHdr,
        ' and the type later picks the receipt prefix and the receipt number sequence.
        If dtTrnHdr.Rows(0)("trnhdrType") Is DBNull.Value Then
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
        End If

        Try
            ' Only the first header row is used; its id ties the new transaction rows, the checks
            ' and the final reload to this order.
            nOdrHdrid = dtOdrHdr.Rows(0)("odrhdrid")
            '-Begin sql command
            Dim szDtlColName = GetTableColumn("TTrnDtl", New List(Of String))

            ' dbfields, dbvalues and subselect are scratch buffers refilled by mdDBInstString for
            ' each INSERT or SET, while dbSetCom accumulates the whole batch text.
            Dim dbfields As New StringBuilder
            Dim dbvalues As New StringBuilder
            Dim subselect As StringBuilder = New StringBuilder
            Dim dbSetCom As StringBuilder = New StringBuilder

            If GstTypeCode <> 5 AndAlso _
                GstTypeCode <> 3 AndAlso _
                GstTypeCode <> 7 AndAlso _
                GstTypeCode <> 8 AndAlso _
                GstTypeCode <> 9 AndAlso _
                gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then

            End If

            ' The batch below uses @tblDtl, @NumberRecords and @RowCount without declaring them in
            ' this method's own text.
            dbSetCom.AppendLine(VarTableSplitCash())
            ' Variables shared by the whole batch. The per-line loop reuses them, so a value left
            ' from a previous line survives unless it is assigned again.
            dbSetCom.AppendLine(" declare @Count int ")
            dbSetCom.AppendLine(" declare @docid1 int ")
            dbSetCom.AppendLine(" declare @docid2 int ")
            dbSetCom.AppendLine(" declare @docid3 int ")
            dbSetCom.AppendLine(" declare @docUserNameid int ")
            dbSetCom.AppendLine(" declare @docidRdmPhoneNumber int ")
            dbSetCom.AppendLine(" declare @docidCreateUser int ")
            dbSetCom.AppendLine(" declare @docidUnit int ")
            dbSetCom.AppendLine(" declare @docKtnNameid int ")
            dbSetCom.AppendLine(" declare @docDevNameid int ")
            dbSetCom.AppendLine(" declare @mnitmid int ")
            dbSetCom.AppendLine(" declare @stoitmid int ")
            dbSetCom.AppendLine(" declare @catitmid int ")
            dbSetCom.AppendLine(" declare @ktnid int ")
            dbSetCom.AppendLine(" declare @stoitmType int ")
            dbSetCom.AppendLine(" declare @trndtlLineType int ")
            dbSetCom.AppendLine(" declare @mnTranType int ")
            dbSetCom.AppendLine(" declare @stoTranType int ")
            dbSetCom.AppendLine(" declare @stoQty float ")
            dbSetCom.AppendLine(" declare @trndtlQty float ")
            dbSetCom.AppendLine(" declare @trndtlPaidQty float ")
            dbSetCom.AppendLine(" declare @trndtlDesp1 nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @trndtlDesp2 nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @trndtlDesp3 nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @trndtlRdmPhoneNumber nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @trndtlCreateUser nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @trndtlUOM nvarchar(MAX) ")
            dbSetCom.AppendLine(" declare @KtnName nvarchar(4000) ")
            dbSetCom.AppendLine(" declare @dtlid int ")
            dbSetCom.AppendLine(" declare @hdrid int ")
            dbSetCom.AppendLine(" declare @trndtlRcpNameid int ")
            dbSetCom.AppendLine(" declare @docCardNumid int ")
            dbSetCom.AppendLine(" declare @trnhdrid int ")
            dbSetCom.AppendLine(" declare @trnhdrRcpid int ")
            dbSetCom.AppendLine(" declare @trndtlid int ")
            dbSetCom.AppendLine(" declare @trndtlIndex int ")
            dbSetCom.AppendLine(" declare @TrnInvid int ")
            dbSetCom.AppendLine(" declare @StoTransid int ")
            dbSetCom.AppendLine(" DECLARE @tmpBit bit ")
            dbSetCom.AppendLine(" declare @docOrderNoid int ")
            dbSetCom.AppendLine(" declare @stoitmMvAvg money ")
            dbSetCom.AppendLine(" declare @Cost money ")
            dbSetCom.AppendLine(" declare @TotalCost money ")
            dbSetCom.AppendLine(" declare @trndtlRcpName nvarchar(100) ")
            dbSetCom.AppendLine(" declare @catNameid int ")
            dbSetCom.AppendLine(" declare @catName nvarchar(250) ")
            dbSetCom.AppendLine(" declare @TimeShiftHour int ")
            dbSetCom.AppendLine(" declare @docBillUserid int ")
            dbSetCom.AppendLine(" declare @trndtlCommission money ")
            dbSetCom.AppendLine(" declare @trndtlTypeCommissionPercent bit ")
            dbSetCom.AppendLine(" declare @docMachineNameid int ")
            dbSetCom.AppendLine(" declare @docTrnHdrStr1id int ")
            dbSetCom.AppendLine(" declare @trndtlPointPrice money ")
            dbSetCom.AppendLine(" declare @trndtlTypePointPricePercent bit ")
            dbSetCom.AppendLine(" declare @trnhdrPointPrice money ")
            dbSetCom.AppendLine(" declare @gstaccid int ")
            'PG151126-----------
            dbSetCom.AppendLine(" declare @bchid int ")
            dbSetCom.AppendLine(" declare @docPrefix nvarchar(10) ")

            'PG160219 For bundle, no need gst/svc
            dbSetCom.AppendLine(" declare @trndtlLineAmt money ")
            dbSetCom.AppendLine(" declare @trndtlRcpLineAmt money ") 'PG170612 rcp for checkbill + get amount (discount rounding)
            'PG160127----------------
            dbSetCom.AppendLine(" declare @trndtlGSTLineAmt money ")
            dbSetCom.AppendLine(" declare @trndtlGSTAmt money ")
            dbSetCom.AppendLine(" declare @trndtlGSTCode nvarchar(12) ")
            dbSetCom.AppendLine(" declare @trndtlGSTPercent money ")
            dbSetCom.AppendLine(" declare @trndtlSvcAmt money ")
            dbSetCom.AppendLine(" declare @trndtlSvcPercent money ")
            '-----------------------
            dbSetCom.AppendLine(" declare @bUseGST int ")
            dbSetCom.AppendLine(" declare @TotalGSTAmt money ")
            dbSetCom.AppendLine(" declare @TotalSvcAmt money ")
            dbSetCom.AppendLine(" declare @SvcPercent money ")
            dbSetCom.AppendLine(" declare @bGSTInclusive int ")
            dbSetCom.AppendLine(" declare @TmpSvcChg money ")
            dbSetCom.AppendLine(" declare @TmpGSTAmt float ")
            dbSetCom.AppendLine(" declare @uomQty float ")
            dbSetCom.AppendLine(" declare @uomRate float ")
            dbSetCom.AppendLine(" declare @uomName nvarchar(20) ")
            dbSetCom.AppendLine(" declare @mapitmid int ") 'SC170301
            dbSetCom.AppendLine(" declare @cstpointid int ")
            dbSetCom.AppendLine(" declare @chkMsg nvarchar(MAX) ") 'PG181105 omit deleted item but reported is insufficient stock.

            'For issuing of invalid stock which causing system hang, timeout and etc
            dbSetCom.AppendLine(" declare @sstaccid int ")

            'SC180201
            dbSetCom.AppendLine(" declare @IsNegaBal bit ")
            'SC180625
            dbSetCom.AppendLine(" declare @AutoDiscRate money ")
            dbSetCom.AppendLine(" declare @PointRate money ")
            dbSetCom.AppendLine(" declare @SSTPercent money ")
            dbSetCom.AppendLine(" declare @LastTransaction datetime ")

            ' Totals start at zero and grow once per detail line. The configuration values are
            ' read on the server at run time, while @SvcPercent is written into the text from
            ' dtTrnHdr.
            dbSetCom.AppendLine(" Set @chkMsg='' ")
            dbSetCom.AppendLine(" Set @TotalCost=0 ")
            dbSetCom.AppendLine(" Set @TotalGSTAmt=0 ")
            dbSetCom.AppendLine(" Set @TotalSvcAmt=0 ")
            dbSetCom.AppendLine(" Set @trnhdrPointPrice=0 ")
            dbSetCom.AppendLine(" SET @bchid=(Select bchid  from TCompany); ")
            dbSetCom.AppendLine(" SET @bUseGST=(Select comInt32 from TCommon where comid=" & 85 & "); ")
            dbSetCom.AppendLine(" SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); ")
            dbSetCom.AppendLine(" SET @SvcPercent=(" & CDec(dtTrnHdr.Rows(0)("trnhdrServicePercent")) & "); ")
            dbSetCom.AppendLine(" SET @PointRate=(Select comMoney from TSyncCommon where comid=" & 6 & "); ")
            dbSetCom.AppendLine(" SET @SSTPercent=(Select comFloat from TCommon where  comid=" & 2 & "); ")
            ' Stops before the transaction starts, with a message, unless TCommon comid 10 holds
            ' the integer written here: 1000 when gnBchid is 9999, otherwise 1437. No rollback is
            ' needed because nothing has been opened yet.
            dbSetCom.AppendLine(" IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN ") 'PG161228
            dbSetCom.AppendLine(" SELECT N'Program Version Not Match. Please use latest version.' RETURN END ")

            'DUS160830
            dbSetCom.AppendLine(" SET @LastTransaction=ISNULL((SELECT TOP 1 trnhdrCreateDate FROM TTrnHdr ORDER BY trnhdrCreateDate desc), GETDATE()) ")
            dbSetCom.AppendLine(" IF (@LastTransaction>GETDATE()) BEGIN SELECT N'Server Time Error.' + CHAR(13)+CHAR(10) + 'Server Time : ' + CONVERT(VARCHAR, GETDATE() ,113) + CHAR(13)+CHAR(10) + 'Last Transaction : ' + CONVERT(VARCHAR, @LastTransaction ,113) RETURN END ")
            ' @docPrefix selects the receipt number sequence. Each listed header type reads its
            ' prefix from TCommon, and a cash sale marked for alternation uses gszRcpPrefix
            ' instead, escaped by mdSQLMkStr. Any other type leaves @docPrefix NULL.
            Select Case dtTrnHdr.Rows(0)("trnhdrType")
                Case enumTrnHdrLineType.HdrLineDpstRecv 'PG150107
                    dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 84 & ")")
                Case enumTrnHdrLineType.HdrLineDpstRefund 'PG150107
                    dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 89 & ")")
                Case enumTrnHdrLineType.HdrLineSales
                    If gbAlternateRcp AndAlso dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Cash AndAlso bAlternateRcp <> False Then
                        dbSetCom.AppendLine("SET @docPrefix='" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "'")
                    Else
                        dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 80 & ")")
                    End If
                Case enumTrnHdrLineType.HdrLineRefund
                    dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 81 & ")")
                Case enumTrnHdrLineType.HdrLineInvoice
                    dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 106 & ")")
                Case enumTrnHdrLineType.HdrLineCreditNote
                    dbSetCom.AppendLine("SET @docPrefix=(SELECT comString from TCommon where comid=" & 107 & ")")
            End Select
            ' Everything from here to COMMIT runs in one transaction. The exclusive application
            ' lock is owned by the transaction, so concurrent batches taking the same lock wait up
            ' to 10 seconds. The MAX+1 and counter numbering below therefore cannot hand out the
            ' same numbers twice among them, and the lock is released at commit or rollback. A
            ' negative result means no lock, and the batch rolls back with the refresh message.
            dbSetCom.AppendLine(" begin transaction ")
            'SC160530 Prevent Duplicated Receipt No
            dbSetCom.AppendLine(" DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
            dbSetCom.AppendLine(" IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")

            ' With bit 512 or 65536 of nTrnHdrEType set and a positive trnhdrDpstRefid, the
            ' referenced header must still have a NULL trnhdrDpstRefid. The link written near the
            ' end of the batch fills it, so a second settlement against the same deposit rolls
            ' back with DepositAlreadyMakePayment.
            If (nTrnHdrEType And 512) <> 0 OrElse (nTrnHdrEType And 65536) <> 0 Then
                If dtTrnHdr.Columns.Contains("trnhdrDpstRefid") AndAlso Not dtTrnHdr.Rows(0)("trnhdrDpstRefid") Is DBNull.Value AndAlso dtTrnHdr.Rows(0)("trnhdrDpstRefid") > 0 Then
                    dbSetCom.AppendLine(" IF (SELECT COUNT(*) FROM TTrnHdr WHERE trnhdrid=" & CLng(dtTrnHdr.Rows(0)("trnhdrDpstRefid")) & " AND trnhdrDpstRefid is null)=0 BEGIN ROLLBACK TRANSACTION")
                    dbSetCom.AppendLine(" SELECT '" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "DepositAlreadyMakePayment", "")) & "' ")
                    dbSetCom.AppendLine(" RETURN END ")
                End If
            End If
            ' 20160229 check issue item with zero quantity - START
            dbSetCom.AppendLine(" IF (select usrLevel & 0x2000000000000 from TUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUserName) & "')=0 BEGIN ")
            ' Each selected stock item (stoitmid not 0) with a non-zero quantity has that quantity
            ' scaled by odrdtlUomRate and compared on the server with its TStoTrans balance. Plain
            ' items (type 0) compare the balance directly; BOM items (type 3) compare each
            ' component against stoitmbomQty times the quantity. For example, 2 packs at rate 12
            ' need 24 units, and a balance of 20 adds the item name to @chkMsg. Menu items are not
            ' covered here.
            For i = 0 To lstOdrIndex.Count - 1
                Dim dtOdrDtlRow = dtOdrDtl.Rows(lstOdrIndex(i))

                If dtOdrDtlRow("stoitmid") = 0 Then Continue For

                Dim dtDtlQty As Decimal = 0
                If Not lstDtlid Is Nothing Then
                    For n = 0 To lstDtlid.Count - 1
                        If dtOdrDtlRow("odrdtlid") = lstDtlid(n) Then
                            dtDtlQty = dtDtlSplitQty(n)
                            Exit For
                        End If
                    Next
                Else
                    dtDtlQty = dtOdrDtlRow("odrdtlQty")
                End If

                If dtDtlQty = 0 Then Continue For
                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso dtOdrDtlRow("odrdtlUomRate") IsNot DBNull.Value Then dtDtlQty *= CDec(dtOdrDtlRow("odrdtlUomRate"))

                dbSetCom.AppendLine(" SET @stoitmType=(SELECT stoitmType FROM TStoItmAcc WHERE stoitmid=" & CLng(dtOdrDtlRow("stoitmid")) & ")")
                dbSetCom.AppendLine(" IF @stoitmType=0 BEGIN ")
                dbSetCom.AppendLine(" SET @Count=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=" & CLng(dtOdrDtlRow("stoitmid")) & "),0) ")
                ' The quantity is written into the text as a literal; shortfalls are only gathered
                ' here and reported together after the loop.
                dbSetCom.AppendLine(" IF @Count<" & dtDtlQty & " BEGIN SET @chkMsg=@chkMsg + 'Item : ' + N'" & mdDBUtil.mdSQLMkStr(dtOdrDtlRow("odrdtlDesp1")) & "' + CHAR(13) + CHAR(10) END ")
                dbSetCom.AppendLine(" END ELSE IF @stoitmType=3 BEGIN ")
                dbSetCom.AppendLine(" SELECT @chkMsg=@chkMsg + 'Item : ' + stoitmName + CHAR(13) + CHAR(10) FROM VStoItmBom WHERE stoitmid=" & CLng(dtOdrDtlRow("stoitmid")) & " AND (SELECT ISNULL(SUM(StoTransQty),0) FROM TStoTrans WHERE TStoTrans.stoitmid=VStoItmBom.stoitmbomMapItmid)<(stoitmbomQty*" & dtDtlQty & ")")
                dbSetCom.AppendLine(" END ")
            Next
            ' Any shortfall rolls back and returns the collected names followed by the permission
            ' message.
            dbSetCom.AppendLine(" IF @chkMsg<>'' BEGIN ROLLBACK TRANSACTION SELECT @chkMsg + N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "NoPermissionToIssueItemZeroQuantity", "")) & "' RETURN END ") 'SC160317 Manager E9 unable to issue item with zero quantity
            dbSetCom.AppendLine(" END ")
            ' 20160229 check issue item with zero quantity - END
            'PG170619 Negative balance setting (ASK before sold) / non-vital / simple checking
            If bNegativeBalance Then
                Dim mnitmStoItm As Dictionary(Of Integer, Decimal)
                Dim dtDtlDesp As Dictionary(Of Integer, String)
                mnitmStoItm = New Dictionary(Of Integer, Decimal)
                dtDtlDesp = New Dictionary(Of Integer, String)
                For i = 0 To lstOdrIndex.Count - 1
                    Dim dtOdrDtlRow = dtOdrDtl.Rows(lstOdrIndex(i))

                    If dtOdrDtlRow("mnitmid") = 0 Then Continue For

                    Dim dtDtlQty As Decimal = 0
                    If Not lstDtlid Is Nothing Then
                        For n = 0 To lstDtlid.Count - 1
                            If dtOdrDtlRow("odrdtlid") = lstDtlid(n) Then
                                dtDtlQty = dtDtlSplitQty(n)
                                Exit For
                            End If
                        Next
                    Else
                        dtDtlQty = dtOdrDtlRow("odrdtlQty")
                    End If

                    If dtDtlQty > 0 Then
                        If mnitmStoItm.ContainsKey(dtOdrDtlRow("mnitmid")) Then
                            mnitmStoItm(dtOdrDtlRow("mnitmid")) += dtDtlQty
                        Else
                            mnitmStoItm.Add(dtOdrDtlRow("mnitmid"), dtDtlQty)
                            ' The description comes from the first line of each menu item.
                            ' dtDtlDesp gets its keys in the same order as mnitmStoItm and is read
                            ' back by the same position i.
                            dtDtlDesp.Add(dtOdrDtlRow("mnitmid"), dtOdrDtlRow("odrdtlDesp1"))
                        End If
                    End If
                Next
                dbSetCom.AppendLine(" SET @chkMsg=''")
                For i = 0 To mnitmStoItm.Count - 1
                    dbSetCom.AppendLine(" SET @Count=(SELECT COUNT(*) FROM VMapMnItmStoItm WHERE mnitmid=" & mnitmStoItm.Keys(i) & " AND (" & mnitmStoItm.Values(i) & "*mapMnItmStoItmQty)>ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans WHERE TStoTrans.stoitmid=VMapMnItmStoItm.stoitmid),0)) ")
                    dbSetCom.AppendLine(" IF @Count>0 BEGIN SET @chkMsg=@chkMsg + N'" & mdDBUtil.mdSQLMkStr(dtDtlDesp.Values(i)) & "' + CHAR(13) + CHAR(10) END ")
                Next
                ' Rolls back with the heading message followed by the list of short menu items.
                dbSetCom.AppendLine(" IF @chkMsg<>'' BEGIN ROLLBACK TRANSACTION SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(13) + CHAR(10) + @chkMsg RETURN END ")
            End If

            'PG151126
            If GstTypeCode <> 5 AndAlso _
                GstTypeCode <> 3 AndAlso _
                GstTypeCode <> 7 AndAlso _
                GstTypeCode <> 8 AndAlso _
                GstTypeCode <> 9 AndAlso _
                gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                ' Optimistic concurrency check. With bVerity, the header's row version and every
                ' row version in dtOdrDtlRowVersion, not only those of the selected lines, must
                ' still match what the caller loaded. Any edit by another session since then rolls
                ' back with the refresh message.
                If bVerity Then 'PG170427 not order same time and same user id
                    dbSetCom.AppendLine(" Set @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & CLng(dtOdrHdr.Rows(0)("odrhdrRowVer64")) & ") ")
                    dbSetCom.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")

                    'PG161004 If no modification also lead to Fail need refresh.
                    For i = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                        dbSetCom.AppendLine(" Set @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & CLng(dtOdrDtlRowVersion.Rows(i)("odrdtlRowVer64")) & ") ")
                        dbSetCom.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    Next
                Else
                    ' Without bVerity, the header must still match by order number, pax and id and
                    ' be unfinished. Each selected line with a non-zero quantity must still have
                    ' the same quantity, price, paid quantity and line amount. If another terminal
                    ' has paid part of a line, odrdtlQtyPaid differs and the batch rolls back.
                    dbSetCom.AppendLine(" Set @Count=(Select count(*) From TOdrHdr Where odrhdrOrderNo=N'" & mdDBUtil.mdSQLMkStr(dtOdrHdr.Rows(0)("odrhdrOrderNo")) & "' AND odrhdrFinish=0 AND odrhdrPax=" & CLng(dtOdrHdr.Rows(0)("odrhdrPax")) & " AND odrhdrid=" & CLng(dtOdrHdr.Rows(0)("odrhdrid")) & ") ")
                    dbSetCom.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    For i = 0 To lstOdrIndex.Count - 1
                        Dim dtOdrDtlRow = dtOdrDtl.Rows(lstOdrIndex(i))
                        Dim nSplitQty As Decimal = 0
                        If Not lstDtlid Is Nothing Then
                            For n = 0 To lstDtlid.Count - 1
                                If dtOdrDtlRow("odrdtlid") = lstDtlid(n) Then
                                    nSplitQty = dtDtlSplitQty(n)
                                    Exit For
                                End If
                            Next
                        Else
                            nSplitQty = dtOdrDtlRow("odrdtlQty")
                        End If

                        If nSplitQty = 0 Then Continue For

                        dbSetCom.AppendLine(" SET @Count=(SELECT COUNT(*) FROM TOdrDtl WHERE odrdtlQty=" & mdUtil.mdVal(dtOdrDtlRow("odrdtlQty")) & " AND odrdtlPrice=" & mdUtil.mdVal(dtOdrDtlRow("odrdtlPrice")) & " AND odrdtlQtyPaid=" & mdUtil.mdVal(dtOdrDtlRow("odrdtlQtyPaid")) & " AND odrdtlLineAmt=" & mdUtil.mdVal(dtOdrDtlRow("odrdtlLineAmt")) & " AND odrdtlid=" & CLng(dtOdrDtlRow("odrdtlid")) & ") ")
                        dbSetCom.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                    Next
                End If
            End If

            If GstTypeCode <> 5 AndAlso _
                GstTypeCode <> 3 AndAlso _
                GstTypeCode <> 7 AndAlso _
                GstTypeCode <> 8 AndAlso _
                GstTypeCode <> 9 AndAlso _
                gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                If bVerity Then
                End If
            End If

            ' @TimeShiftHour is the hour of comid 4's date time. A sale before that hour is dated
            ' the previous day in trnhdrDateTrans: with 6, a sale at 02:30 belongs to the day
            ' before, and one at 07:00 to the same day.
            dbSetCom.AppendLine(" Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4) ")
            ' @hdrid is used by the final SELECTs that return the refreshed order.
            dbSetCom.AppendLine(" Set @hdrid=(" & nOdrHdrid & ") ")

            ' Receipt numbers run separately for each header type and prefix pair: MAX+1 within
            ' that pair, or 1 when none exists. With 120 the highest, this receipt is 121, and
            ' trnhdrRcpStr becomes the prefix followed by 00000121.
            dbSetCom.AppendLine(" Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & CLng(dtTrnHdr.Rows(0)("trnhdrType")) & " AND trnhdrRcpPrfx=@docPrefix),0)+1) ")
            dbSetCom.AppendLine(" Set @trndtlIndex=(0) ")
            ' StoTransid starts at MAX+1 and advances once per detail line when stock movements
            ' are written, so all stock rows for one detail line share one StoTransid; menu and
            ' BOM items can write several.
            dbSetCom.AppendLine(" SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans),0)+1) ")
            ' trnhdrid and trndtlid come from the counters in comid 188 and 189 plus one, falling
            ' back to MAX+1 when the counter is NULL or its row is missing. Both counters are
            ' written back just before COMMIT.
            dbSetCom.AppendLine(" SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) ")
            dbSetCom.AppendLine(" if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END ")
            dbSetCom.AppendLine(" Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) ")
            dbSetCom.AppendLine(" if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END ")
            'SC170808 CrmCstExtra
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                If dtOdrHdr.Rows(0)("cstid") > 1 Then
                    If mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 2 Then
                        dbSetCom.AppendLine(" SET @AutoDiscRate=(" & 0.1D & "/@PointRate); ")
                    ElseIf mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 1 Then
                        dbSetCom.AppendLine(" SET @AutoDiscRate=(ISNULL((SELECT binvestPercent FROM TBInvest WHERE cstid=" & CLng(dtOdrHdr.Rows(0)("cstid")) & ")," & 0.2D & ")/@PointRate); ")
                    Else
                        dbSetCom.AppendLine(" SET @AutoDiscRate=(0); ")
                    End If
                Else
                    dbSetCom.AppendLine(" SET @AutoDiscRate=(0); ")
                End If
            End If

            ' In this method the last argument to SQLGetDocName is False when the value is literal
            ' text, as for this user name, and True when it names a T-SQL variable, as in the
            ' per-line calls inside the loop.
            SQLGetDocName(dbSetCom, "@docUserNameid", szUserName, False)
            Dim lstCatName As List(Of Integer)
            Dim uomRate As Decimal = 0
            lstCatName = New List(Of Integer)
            ' i becomes the 1-based trndtlIndex and grows only for lines actually inserted, so the
            ' indexes run from 1 to N with no gaps; the WHILE loop below relies on this when it
            ' walks trndtlIndex from 1 to COUNT(*).
            i = 0

            ' Writes one @tblDtl row per selected line with a non-zero quantity. trndtlQty keeps
            ' the full ordered quantity and trndtlPaidQty the quantity settled now. The loop below
            ' uses both to prorate the line amount, then overwrites trndtlQty with the settled
            ' quantity.
            For n = 0 To lstOdrIndex.Count - 1
                Dim dtOdrDtlRow = dtOdrDtl.Rows(lstOdrIndex(n))
                Dim dtDtlQty As Decimal = 0
                If Not lstDtlid Is Nothing Then
                    For m = 0 To lstDtlid.Count - 1
                        If dtOdrDtlRow("odrdtlid") = lstDtlid(m) Then
                            dtDtlQty = dtDtlSplitQty(m)
                            Exit For
                        End If
                    Next
                Else
                    dtDtlQty = dtOdrDtlRow("odrdtlQty")
                End If

                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso dtOdrDtlRow("odrdtlUomRate") IsNot DBNull.Value Then
                    uomRate = dtOdrDtlRow("odrdtlUomRate")
                Else
                    uomRate = 1
                End If

                If dtDtlQty = 0 Then Continue For
                dbfields = New StringBuilder
                dbvalues = New StringBuilder
                subselect = New StringBuilder
                i += 1
                ' Going by its uses in this method, the last argument of mdDBInstString is False
                ' for a value and True for raw SQL such as GetDate(), a variable or null.
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlIndex", i, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlQty", dtOdrDtlRow("odrdtlQty"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPaidQty", dtDtlQty, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPrice", dtOdrDtlRow("odrdtlPrice"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "odrdtlid", dtOdrDtlRow("odrdtlid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "odrhdrid", nOdrHdrid, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "ktnid", dtOdrDtlRow("ktnid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlTakeAway", dtOdrDtlRow("odrdtlTakeAway"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSpCat", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPropAddAmt", dtOdrDtlRow("odrdtlPropAddAmt"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPropMinusAmt", dtOdrDtlRow("odrdtlPropMinusAmt"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPropMinusPercent", dtOdrDtlRow("odrdtlPropMinusPercent"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlLineAmt", dtOdrDtlRow("odrdtlLineAmt"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "stoitmid", dtOdrDtlRow("stoitmid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "mnitmid", dtOdrDtlRow("mnitmid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "catitmid", dtOdrDtlRow("catitmid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlCatNameid", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlLineType", dtOdrDtlRow("odrdtlLineType"), subselect, False)
                If IsDBNull(dtOdrDtlRow("odrdtlCreateTime")) Then
                    ' A line with no create time takes the server time at execution.
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlOrderTime", "GetDate()", subselect, True)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlOrderTime", CDate(dtOdrDtlRow("odrdtlCreateTime")), subselect, False)
                End If
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSyncFlag", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmPoint", dtOdrDtlRow("odrdtlRdmPoint"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmMbinfid", dtOdrDtlRow("odrdtlRdmMbinfid"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmPhoneNumberDocid", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmPsvid", dtOdrDtlRow("odrdtlRdmPsvid"), subselect, False)
                ' Zero placeholders such as the category name id, point price and phone number id
                ' are overwritten per row in the loop below; the verify fields stay zero.
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPointPrice", 0, subselect, False)

                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlIsSvcChg", dtOdrDtlRow("odrdtlIsSvcChg"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlIsGovTax", dtOdrDtlRow("odrdtlIsGovTax"), subselect, False)

                ' The line's SST code and percent are stored in the GST columns, and the loop
                ' reads them back as @trndtlGSTCode and @trndtlGSTPercent.
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlGSTCode", dtOdrDtlRow("odrdtlSSTCode"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlVerifyUserDocid", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlVerifyMethod", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlGSTPercent", dtOdrDtlRow("odrdtlSSTPercent"), subselect, False)
                ' The inclusive flag is taken from @bGSTInclusive at run time, not from the
                ' caller.
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlGSTInclusive", "@bGSTInclusive", subselect, True)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSvcPercent", dtOdrDtlRow("odrdtlSvcChgPercent"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSvcTaxPercent", 0, subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSvcTaxAmt", 0, subselect, False)
                'PG170802 fix uom qty
                If dtOdrDtl.Columns.Contains("odrdtlUomRate") AndAlso dtOdrDtlRow("odrdtlUomRate") IsNot DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlUOMRate", dtOdrDtlRow("odrdtlUomRate"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlUOMRate", 1, subselect, False)
                End If
                'PG181101 following same balance company
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "bchid", "@bchid", subselect, True)

                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp1", dtOdrDtlRow("odrdtlDesp1"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp2", dtOdrDtlRow("odrdtlDesp2"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp3", dtOdrDtlRow("odrdtlDesp3"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmPhoneNumber", dtOdrDtlRow("odrdtlRdmPhoneNumber"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlCreateUser", dtOdrDtlRow("odrdtlCreateUser"), subselect, False)
                If dtOdrDtl.Columns.Contains("odrdtlUnitName") Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlUOM", dtOdrDtlRow("odrdtlUnitName"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlUOM", "", subselect, False)
                End If
                ' Only the table variable is written here; no real table changes until the loop
                ' below.
                mdSqlTSql.mdSQLTransInsert(dbSetCom, "@tblDtl", dbfields, dbvalues)
            Next

            dbfields = New StringBuilder
            dbvalues = New StringBuilder
            subselect = New StringBuilder

            ' Walks @tblDtl by trndtlIndex from 1 to its row count. Each pass loads one row into
            ' variables, prices it, writes its stock movement, updates the order line and writes
            ' the computed values back into @tblDtl.
            dbSetCom.AppendLine(" SET @NumberRecords=(SELECT COUNT(*) FROM @tblDtl) ")
            dbSetCom.AppendLine(" SET @RowCount=(1) ")
            dbSetCom.AppendLine(" WHILE @RowCount <= @NumberRecords ")
            dbSetCom.AppendLine(" BEGIN ")

            dbSetCom.AppendLine("  SELECT @trndtlDesp1=trndtlDesp1, @trndtlDesp2=trndtlDesp2, @trndtlDesp3=trndtlDesp3, @trndtlRdmPhoneNumber=trndtlRdmPhoneNumber, @trndtlCreateUser=trndtlCreateUser, @trndtlUOM=trndtlUOM, ")
            dbSetCom.AppendLine("         @mnitmid=mnitmid, @stoitmid=stoitmid, @catitmid=catitmid, @ktnid=ktnid, @trndtlPaidQty=trndtlPaidQty, @trndtlQty=trndtlQty, @uomRate=trndtlUOMRate, @trndtlLineType=trndtlLineType, ")
            ' Commission and point fields are reset each pass to 0 and 1. The lookups below use
            ' SELECT assignment, which leaves a variable untouched when no row matches, so the
            ' previous line's value cannot carry over.
            dbSetCom.AppendLine("         @trndtlGSTCode=trndtlGSTCode, @trndtlLineAmt=trndtlLineAmt, @trndtlGSTPercent=trndtlGSTPercent, @trndtlSvcPercent=trndtlSvcPercent, @dtlid=odrdtlid, @trndtlCommission=0, @trndtlTypeCommissionPercent=1, ")
            dbSetCom.AppendLine("         @trndtlPointPrice=0, @trndtlTypePointPricePercent=1 ")
            dbSetCom.AppendLine("  FROM @tblDtl WHERE trndtlIndex=@RowCount ")

            ' Menu item branch. Cost sums the mapped stock quantity times the settled quantity
            ' times the rate times the moving average: 2 portions mapping 0.5 kg each at 8.00 per
            ' kg give 8.00.
            dbSetCom.AppendLine(" if (@mnitmid >0) BEGIN ")

            dbSetCom.AppendLine(" SET @stoitmType=0 ")
            'DUS150121
            dbSetCom.AppendLine(" SET @Cost=ISNULL((SELECT SUM(mapMnItmStoItmQty * @trndtlPaidQty * @uomRate * stoitmMvAvg) FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid),0) ")
            dbSetCom.AppendLine(" SET @trndtlRcpName=(select mnitmRcpName from TMnItem where mnitmid=@mnitmid) ")
            ' A NULL receipt name means the menu item row is gone or its name is NULL; the whole
            ' batch rolls back and names the line.
            dbSetCom.AppendLine(" if @trndtlRcpName is null begin Rollback transaction select N'Error : Item in menu deleted: ' + @trndtlDesp1 RETURN END ")
            '-----------------------
            If bShowNegativeBalance Then
            Else
                'PG160127
                dbSetCom.AppendLine(" IF @bUseGST=1 BEGIN ")
                dbSetCom.AppendLine(" SET @gstaccid=(select gstaccid from TMnItem where mnitmid=@mnitmid) ")
                dbSetCom.AppendLine(" END ELSE BEGIN ")
                dbSetCom.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR') ")
                dbSetCom.AppendLine(" END  ")
            End If

            ' Commission comes first from a price mapping whose category name equals the line's
            ' third description; a zero or missing result falls back to the menu item's own
            ' commission.
            dbSetCom.AppendLine(" SELECT @trndtlCommission=ISNULL(mapItmPriceCommission,0), @trndtlTypeCommissionPercent=mapItmPriceTypeCommissionPercent FROM TMapItmPrice where mnitmid=@mnitmid and mapItmPriceCatName=@trndtlDesp3 ")
            dbSetCom.AppendLine(" IF (@trndtlCommission=0) BEGIN SELECT @trndtlCommission=ISNULL(mnitmCommission,0), @trndtlTypeCommissionPercent=mnitmTypeCommissionPercent from TMnItem where mnitmid=@mnitmid END ")
            dbSetCom.AppendLine(" SELECT @trndtlPointPrice=mnitmPointPrice, @trndtlTypePointPricePercent=mnitmTypePointPricePercent from TMnItem where mnitmid=@mnitmid ")
            ' With no category id, the category is looked up by the item's name, otherwise by id;
            ' top 1 picks one row when several match.
            dbSetCom.AppendLine(" IF (@catitmid=0) BEGIN ")
            dbSetCom.AppendLine(" SET @catName=(select top 1 mncatHierachyName from VMapItmCatHierachy where mnitmName=@trndtlDesp1) ")
            dbSetCom.AppendLine(" END ELSE BEGIN ")
            dbSetCom.AppendLine(" SET @catName=(select top 1 mncatHierachyName from VMapItmCatHierachy where mncatid=@catitmid) ")
            dbSetCom.AppendLine(" END ")
            ' Stock item branch. BOM items (type 3) cost the settled quantity times the rate times
            ' each component's total moving average; other types use the item's own moving
            ' average. Line type 9 keeps its description as the receipt name.
            dbSetCom.AppendLine(" END ELSE if (@stoitmid >0) BEGIN ")
            dbSetCom.AppendLine(" SET @stoitmType=(select stoitmType from TStoItmAcc where stoitmid=@stoitmid) ")

            'PG181228 BOM comRate
            dbSetCom.AppendLine(" IF (@stoitmType=" & 3 & ") BEGIN ")

            'DUS150121
            dbSetCom.AppendLine(" SET @Cost=ISNULL((SELECT SUM(@trndtlPaidQty * @uomRate * stoitmTtlMvAvg) FROM VStoItmBom WHERE stoitmid=@stoitmid),0) ")

            dbSetCom.AppendLine(" END ELSE BEGIN ")

            dbSetCom.AppendLine(" SET @Cost=ISNULL((SELECT SUM(@trndtlPaidQty * @uomRate * stoitmMvAvg) FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) ")

            dbSetCom.AppendLine(" END ")

            dbSetCom.AppendLine(" IF (@trndtlLineType=" & 9 & ") BEGIN ")
            dbSetCom.AppendLine(" SET @trndtlRcpName=@trndtlDesp1 ")
            dbSetCom.AppendLine(" END ELSE BEGIN ")
            dbSetCom.AppendLine(" SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid) ")
            dbSetCom.AppendLine(" END ")
            ' Commission and points come straight from the stock item, with no price-mapping
            ' override on this branch.
            dbSetCom.AppendLine(" SELECT @trndtlCommission=ISNULL(stoitmCommission,0), @trndtlTypeCommissionPercent=stoitmTypeCommissionPercent, @trndtlPointPrice=stoitmPointPrice, @trndtlTypePointPricePercent=stoitmTypePointPricePercent FROM TStoItmAcc WHERE stoitmid=@stoitmid ")
            dbSetCom.AppendLine(" IF (@catitmid=0) BEGIN ")
            dbSetCom.AppendLine(" SET @catName=(SELECT top 1 stoitmCatName FROM VStoItmAcc WHERE stoitmName=@trndtlDesp1) ")
            dbSetCom.AppendLine(" END ELSE BEGIN ")
            dbSetCom.AppendLine(" SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid) ")
            dbSetCom.AppendLine(" END ")
            If bShowNegativeBalance Then
            Else
                ' With GST on, an empty line code falls back to the item's default GST account;
                ' otherwise the code is looked up. With GST off, the SR code is used.
                dbSetCom.AppendLine(" IF @bUseGST=1 BEGIN ")
                dbSetCom.AppendLine(" SET @gstaccid=(CASE WHEN (@trndtlGSTCode IS NULL OR @trndtlGSTCode='') THEN (select stoitmGSTSpyid from TStoItmAcc where stoitmid=@stoitmid) ELSE (select gstaccid from TGSTAcc where gstaccCode=@trndtlGSTCode) END) ")
                dbSetCom.AppendLine(" END ELSE BEGIN ")
                dbSetCom.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); ")
                dbSetCom.AppendLine(" END  ")
            End If

            ' Lines with neither a menu item nor a stock item carry no cost, commission or points.
            ' Line type 9 gets Discount as its category and, when its description is NULL, as its
            ' description too.
            dbSetCom.AppendLine(" END ELSE BEGIN ")
            dbSetCom.AppendLine(" SET @stoitmType=0 ")
            dbSetCom.AppendLine(" SET @Cost=0 ")
            dbSetCom.AppendLine(" SET @trndtlCommission=0 ")
            dbSetCom.AppendLine(" SET @trndtlTypeCommissionPercent=0 ")
            dbSetCom.AppendLine(" SET @trndtlPointPrice=0 ")
            dbSetCom.AppendLine(" SET @trndtlTypePointPricePercent=0 ")
            dbSetCom.AppendLine(" SET @catitmid=0 ")
            dbSetCom.AppendLine(" SET @catName='' ")
            dbSetCom.AppendLine(" IF (@trndtlLineType=" & 9 & ") BEGIN ")
            'PG160229 Win patch menu show "Discount" instead of "Unknown product"
            dbSetCom.AppendLine(" IF (@trndtlDesp1 IS NULL) BEGIN SET @trndtlDesp1='Discount' END ")
            dbSetCom.AppendLine(" SET @catName=N'Discount' ")
            dbSetCom.AppendLine(" END ")

            dbSetCom.AppendLine(" SET @trndtlRcpName=@trndtlDesp1")

            'Setup gst for non gst item
            If bShowNegativeBalance Then
            Else
                dbSetCom.AppendLine(" SET @gstaccid=(select gstaccid from TGSTAcc where gstaccCode=N'SR'); ")
            End If

            dbSetCom.AppendLine(" END  ")
            ' Lookups that found nothing leave NULL, which is replaced by empty text; kitchen id 0
            ' means no kitchen name.
            dbSetCom.AppendLine("  IF (@catName is null) BEGIN SET @catName='' END ")
            dbSetCom.AppendLine("  SET @KtnName=(CASE WHEN @ktnid=0 THEN N'' ELSE (select ktnName from TKitchen where ktnid=@ktnid) END) ")
            ' Each text field of the line is turned into an id, once per pass, for the id columns
            ' written back below.
            SQLGetDocName(dbSetCom, "@docid1", "@trndtlDesp1", True)
            SQLGetDocName(dbSetCom, "@docid2", "@trndtlDesp2", True)
            SQLGetDocName(dbSetCom, "@docid3", "@trndtlDesp3", True)
            SQLGetDocName(dbSetCom, "@docidRdmPhoneNumber", "@trndtlRdmPhoneNumber", True)
            SQLGetDocName(dbSetCom, "@docidCreateUser", "@trndtlCreateUser", True)
            SQLGetDocName(dbSetCom, "@docidUnit", "@trndtlUOM", True)
            SQLGetDocName(dbSetCom, "@docKtnNameid", "@KtnName", True)
            SQLGetDocName(dbSetCom, "@trndtlRcpNameid", "@trndtlRcpName", True)
            SQLGetDocName(dbSetCom, "@catNameid", "@catName", True)
            ' Prorates the ordered line amount to the settled quantity: 40.00 over 4 units with 1
            ' settled gives 10.00.
            dbSetCom.AppendLine(" SET @trndtlLineAmt=(@trndtlLineAmt / @trndtlQty * @trndtlPaidQty) ")
            ' Service charge on the prorated amount, kept to 4 places: 10.00 at 10 percent gives
            ' 1.0000.
            dbSetCom.AppendLine(" SET @trndtlSvcAmt=ROUND((@trndtlLineAmt * @trndtlSvcPercent / 100)," & 4 & ") ")
            'PG160127
            dbSetCom.AppendLine(" IF (@bGSTInclusive=1) BEGIN ")
            'PG170419
            dbSetCom.AppendLine("   SET @trndtlGSTAmt=ROUND(((@trndtlLineAmt + @trndtlSvcAmt) / (@trndtlGSTPercent + 100) * @trndtlGSTPercent)," & 4 & ") ")
            ' Inclusive GST is extracted from the amount plus the service charge: 10.00 plus 1.00
            ' at 6 percent gives 11/106*6 = 0.6226. The GST line and receipt amounts stay at
            ' 10.00, and the net line amount becomes 9.3774.
            dbSetCom.AppendLine("   SET @trndtlGSTLineAmt=@trndtlLineAmt ")
            dbSetCom.AppendLine("   SET @trndtlRcpLineAmt=@trndtlLineAmt ") 'PG170612 rcp for checkbill (discount rounding)
            dbSetCom.AppendLine("   SET @trndtlLineAmt=@trndtlLineAmt-@trndtlGSTAmt ")
            dbSetCom.AppendLine(" END ELSE BEGIN ")
            'PG170419
            dbSetCom.AppendLine("   SET @trndtlGSTAmt=ROUND((@trndtlLineAmt * @trndtlGSTPercent / 100)," & 4 & ") ")
            ' Exclusive GST is added on top: 10.00 at 6 percent gives 0.6000 and a GST line amount
            ' of 10.6000, while the net and receipt amounts stay at 10.00.
            dbSetCom.AppendLine("   SET @trndtlGSTLineAmt=@trndtlLineAmt+@trndtlGSTAmt ")
            dbSetCom.AppendLine("   SET @trndtlRcpLineAmt=@trndtlLineAmt ") 'PG170612 rcp for checkbill (discount rounding)
            dbSetCom.AppendLine(" END ")
            ' Percentage commission applies to the net line amount, after any inclusive GST is
            ' removed; fixed commission is per settled unit. 5 percent of 10.00 gives 0.50, and a
            ' fixed 0.30 on 2 units gives 0.60.
            dbSetCom.AppendLine(" SET @trndtlCommission=(CASE WHEN (@trndtlTypeCommissionPercent=1) THEN ((@trndtlLineAmt/100)*@trndtlCommission) ELSE (@trndtlCommission*@trndtlPaidQty) END) ")
            ' Under that key code, line type 15 keeps the point value loaded from the item.
            ' Percentage points on odrhdrCstSchType 2 orders first gross the line up by 100/90, so
            ' 90.00 at 10 percent gives 10.00. Fixed points are per unit times the rate, and both
            ' results are then multiplied by @AutoDiscRate. Other key codes use the plain
            ' percentage or per-unit formula.
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                dbSetCom.AppendLine(" IF (@trndtlLineType<>" & 15 & ") BEGIN ")
                dbSetCom.AppendLine(" if (@trndtlTypePointPricePercent=1) BEGIN ")
                If mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")) = 2 Then
                    dbSetCom.AppendLine(" SET @trndtlPointPrice=((@trndtlLineAmt*100/90)*(@trndtlPointPrice/100)) ")
                Else
                    dbSetCom.AppendLine(" SET @trndtlPointPrice=(@trndtlLineAmt*(@trndtlPointPrice/100)) ")
                End If
                dbSetCom.AppendLine(" END ELSE BEGIN ")
                dbSetCom.AppendLine(" SET @trndtlPointPrice=(@trndtlPointPrice*@trndtlPaidQty*@uomRate) ")
                dbSetCom.AppendLine(" END  ")
                dbSetCom.AppendLine(" SET @trndtlPointPrice=(@trndtlPointPrice*@AutoDiscRate) ")
                dbSetCom.AppendLine(" END  ")
            Else
                dbSetCom.AppendLine(" SET @trndtlPointPrice=(CASE WHEN (@trndtlTypePointPricePercent=1) THEN ((@trndtlLineAmt/100)*@trndtlPointPrice) ELSE (@trndtlPointPrice*@trndtlPaidQty*@uomRate) END) ")
            End If
            ' Writes the computed values back into the current @tblDtl row, with
            ' trndtlIndex=@RowCount as the condition. trndtlQty is replaced by the settled
            ' quantity, so the TTrnDtl row records only what this receipt covers.
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrid", "@trnhdrid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlid", "@trndtlid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp1id", "@docid1", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp2id", "@docid2", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlDesp3id", "@docid3", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "catitmid", "@catitmid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRcpNameid", "@trndtlRcpNameid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlKtnNameid", "@docKtnNameid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlCatNameid", "@catNameid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlCost", "@Cost", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlPointPrice", "@trndtlPointPrice", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlCommission", "@trndtlCommission", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlOrderByUserDocid", "@docidCreateUser", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlRcpLineAmt", "@trndtlRcpLineAmt", subselect, True) 'PG170612 rcp for checkbill (discount rounding)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlLineAmt", "@trndtlLineAmt", subselect, True)
            'PG160127
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlGSTAmt", "@trndtlGSTAmt", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlSvcAmt", "@trndtlSvcAmt", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlUOMDocid", "@docidUnit", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trndtlQty", "@trndtlPaidQty", subselect, True)
            mdSqlTSql.mdSQLTransSet(dbSetCom, "@tblDtl", subselect, "trndtlIndex=@RowCount")
            ' Stock movements are skipped under that key code. Line type 7 reverses direction:
            ' @stoQty is negative, so the inserted quantity -(@stoQty) adds stock, with types 15
            ' and 14 instead of 9 and 1.
            If clsKeyCode.GetKeyCode = "ChkE46" Then
            Else
                'PG151126
                dbSetCom.AppendLine(" IF (@trndtlLineType=" & 7 & ") BEGIN ")
                dbSetCom.AppendLine(" SET @stoQty=(-1*@trndtlPaidQty*@uomRate) ")
                dbSetCom.AppendLine(" SET @mnTranType=" & 15 & " ")
                dbSetCom.AppendLine(" SET @stoTranType=" & 14 & " ")
                dbSetCom.AppendLine(" END ELSE BEGIN ")
                dbSetCom.AppendLine(" SET @stoQty=(@trndtlPaidQty*@uomRate) ")
                dbSetCom.AppendLine(" SET @mnTranType=" & 9 & " ")
                dbSetCom.AppendLine(" SET @stoTranType=" & 1 & " ")
                dbSetCom.AppendLine(" END ")
                ' A menu item writes one row per mapped stock item, and a BOM item one row per
                ' component, scaled by component quantity and rate. A plain item writes one row,
                ' and other stock types write none.
                dbSetCom.AppendLine(" if (@mnitmid >0) BEGIN ")
                dbSetCom.AppendLine(" INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                'PG161222 Rank 1 final tuning for stock management module
                dbSetCom.AppendLine(" (SELECT @StoTransid, -(mapMnItmStoItmQty * @stoQty), stoitmMvAvg ,stoitmid,mnitmid,0, @trnhdrid, @trndtlid,@mnTranType,@docid2,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid) ")
                dbSetCom.AppendLine(" END ELSE if (@stoitmid >0) BEGIN ")
                'PG181228 BOM comRate
                dbSetCom.AppendLine("  if (@stoitmType=" & 3 & ") BEGIN ")
                dbSetCom.AppendLine("    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                dbSetCom.AppendLine("    (SELECT @StoTransid, -(stoitmbomQty*stoitmuomRate*@stoQty), stoitmTtlMvAvg ,stoitmbomMapItmid,0,0, @trnhdrid, @trndtlid,@stoTranType,@docid2,GetDate(),ktnid,@docUserNameid,@bchid,0 FROM VStoItmBom WHERE stoitmid=@stoitmid) ")
                dbSetCom.AppendLine("  END ELSE IF (@stoitmType=" & 0 & ") BEGIN ")
                ' A plain item sold past its balance is still written but flagged in
                ' StoTransIsNegBal: a balance of 3 with 5 sold gives -2, so the flag is 1.
                dbSetCom.AppendLine("    IF (((SELECT ISNULL(SUM(StoTransQty),0) from TStoTrans where stoitmid=@stoitmid)-(@stoQty))<0) BEGIN SET @IsNegaBal=1 END ELSE BEGIN SET @IsNegaBal=0 END ")
                dbSetCom.AppendLine("    SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid),0) ")
                dbSetCom.AppendLine("    INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid,StoTransIsNegBal) ")
                dbSetCom.AppendLine("    VALUES (@StoTransid, -(@stoQty), @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid,@stoTranType,@docid2,GetDate(),@ktnid,@docUserNameid,@bchid,@IsNegaBal) ")
                dbSetCom.AppendLine("  END  ")
                dbSetCom.AppendLine(" END  ")
                dbSetCom.AppendLine(" SET @StoTransid=@StoTransid + 1 ")
            End If
            ' Rechecks on the server, still under the lock, that the settled quantity does not
            ' push paid past ordered. Ordered 3, paid 2 and settling 2 gives 4, which rolls back
            ' with the refresh message. Only after this check is odrdtlQtyPaid advanced.
            dbSetCom.AppendLine(" IF (select case when odrdtlQty<(odrdtlQtyPaid+@trndtlPaidQty) then 1 else 0 end from TOdrDtl WHERE odrdtlid=@dtlid)=1 ")
            dbSetCom.AppendLine(" BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            dbSetCom.AppendLine(" UPDATE TOdrDtl SET odrdtlQtyPaid=odrdtlQtyPaid+@trndtlPaidQty WHERE odrdtlid=@dtlid")
            ' Advances the id and row counters and adds this line's points, cost, GST and service
            ' charge to the header totals.
            dbSetCom.AppendLine("  SET @trndtlid=@trndtlid + 1 ")
            dbSetCom.AppendLine("  SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice ")
            dbSetCom.AppendLine("  SET @TotalCost=(@TotalCost+@Cost) ")
            dbSetCom.AppendLine("  SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) ")
            dbSetCom.AppendLine("  SET @TotalSvcAmt=(@TotalSvcAmt+@trndtlSvcAmt) ")
            dbSetCom.AppendLine("  SET @RowCount = @RowCount + 1 ")

            dbSetCom.AppendLine(" END ")
            ' All priced rows go to TTrnDtl in one statement, in trndtlIndex order.
            dbSetCom.AppendLine(" INSERT INTO TTrnDtl (" & szDtlColName & ") ")
            dbSetCom.AppendLine(" SELECT " & szDtlColName & " FROM @tblDtl ORDER BY trndtlIndex ")

            ' Under that key code, a header point total of 100 or less is cleared.
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                dbSetCom.AppendLine("IF @trnhdrPointPrice<=100 BEGIN SET @trnhdrPointPrice=0 END ; ")
            End If


            dbfields = New StringBuilder
            dbvalues = New StringBuilder
            subselect = New StringBuilder

            ' Header text fields become ids; the machine name comes from GetCashierMachineName,
            ' and the device name is szDevName or, when that is empty, the local machine name.
            Dim szCommandCondition As String = dtOdrHdr.Rows(0)("odrhdrOrderNo")
            SQLGetDocName(dbSetCom, "@docOrderNoid", szCommandCondition, False)
            SQLGetDocName(dbSetCom, "@docCardNumid", dtTrnHdr.Rows(0)("CardNum"), False)
            SQLGetDocName(dbSetCom, "@docBillUserid", dtOdrHdr.Rows(0)("BillUserName"), False)
            SQLGetDocName(dbSetCom, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)

            'SC170119 enable device name record
            If szDevName = "" Then
                SQLGetDocName(dbSetCom, "@docDevNameid", Environment.MachineName, False)
            Else
                SQLGetDocName(dbSetCom, "@docDevNameid", szDevName, False)
            End If

            ' ROUND with a non-zero third argument truncates, so 12.9 points are stored as 12.
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPointPrice", "ROUND(@trnhdrPointPrice,0,1)", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrOrderNoDocid", "@docOrderNoid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCreateDate", "GetDate()", subselect, True)
            ' Header totals come from dtTrnHdr rounded to 2 places, while the tax and service fees
            ' use the per-line sums computed on the server, also rounded to 2 places. The header's
            ' own service and tax percentages are stored as 0.
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrTotalAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrTotalAmt")), 2), subselect, False)
            If dtTrnHdr.Columns.Contains("trnhdrRemarks") AndAlso Not dtTrnHdr.Rows(0)("trnhdrRemarks") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRemarks", dtTrnHdr.Rows(0)("trnhdrRemarks"), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRemarks", "", subselect, False)
            End If

            'PG170519
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrTaxFee", "ROUND(@TotalGSTAmt,2)", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrServiceFee", "ROUND(@TotalSvcAmt,2)", subselect, True)

            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPymRecvAmt", dtTrnHdr.Rows(0)("trnhdrPymRecvAmt"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPymChgAmt", dtTrnHdr.Rows(0)("trnhdrPymChgAmt"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPymNoDocid", "@docCardNumid", subselect, True)
            ' Invoices also get no TTrnPym rows below.
            If dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice Then 'At Invoice operation, no payment in Invoice
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPymType", 0, subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPymType", dtTrnHdr.Rows(0)("trnhdrPymType"), subselect, False)
            End If
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrServicePercent", 0, subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrTaxPercent", 0, subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrGrossAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrGrossAmt")), 2), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRoundAmt", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2), subselect, False)
            ' The same difference as the earlier DiffRound check.
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRounding", clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2) - clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrTotalAmt")), 2), subselect, False)
            AdjRoundAmt = clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrRoundAmt")), 2)

            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrHide", dtTrnHdr.Rows(0)("trnhdrHide"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "cstid", dtOdrHdr.Rows(0)("cstid"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrPax", dtOdrHdr.Rows(0)("odrhdrPax"), subselect, False)
            'SC170210 Negative Percentage Bug
            Dim dPercent As Decimal
            Dim dPercentAfter As Decimal
            Dim dGross As Decimal
            ' dPercent and dPercentAfter hold amounts, not percentages. Before tax, a positive
            ' percentage applies to gross, so 100.00 at 10 gives 10.00; otherwise the fixed amount
            ' is used. After tax, a positive percentage applies to gross minus that discount plus
            ' dtTrnHdr's tax and service fees, rounded: 100 - 10 + 5.40 + 9.00 = 104.40, and 5
            ' percent of that is 5.22.
            dGross = dtTrnHdr.Rows(0)("trnhdrGrossAmt")
            'SC170807 Percentage bug--- surface
            If dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") > 0 Then
                dPercent = clsCommon.Round(CDec(dGross / 100 * dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax")), 2)
            Else
                dPercent = dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax")
            End If

            If dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") > 0 Then
                dGross = clsCommon.Round(CDec(dtTrnHdr.Rows(0)("trnhdrGrossAmt") - dPercent + dtTrnHdr.Rows(0)("trnhdrTaxFee") + dtTrnHdr.Rows(0)("trnhdrServiceFee")), 2)
                dPercentAfter = clsCommon.Round(CDec(dGross / 100 * dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax")), 2)
            Else
                dPercentAfter = dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax")
            End If

            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrMinusAmtBeforeTax", dPercent, subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrMinusAmtAfterTax", dPercentAfter, subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax"), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrVoidDate", "null", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCreateUserDocid", "@docUserNameid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrBillUserDocid", "@docBillUserid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrMachineNameid", "@docMachineNameid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrVoidUserDocid", 0, subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCost", "@TotalCost", subselect, True)
            ' Business date at midnight: the previous day before @TimeShiftHour, otherwise today.
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrType", dtTrnHdr.Rows(0)("trnhdrType"), subselect, False)

            ' With the queue-number type Manual or Auto, the reference number is the order's table
            ' reference; otherwise it is the header's own trnhdrRefNo. Missing values become empty
            ' text.
            If NoGstPymType = enumQueueNoType.Manual OrElse NoGstPymType = enumQueueNoType.Auto Then
                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso Not dtOdrHdr.Rows(0)("odrhdrTblRefNo") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRefNo", dtOdrHdr.Rows(0)("odrhdrTblRefNo"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRefNo", "", subselect, False)
                End If
            Else
                If dtTrnHdr.Columns.Contains("trnhdrRefNo") AndAlso Not dtTrnHdr.Rows(0)("trnhdrRefNo") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRefNo", dtTrnHdr.Rows(0)("trnhdrRefNo"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRefNo", "", subselect, False)
                End If
            End If

            If dtTrnHdr.Columns.Contains("trnhdrCollectDate") AndAlso Not dtTrnHdr.Rows(0)("trnhdrCollectDate") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCollectDate", dtTrnHdr.Rows(0)("trnhdrCollectDate"), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCollectDate", "null", subselect, True)
            End If

            'SC170808 CrmCstExtra
            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCstSchType", mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrCstSchType", 0, subselect, False)
            End If
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), subselect, False)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrid", "@trnhdrid", subselect, True)
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRcpid", "@trnhdrRcpid", subselect, True)
            ' 20170125 length limited to 20 char so trnhdrRcpStr is shown correctly in trnhdr and rcpHist
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", subselect, True)

            'PG160219
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrRcpPrfx", "@docPrefix", subselect, True)
            'PG170106----------
            If dtOdrHdr.Columns.Contains("odrhdrDvAddr") AndAlso Not dtOdrHdr.Rows(0)("odrhdrDvAddr") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDvAddr", dtOdrHdr.Rows(0)("odrhdrDvAddr"), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDvAddr", "", subselect, False)
            End If
            If dtOdrHdr.Columns.Contains("odrhdrDvMemo") AndAlso Not dtOdrHdr.Rows(0)("odrhdrDvMemo") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDvMemo", dtOdrHdr.Rows(0)("odrhdrDvMemo"), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDvMemo", "", subselect, False)
            End If
            'SC170821 Added e-order ref no
            If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") AndAlso Not dtOdrHdr.Rows(0)("odrhdrEodrRefNo") Is DBNull.Value Then
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrEodrRefNo", dtOdrHdr.Rows(0)("odrhdrEodrRefNo"), subselect, False)
            Else
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrEodrRefNo", "", subselect, False)
            End If
            'PG181101 Add Bchid
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "bchid", "@bchid", subselect, True)

            'Remember Dev Name
            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrDevNameDocid", "@docDevNameid", subselect, True)

            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrTaxType", 0, subselect, False)

            ' Under that key code, the registry value Factory is stored through an id in
            ' trnhdrStrid1.
            If clsKeyCode.GetKeyCode = "K5YqH" Then
                SQLGetDocName(dbSetCom, "@docTrnHdrStr1id", mdRegistry.mdRegGetLocalMachineString("Factory", ""), False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrStrid1", "@docTrnHdrStr1id", subselect, True)
            End If

            ' The header is inserted after the detail rows that point to @trnhdrid; both run
            ' inside the same transaction.
            mdSqlTSql.mdSQLTransInsert(dbSetCom, "TTrnHdr", dbfields, dbvalues)

            'PG150106
            If dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice Then
            ElseIf Not dtPym Is Nothing AndAlso dtPym.Rows.Count > 0 Then
                For i = 0 To dtPym.Rows.Count - 1    'SC151229
                    dbfields = New StringBuilder
                    dbvalues = New StringBuilder
                    subselect = New StringBuilder
                    'PG170106
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrid", "@trnhdrid", subselect, True)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymType", dtPym.Rows(i)("trnpymType"), subselect, False)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "pymtypeid", dtPym.Rows(i)("trnpymType"), subselect, False)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymAmt", dtPym.Rows(i)("trnpymAmt"), subselect, False)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymNo", dtPym.Rows(i)("trnpymNo"), subselect, False)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "bchid", "@bchid", subselect, True)
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymCreateDate", "GETDATE()", subselect, True) 'PG161222
                    If dtPym.Rows(i)("trnpymType") = nCrCardPymType OrElse dtPym.Rows(i)("trnpymType") = nQRPymType Then ' SC170705
                        'for EDC purpose and QR Code
                        If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso Not dtTrnHdr.Rows(0)("trnpymUniqueId") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymUniqueId", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTerminalId") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTerminalId", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso Not dtTrnHdr.Rows(0)("trnpymApprovalCode") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymApprovalCode", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymInvNo") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymInvNo", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerId") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerId", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerName") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerName", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTranId") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTranId", "", subselect, False)
                        End If
                        If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymRefNo") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), subselect, False)
                        Else
                            mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymRefNo", "", subselect, False)
                        End If

                    Else
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymUniqueId", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTerminalId", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymApprovalCode", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymInvNo", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerId", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerName", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTranId", "", subselect, False)
                        mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymRefNo", "", subselect, False)
                    End If
                    mdSqlTSql.mdSQLTransInsert(dbSetCom, "TTrnPym", dbfields, dbvalues)
                Next

            Else 'PG160202
                ' Without dtPym rows, one payment is written for the header's payment type and its
                ' trnhdrRoundAmt, and the terminal response fields are copied from dtTrnHdr
                ' whatever the payment type.
                dbfields = New StringBuilder
                dbvalues = New StringBuilder
                subselect = New StringBuilder
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnhdrid", "@trnhdrid", subselect, True) 'PG170106
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymType", dtTrnHdr.Rows(0)("trnhdrPymType"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "pymtypeid", dtTrnHdr.Rows(0)("trnhdrPymType"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymAmt", dtTrnHdr.Rows(0)("trnhdrRoundAmt"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymNo", dtTrnHdr.Rows(0)("CardNum"), subselect, False)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "bchid", "@bchid", subselect, True)
                mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymCreateDate", "GETDATE()", subselect, True) 'PG161222
                'PG-3, Below all fields follow dtTrnHdr because no sync with server to catch response(response fields)
                'STP-201606271
                If dtTrnHdr.Columns.Contains("trnpymUniqueId") AndAlso Not dtTrnHdr.Rows(0)("trnpymUniqueId") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymUniqueId", dtTrnHdr.Rows(0)("trnpymUniqueId"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymUniqueId", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymTerminalId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTerminalId") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTerminalId", dtTrnHdr.Rows(0)("trnpymTerminalId"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTerminalId", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymApprovalCode") AndAlso Not dtTrnHdr.Rows(0)("trnpymApprovalCode") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymApprovalCode", dtTrnHdr.Rows(0)("trnpymApprovalCode"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymApprovalCode", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymInvNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymInvNo") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymInvNo", dtTrnHdr.Rows(0)("trnpymInvNo"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymInvNo", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymIssuerId") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerId") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerId", dtTrnHdr.Rows(0)("trnpymIssuerId"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerId", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymIssuerName") AndAlso Not dtTrnHdr.Rows(0)("trnpymIssuerName") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerName", dtTrnHdr.Rows(0)("trnpymIssuerName"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymIssuerName", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymTranId") AndAlso Not dtTrnHdr.Rows(0)("trnpymTranId") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTranId", dtTrnHdr.Rows(0)("trnpymTranId"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymTranId", "", subselect, False)
                End If
                If dtTrnHdr.Columns.Contains("trnpymRefNo") AndAlso Not dtTrnHdr.Rows(0)("trnpymRefNo") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymRefNo", dtTrnHdr.Rows(0)("trnpymRefNo"), subselect, False)
                Else
                    mdDBUtil.mdDBInstString(dbfields, dbvalues, "trnpymRefNo", "", subselect, False)
                End If
                mdSqlTSql.mdSQLTransInsert(dbSetCom, "TTrnPym", dbfields, dbvalues)

            End If
            'SC190318 To determine the rcpid to pntid
            If (nTrnHdrEType And 512) <> 0 OrElse (nTrnHdrEType And 65536) <> 0 Then
                ' Links the deposit header to this transaction, which is what makes the deposit
                ' check near the start of the batch refuse a second use.
                If dtTrnHdr.Columns.Contains("trnhdrDpstRefid") AndAlso Not dtTrnHdr.Rows(0)("trnhdrDpstRefid") Is DBNull.Value Then
                    dbSetCom.AppendLine(" UPDATE TTrnHdr SET trnhdrDpstRefid=@trnhdrid where trnhdrid=" & CLng(dtTrnHdr.Rows(0)("trnhdrDpstRefid")))
                End If
            End If
            ' Purges finished orders before this order is marked finished, so the order settled
            ' now is not removed by this call and the final SELECTs can still return it.
            ' bDeleteOdrRec removes all finished orders; otherwise only those older than
            ' constDeleteDay days go.
            If bDeleteOdrRec Then
                dbSetCom.AppendLine(" delete from TOdrHdr where odrhdrFinish=1  ")
            Else
                dbSetCom.AppendLine(" delete from TOdrHdr where odrhdrFinish=1 and GetDate()>DateADD(day," & constDeleteDay & ",odrhdrTime) ")
            End If
            ' The order is finished when every line is fully paid: with 3 lines and 2 paid in full
            ' the flag is 0, and with all 3 it is 1. An order with no lines counts as finished.
            dbSetCom.AppendLine(" SET @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & nOdrHdrid & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & nOdrHdrid & ")) THEN  1 ELSE 0 end) ")
            dbSetCom.AppendLine(" UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit ) WHERE odrhdrid=" & nOdrHdrid)
            ' Stores the last ids used. @trndtlid is one past the last detail after the loop,
            ' hence the -1: counter 500 and three lines give details 501 to 503 and store 503.
            dbSetCom.AppendLine(" UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188)
            dbSetCom.AppendLine(" UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189)
            dbSetCom.AppendLine(" COMMIT TRANSACTION ")

            ' Runs after COMMIT, outside the transaction. It removes details whose header was
            ' purged, plus TPntHdr rows older than constDeleteKtnHour hours and their details.
            dbSetCom.AppendLine(" delete TOdrDtl from TOdrDtl LEFT OUTER JOIN  TOdrHdr  ON TOdrDtl.odrhdrid = TOdrHdr.odrhdrid where TOdrHdr.odrhdrid is null ")

            dbSetCom.AppendLine(" delete from TPntHdr where  GetDate()>DateADD(hh," & constDeleteKtnHour & ",pnthdrCreateTime)  ")
            dbSetCom.AppendLine(" delete TPntDtl from TPntDtl LEFT OUTER JOIN  TPntHdr  ON TPntDtl.pnthdrid = TPntHdr.pnthdrid where TPntHdr.pnthdrid is null ")
            ' Three result sets close the batch and are read by position: the order header with
            ' its row version as bigint, the order details, and the new trnhdrid.
            dbSetCom.AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=@hdrid ")
            'PG161004 New Row Ver
            dbSetCom.AppendLine(" Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from TOdrDtl where odrhdrid=@hdrid ")
            dbSetCom.AppendLine(" Select @trnhdrid ")

            ' Logs the elapsed time through LogException, first for the building stage and then
            ' for the server run.
            ts = Now - dtStartTime
            clsCommon.LogException("-----SplitCashNew 1---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            dtStartTime = Now 'For debug

            ' The whole batch runs in this single call, and each result set it selects becomes a
            ' table of dsData, in order.
            mdSqlComm.mdSQLFillData(dbSetCom.ToString(), dsData, Nothing)

            ts = Now - dtStartTime
            clsCommon.LogException("-----SplitCashNew 2---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            dtStartTime = Now 'For debug

        Catch ex As Exception
            ' The rethrown message names the stage and the file line of the first stack frame,
            ' which can lie inside a helper called from here; the original exception stays as
            ' InnerException.
            Dim st As StackTrace = New StackTrace(ex, True)
            Throw New Exception("SplitCashNew - mdSQLFillData - Line: " & st.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try

        Try
            ' No result table at all is reported as an internal error.
            If dsData.Tables.Count = 0 Then
                szErr = "E5 : Internal Error."
                bSuccess = False
                GoTo FuncExit
            End If

            ' The code reads a single table as the message from a failed server check (version,
            ' clock, lock, deposit, stock, deleted item or refresh); each of those paths has
            ' rolled back or stopped before the transaction began.
            If dsData.Tables.Count = 1 Then
                szErr = dsData.Tables(0).Rows(0)(0)
                bSuccess = False
                GoTo FuncExit
            End If

            'SC170822 Added e-order auto end
            If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso Not dtOdrHdr.Rows(0)("odrhdrEodrRefid") Is DBNull.Value AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso mdUtil.mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 0 Then
                Try
                    clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), enumEOrder_SetTransDate.EndDate)
                Catch ex As Exception
                    clsCommon.LogException("SplitCashNew.SetTrnHdrDate.Error : ", ex)
                End Try
            End If

            If GstTypeCode <> 5 AndAlso _
                GstTypeCode <> 3 AndAlso _
                GstTypeCode <> 7 AndAlso _
                GstTypeCode <> 8 AndAlso _
                GstTypeCode <> 9 AndAlso _
                gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                ' These caller-side header values are kept across the Clear and Merge and written
                ' back, so the reloaded row still carries them; CreateUserName is read without a
                ' NULL check.
                Dim bSplitBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrSplitBill")), False, dtOdrHdr.Rows(0)("odrhdrSplitBill"))
                Dim bMultiTableBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0)("odrhdrMultiTableBill"))
                Dim szCreateUserName As String = dtOdrHdr.Rows(0)("CreateUserName")
                Dim szBillUserName As String = If(IsDBNull(dtOdrHdr.Rows(0)("BillUserName")), "", dtOdrHdr.Rows(0)("BillUserName"))
                Dim szTableNo As String = If(IsDBNull(dtOdrHdr.Rows(0)("TableNo")), "", dtOdrHdr.Rows(0)("TableNo"))
                dtOdrHdr.Clear()
                ' MissingSchemaAction.Ignore keeps the caller's columns; columns the server row
                ' lacks stay empty until restored below.
                dtOdrHdr.Merge(dsData.Tables(0), False, MissingSchemaAction.Ignore)
                dtOdrHdr.Rows(0)("odrhdrSplitBill") = bSplitBill
                dtOdrHdr.Rows(0)("odrhdrMultiTableBill") = bMultiTableBill
                dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
                dtOdrHdr.Rows(0)("CreateUserName") = szCreateUserName
                dtOdrHdr.Rows(0)("TableNo") = szTableNo
                ' Details are refreshed from the second result through mdDataTableRefresh, and the
                ' row-version table is replaced, so the next row-version check compares against
                ' the versions just written.
                mdTools.mdDataTableRefresh(dsData.Tables(1), dtOdrDtl, "odrdtlIndex", False, True)
                dtOdrDtlRowVersion.Clear()
                dtOdrDtlRowVersion.Merge(dsData.Tables(1), True, MissingSchemaAction.Ignore)
            End If

            ' The third result, the new trnhdrid, is appended for the caller.
            lstPntHdrid.Add(dsData.Tables(2).Rows(0)(0))

            bSuccess = True

            ts = Now - dtStartTime
            clsCommon.LogException("-----SplitCashNew 2---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)
            dtStartTime = Now 'For debug

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace(ex, True)
            Throw New Exception("SplitCashNew - DataSet Table - Line: " & st.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try
' Error results jump here with bSuccess still False.
FuncExit:
        Return bSuccess

    End Function

End Class
