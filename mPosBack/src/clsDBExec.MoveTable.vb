' Builds one T-SQL batch that moves, joins or splits an order's lines between tables, runs it, and
' then reloads the caller's DataTables from what the batch returns. The VB code first makes some
' checks and prepares column lists. It then writes the batch in this order: declarations, an
' exclusive application lock inside a transaction, row-version and kitchen-state checks, resolving
' the destination, per-line updates (with new TPntHdr/TPntDtl rows where needed), header changes,
' commit, and the final selects. A failed check in SQL makes the batch return a single one-column
' message table. Success returns three tables (header, lines, new pnthdrid values), which are
' merged back into the ByRef tables before external reference ids are synced.
Imports mPosBack.mdTools
Imports mPosBack.mdConst
Imports mPosBack.mdSqlComm
Imports mPosBack.mdDBUtil
Imports mPosBack.mdUtil
Imports mPosBack.mdSqlTSql
Imports mPosBack.clsSQLConn


Partial Public Class clsDBExec

    ''' <summary>
    ''' szCmd selects "MoveTable", "JoinTable" or "SplitTable". szDstTbl is a comma-separated list
    ''' of table numbers, or empty to have one generated. nOdrHdrID is the target order for
    ''' JoinTable. lstOdrid and lstOdrQty are parallel lists giving the split quantity per odrdtlid
    ''' for SplitTable. Returns True after refreshing dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion and
    ''' lstPntHdrid, or False with szErr holding the message.
    ''' </summary>
    Public Shared Function MoveTable(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable,
                                        ByRef dtOdrDtlRowVersion As DataTable, ByVal szDstTbl As String, ByVal nOdrHdrID As Integer,
                                        ByVal szCmd As String,
                                        ByVal szUserName As String,
                                        ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), ByVal lstOdrid As List(Of Integer), ByVal lstOdrQty As List(Of Decimal)) As Boolean
        Dim szSqlM As String = ""
        Dim lstTS As New List(Of String)
        Dim dsTemp As DataSet
        Dim szDestTable As String
        Dim szSqlFieldValues As String
        Dim bJoinTableWithMnStoItm As Boolean = False
        Dim szDtlListDtl As String = ""
        Dim szDtlListHdr As String = ""
        Dim bNewTG As Boolean = False
        Dim bSameTG As Boolean = False
        Dim tempdt As DataTable = New DataTable
        Dim szMT As String

        szMT = "" & _
        " Select comInt32 From TCommon Where comid=" & 145 & " "
        mdSqlComm.mdSQLFillData(szMT, tempdt)
        ' The first cell of this TCommon row decides, further down, whether lines that already
        ' have a pnthdrid get a new TPntHdr/TPntDtl pair or just keep their existing references.
        Dim bAllowMoveTableItmSelectPreparing As Boolean = tempdt.AsEnumerable()(0)(0)

        szDestTable = szDstTbl

        If szCmd = "MoveTable" Then
            ' Runs client-side before any SQL. Every requested table number is compared with every
            ' comma-separated entry in odrhdrOrderNo of the other unfinished orders. For example,
            ' with "5,6" requested and another open order holding "6", the call fails here with
            ' the FailTable/InUse message for 6.
            Dim aryStr() As String = szDstTbl.Split((New String() {","}), StringSplitOptions.RemoveEmptyEntries)
            dsTemp = New DataSet
            szMT = " select  odrhdrid, odrhdrOrderNo from TOdrHdr where odrhdrFinish=0  and  odrhdrid <>" & dtOdrHdr.Rows(0)("odrhdrid") & "; "
            szMT += " select  odrhdrid, odrhdrOrderNo,odrhdrTblGrp from TOdrHdr where odrhdrid =" & dtOdrHdr.Rows(0)("odrhdrid") & "; "

            mdSqlComm.mdSQLFillData(szMT, dsTemp)

            For i As Integer = 0 To aryStr.Length - 1
                For j As Integer = 0 To dsTemp.Tables(0).Rows.Count - 1
                    Dim aryOdrNo() As String = dsTemp.Tables(0).Rows(j)("odrhdrOrderNo").Split((New String() {","}), StringSplitOptions.RemoveEmptyEntries)
                    For k As Integer = 0 To aryOdrNo.Length - 1
                        If aryStr(i) = aryOdrNo(k) Then
                            szErr = mdTools.mdGetLangString("Global", "FailTable", "") & aryOdrNo(k) & mdTools.mdGetLangString("Global", "InUse", "")
                            Return False
                        End If
                    Next
                Next
            Next

            ' For one destination, a current odrhdrTblGrp above 0 sets bSameTG, which later writes
            ' odrhdrTblGrp back to 0. For two or more, the first entry becomes szDestTable (used
            ' for TableNo after success), and bNewTG is set only when the order has no
            ' odrhdrTblGrp yet.
            If aryStr.Length = 1 Then
                If dsTemp.Tables(1).Rows(0)("odrhdrTblGrp") > 0 Then
                    bSameTG = True
                End If
            ElseIf aryStr.Length >= 2 Then
                szDestTable = aryStr(0)
                If dsTemp.Tables(1).Rows(0)("odrhdrTblGrp") = 0 Then
                    bNewTG = True
                End If
            End If

        End If

        ' Only SplitTable uses column lists. The names put in lstTS are the columns that the split
        ' INSERT statements write explicitly. szDtlListDtl and szDtlListHdr are appended after
        ' them in both the column list and the SELECT list.
        If szCmd = "MoveTable" Then
        ElseIf szCmd = "JoinTable" Then
        ElseIf szCmd = "SplitTable" Then
            lstTS.Add("odrdtlid")
            lstTS.Add("odrhdrid")

            lstTS.Add("odrdtlIndex")
            lstTS.Add("odrdtlQty")
            lstTS.Add("odrdtlLineAmt")
            lstTS.Add("odrdtlQtyPaid")

            szDtlListDtl = GetTableColumn("TOdrDtl", lstTS)

            lstTS.Clear()
            lstTS.Add("odrhdrid")
            lstTS.Add("odrhdrOrderNo")
            lstTS.Add("odrhdrTblGrp")
            lstTS.Add("odrhdrEodrRefid")
            lstTS.Add("odrhdrDvAddr")
            lstTS.Add("odrhdrDvMemo")
            szDtlListHdr = GetTableColumn("TOdrHdr", lstTS)

        End If

        Dim n As Integer
        Dim m As Integer
        Dim nQtyIdx As Integer

        Dim yDtl As Boolean

        Dim szSqlF As String
        Dim szSqlFV As String


        szSqlF = ""
        szSqlFV = ""
        szSqlFieldValues = ""

        ' Everything from here on is appended to szSqlM and sent as one batch, so these variables
        ' carry values between the generated statements.
        szSqlM = szSqlM & " declare @Count int " & vbNewLine
        szSqlM = szSqlM & " declare @dtlid int " & vbNewLine
        szSqlM = szSqlM & " declare @hdrid int " & vbNewLine
        szSqlM = szSqlM & " declare @tmpid int " & vbNewLine
        szSqlM = szSqlM & " declare @maxTblGp int " & vbNewLine
        szSqlM = szSqlM & " declare @DestOdrhdrid int " & vbNewLine
        szSqlM = szSqlM & " declare @docKtnNameid int " & vbNewLine
        szSqlM = szSqlM & " declare @Qty float " & vbNewLine
        szSqlM = szSqlM & " declare @pnthdrid int " & vbNewLine
        szSqlM = szSqlM & " declare @pnthdrIndex int " & vbNewLine
        szSqlM = szSqlM & " declare @pntdtlIndex int " & vbNewLine
        szSqlM = szSqlM & " declare @ktnid int " & vbNewLine
        szSqlM = szSqlM & " declare @MaxOdrDtlIndex int " & vbNewLine
        szSqlM = szSqlM & " declare @docUserNameid int " & vbNewLine
        szSqlM = szSqlM & " declare @DestTableNo nvarchar(100) " & vbNewLine
        szSqlM = szSqlM & " declare @KtnName nvarchar(4000) " & vbNewLine
        szSqlM = szSqlM & " DECLARE @PntHdrTbl TABLE (ktnid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int ) " & vbNewLine
        szSqlM = szSqlM & " DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) " & vbNewLine

        szSqlM = szSqlM & " declare @bchid int " & vbNewLine
        szSqlM = szSqlM & " declare @PrevCmbGp int " & vbNewLine
        szSqlM = szSqlM & " declare @NewCmbGp int " & vbNewLine
        szSqlM = szSqlM & " declare @odrdtlCmbGp int " & vbNewLine
        szSqlM = szSqlM & " declare @odrhdrEodrRefid nvarchar(max) " & vbNewLine
        szSqlM = szSqlM & " declare @rowcount int " & vbNewLine
        szSqlM = szSqlM & " declare @tblgrpid int " & vbNewLine
        szSqlM = szSqlM & " declare @pnthdrTableMemoDocid int " & vbNewLine

        ' @tblgrpid comes from the source header and falls back to 1 when that value is null.
        ' Every TPntHdr row inserted below uses it.
        szSqlM += " SET @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & _
                        dtOdrHdr.Rows(0)("odrhdrid") & "),1); " & vbNewLine

        szSqlM = szSqlM & " SET @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbNewLine
        szSqlM = szSqlM & " SET @PrevCmbGp=0 " & vbNewLine
        szSqlM = szSqlM & " SET @NewCmbGp=0 " & vbNewLine
        szSqlM = szSqlM & " SET @odrdtlCmbGp=0 " & vbNewLine
        szSqlM = szSqlM & " SET @odrhdrEodrRefid='' " & vbNewLine
        szSqlM = szSqlM & " SET @rowcount=0 " & vbNewLine

        ' The lock is owned by the transaction, so COMMIT or ROLLBACK releases it. A negative
        ' result from sp_getapplock means it was not granted within 10000 ms. Every failure branch
        ' in the batch selects one message and RETURNs, and that single table is what the caller
        ' turns into szErr.
        szSqlM = szSqlM & " begin transaction " & vbNewLine

        szSqlM = szSqlM & " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbNewLine
        szSqlM = szSqlM & " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbNewLine


        ' This check stops the call before anything is sent, and it leaves szErr unchanged.
        If dtOdrHdr.Rows(0)("odrhdrid") = 0 Then
            Return False
        End If

        ' Concurrency check: the header's rowversion (held as a bigint in odrhdrRowVer64, as the
        ' final selects produce it) must still exist. Otherwise another change happened after the
        ' client loaded the order.
        szSqlM += " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") " & vbNewLine
        szSqlM = szSqlM & " if @Count=0 BEGIN ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbNewLine

        ' The same check for each line version the client holds. A single changed line aborts the
        ' whole batch.
        For m = 0 To dtOdrDtlRowVersion.Rows.Count - 1
            szSqlM += " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(m)("odrdtlRowVer64") & ") " & vbNewLine
            szSqlM = szSqlM & " if @Count=0 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbNewLine
        Next

        For n = 0 To dtOdrDtl.Rows.Count - 1
            ' @Count is 1 only for a line that is prepared (odrdtlKtnPrepared=1) but not ended
            ' (odrdtlKtnEnd<>1). Such a line blocks the operation with the ItemAreadyPreparing
            ' message.
            szSqlM += " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then  0  else  1 end From TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid") & ") " & vbNewLine
            szSqlM = szSqlM & " if @Count=1 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbNewLine
        Next

        szSqlM += " select @hdrid=(" & dtOdrHdr.Rows(0)("odrhdrid") & ") " & vbNewLine

        If szCmd = "MoveTable" Or szCmd = "SplitTable" Then

            If szDstTbl = "" Then

                ' Generates a table number: it advances the counter in TCommon row 1, wraps past
                ' 500 back to 1 and tries 'TA'+n until no unfinished order has exactly that
                ' number. For example, a stored 500 becomes 501, wraps to 1 and yields 'TA1'. Each
                ' attempt is saved to TCommon, so the next call continues from there.
                szSqlM = szSqlM & " WHILE @rowcount=0 BEGIN "


                szSqlM = szSqlM & " SET @tmpid=(ISNULL((SELECT comInt32 FROM TCommon WHERE comid=" & 1 & "),0))+1; "
                '   *reset predefined table no tmpid to 1

                szSqlM = szSqlM & " IF @tmpid>(500) BEGIN SET @tmpid=(1) END; "


                szSqlM = szSqlM & " UPDATE TCommon SET comInt32=@tmpid WHERE comid=" & 1 & "; "

                szSqlM = szSqlM & " SET @DestTableNo=N'TA' + CAST(@tmpid as nvarchar(8)); "

                szSqlM = szSqlM & " IF (SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo=@DestTableNo AND odrhdrFinish=0)=0 BEGIN SET @rowcount=(1) END; "

                szSqlM = szSqlM & " END; "
            Else
                szSqlM = szSqlM & " Select @DestTableNo=N'" & mdDBUtil.mdSQLMkStr(szDstTbl) & "'; " & vbNewLine
            End If

            ' This check applies to generated names as well as given ones. Each given table is
            ' looked for in the table list of every other open order.
            If szDstTbl = "" Then
                szSqlM = szSqlM & " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=@DestTableNo); " & vbNewLine
            Else
                szSqlM = szSqlM & " select @Count=0; " & vbNewLine
                For Each szChkTbl As String In szDstTbl.Split({","}, StringSplitOptions.RemoveEmptyEntries)
                    ' Both sides are wrapped in commas, so only whole entries match. For example,
                    ' ',4,' is found in ',3,4,' but not in ',14,'. Only MoveTable excludes the
                    ' order itself, because a split creates a new order and the source must not
                    ' share the table either.
                    szSqlM = szSqlM & " select @Count=@Count+(Select count(*) From TOdrHdr Where odrhdrFinish=0" & If(szCmd = "MoveTable", " and odrhdrid<>@hdrid", "") & " and CHARINDEX(N'," & mdDBUtil.mdSQLMkStr(szChkTbl) & ",', N','+odrhdrOrderNo+N',')>0); " & vbNewLine
                Next
            End If
            szSqlM = szSqlM & " if @Count>0 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableAlreadyOccupy", "")) & "' RETURN END " & vbNewLine

        ElseIf szCmd = "JoinTable" Then
            ' The join target must still be open. The destination table number is taken from the
            ' target header, not from szDstTbl.
            szSqlM = szSqlM & " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=1 and odrhdrid=" & nOdrHdrID & ") " & vbNewLine
            szSqlM = szSqlM & " if @Count>0 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableAlreadyClose", "")) & "' RETURN END " & vbNewLine
            szSqlM = szSqlM & " select @DestOdrhdrid=(" & nOdrHdrID & ") " & vbNewLine
            szSqlM = szSqlM & " select @DestTableNo=(Select odrhdrOrderNo From TOdrHdr Where odrhdrid=@DestOdrhdrid) " & vbNewLine
        End If

        ' Both variables are set once before the loop because every TPntHdr insert below refers to
        ' them.
        SQLGetDocName(szSqlM, "@docUserNameid", szUserName, False)
        SQLGetDocName(szSqlM, "@pnthdrTableMemoDocid", "", False)

        If szCmd = "SplitTable" Then
            ' The new order's id is max+1, computed once inside the locked transaction.
            ' @MaxOdrDtlIndex starts at 0 and grows by one per split line, so the new order's
            ' lines are numbered 1, 2, 3 and so on.
            szSqlM = szSqlM & " select @MaxOdrDtlIndex=0 " & vbNewLine
            szSqlM = szSqlM & " select @DestOdrhdrid=(Select isnull(max(odrhdrid),0)+1 From TOdrHdr)" & vbNewLine
        End If

        For n = 0 To dtOdrDtl.Rows.Count - 1

            Dim c As Integer


            If szCmd = "SplitTable" Then
                '  untuk item yang dipilih sahaja.
                If lstOdrid.Contains(dtOdrDtl.Rows(n)("odrdtlid")) Then
                    ' Finds the position of this odrdtlid in lstOdrid. lstOdrQty at the same
                    ' position holds the quantity to split off.
                    For c = 0 To lstOdrid.Count - 1
                        If lstOdrid(c) = dtOdrDtl.Rows(n)("odrdtlid") Then
                            nQtyIdx = c
                            Exit For
                        End If
                    Next
                Else
                    Continue For
                End If
            End If

            szSqlF = ""
            szSqlFV = ""
            szSqlFieldValues = ""

            ' yDtl is True only for a line that already has a nonzero pnthdrid and whose
            ' odrdtlKtnEnd is not True. Only such lines get their pnthdrid/pntdtlIndex written in
            ' the updates below.
            If IsDBNull(dtOdrDtl.Rows(n)("pnthdrid")) OrElse dtOdrDtl.Rows(n)("pnthdrid") = 0 OrElse dtOdrDtl.Rows(n)("odrdtlKtnEnd") = True Then
                yDtl = False
            Else
                yDtl = True
            End If


            ' Each qualifying line gets its own TPntHdr of type enumPntHdrType.MoveTable with a
            ' single detail (pntdtlIndex 1). Both rows point back to the line's old pnthdrid and
            ' pntdtlIndex, and the line is then repointed to the new pair.
            If bAllowMoveTableItmSelectPreparing = True And yDtl = True Then
                szSqlF = ""
                szSqlFV = ""
                szSqlFieldValues = ""

                ' A zero ktnid on the line is resolved from TMnItem by mnitmid first, and from
                ' TStoItmAcc by stoitmid only when mnitmid is not positive.
                If dtOdrDtl.Rows(n)("ktnid") = 0 Then

                    szSqlM += " if (" & dtOdrDtl.Rows(n)("mnitmid") & " >0) BEGIN " & vbNewLine
                    szSqlM += " select @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=" & dtOdrDtl.Rows(n)("mnitmid") & "),0)) " & vbNewLine

                    szSqlM += " END ELSE if (" & dtOdrDtl.Rows(n)("stoitmid") & " >0) BEGIN " & vbNewLine
                    szSqlM += " select @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=" & dtOdrDtl.Rows(n)("stoitmid") & "),0)) " & vbNewLine
                    szSqlM = szSqlM & " END  " & vbNewLine
                Else

                    szSqlM += " select @ktnid=" & dtOdrDtl.Rows(n)("ktnid") & " " & vbNewLine
                End If

                ' pnthdrid is global max+1, while pnthdrIndex is max+1 within the kitchen. For
                ' example, if ktnid 3's highest pnthdrIndex is 41, this header gets 42.
                szSqlM = szSqlM & " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbNewLine
                szSqlM = szSqlM & " select @pnthdrid=@pnthdrid + 1 " & vbNewLine

                szSqlM = szSqlM & " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbNewLine
                szSqlM = szSqlM & " select @pnthdrIndex=@pnthdrIndex + 1 " & vbNewLine
                szSqlM = szSqlM & " select @pntdtlIndex=1 " & vbNewLine
                ' Collects every new pnthdrid. The table is returned as the third result set and
                ' appended to lstPntHdrid.
                szSqlM = szSqlM & " INSERT INTO @PntHdrIDTbl (Pnthdrid) VALUES (@pnthdrid) " & vbNewLine

                szSqlM = szSqlM & " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " + vbNewLine
                SQLGetDocName(szSqlM, "@docKtnNameid", "@KtnName", True)

                ' Calls that pass True hand in SQL expressions such as batch variables or
                ' GetDate(). The calls without True pass values taken from the rows.
                mdDBInstString(szSqlF, szSqlFV, "pnthdrid", "@pnthdrid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrKtnNameid", "@docKtnNameid", szSqlFieldValues, True)

                mdDBInstString(szSqlF, szSqlFV, "pnthdrIndex", "@pnthdrIndex", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "ktnid", "@ktnid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrCreateTime", "GetDate()", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrCreateUserDocid", "@docUserNameid", szSqlFieldValues, True)

                mdDBInstString(szSqlF, szSqlFV, "pnthdrType", enumPntHdrType.MoveTable, szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrRefpnthdrid", dtOdrDtl.Rows(n)("pnthdrid"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrPax", dtOdrHdr.Rows(0)("odrhdrPax"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrOrderNo", "@DestTableNo", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "tblgrpid", "@tblgrpid", szSqlFieldValues, True)

                mdDBInstString(szSqlF, szSqlFV, "bchid", "@bchid", szSqlFieldValues, True)

                mdSQLTransInsert(szSqlM, "TPntHdr", szSqlF, szSqlFV)

                szSqlF = ""
                szSqlFV = ""
                szSqlFieldValues = ""

                mdDBInstString(szSqlF, szSqlFV, "pnthdrid", "@pnthdrid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlIndex", "@pntdtlIndex", szSqlFieldValues, True)

                mdDBInstString(szSqlF, szSqlFV, "pntdtlDesp1id", dtOdrDtl.Rows(n)("odrdtlDesp1id"), szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlDesp2id", dtOdrDtl.Rows(n)("odrdtlDesp2id"), szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlDesp3id", dtOdrDtl.Rows(n)("odrdtlDesp3id"), szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlPrice", dtOdrDtl.Rows(n)("odrdtlPrice"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlQty", dtOdrDtl.Rows(n)("odrdtlQty"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pntdtlTakeAway", dtOdrDtl.Rows(n)("odrdtlTakeAway"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(n)("pntdtlIndex"), szSqlFieldValues)
                mdDBInstString(szSqlF, szSqlFV, "mnitmid", dtOdrDtl.Rows(n)("mnitmid"), szSqlFieldValues)

                mdDBInstString(szSqlF, szSqlFV, "bchid", "@bchid", szSqlFieldValues, True)

                mdSQLTransInsert(szSqlM, "TPntDtl", szSqlF, szSqlFV)

            Else

                ' Without a new TPntHdr, the variables keep the line's current references, so any
                ' later update of pnthdrid/pntdtlIndex writes the same values back.
                szSqlM = szSqlM & " select @pnthdrid= " & mdVal(dtOdrDtl.Rows(n)("pnthdrid")) & vbNewLine
                szSqlM = szSqlM & " select @pntdtlIndex= " & mdVal(dtOdrDtl.Rows(n)("pntdtlIndex")) & vbNewLine
            End If

            szSqlF = ""
            szSqlFV = ""
            szSqlFieldValues = ""

            ' Moving keeps the lines under the same odrhdrid. The header is renamed below, so a
            ' line changes here only when yDtl is True.
            If szCmd = "MoveTable" Then

                If yDtl = True Then
                    mdDBInstString(szSqlF, szSqlFV, "pnthdrid", "@pnthdrid", szSqlFieldValues, True)
                    mdDBInstString(szSqlF, szSqlFV, "pntdtlIndex", "@pntdtlIndex", szSqlFieldValues, True)
                End If

                If szSqlFieldValues <> "" Then
                    mdSQLTransSet(szSqlM, "TOdrDtl", szSqlFieldValues, "odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid"))
                End If

            ElseIf szCmd = "JoinTable" Then

                ' Recomputed for every line, so each joined line goes after the target's current
                ' last line. For example, with a target max index of 7, the first moved line gets
                ' 8 and the next gets 9.
                szSqlM = szSqlM & " select @MaxOdrDtlIndex=(Select IsNull(max(odrdtlIndex),0) From TOdrDtl Where odrhdrid=@DestOdrhdrid) " & vbNewLine

                ' Consecutive lines with the same nonzero odrdtlCmbGp share one new group number
                ' above the target's maximum. For example, groups 2,2,0,3 joined into a target
                ' whose max is 4 become 5,5,0,6.
                If mdVal(dtOdrDtl.Rows(n)("odrdtlCmbGp")) = 0 Then
                    szSqlM = szSqlM & " SET @NewCmbGp=0 " & vbNewLine
                Else
                    szSqlM = szSqlM & " SET @odrdtlCmbGp=(" & CInt(mdVal(dtOdrDtl.Rows(n)("odrdtlCmbGp"))) & ") " & vbNewLine
                    szSqlM = szSqlM & " IF (@PrevCmbGp<>@odrdtlCmbGp) BEGIN " & vbNewLine
                    szSqlM = szSqlM & "   SET @PrevCmbGp=@odrdtlCmbGp " & vbNewLine
                    szSqlM = szSqlM & "   SET @NewCmbGp=IsNull((Select max(odrdtlCmbGp) From TOdrDtl Where odrhdrid=@DestOdrhdrid),0)+1 " & vbNewLine
                    szSqlM = szSqlM & " END " & vbNewLine
                End If


                mdDBInstString(szSqlF, szSqlFV, "odrhdrid", "@DestOdrhdrid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "odrdtlIndex", " @MaxOdrDtlIndex+1", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "odrdtlCmbGp", " @NewCmbGp", szSqlFieldValues, True)

                If yDtl = True Then
                    mdDBInstString(szSqlF, szSqlFV, "pnthdrid", "@pnthdrid", szSqlFieldValues, True)
                    mdDBInstString(szSqlF, szSqlFV, "pntdtlIndex", "@pntdtlIndex", szSqlFieldValues, True)
                End If

                If szSqlFieldValues <> "" Then
                    mdSQLTransSet(szSqlM, "TOdrDtl", szSqlFieldValues, "odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid"))
                End If

            ElseIf szCmd = "SplitTable" Then
                ' @dtlid is reserved for a possible copy. @Qty is read from the database, not from
                ' the client, so the comparison below uses the stored quantity.
                szSqlM = szSqlM & " select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0)) " & vbNewLine
                szSqlM = szSqlM & " select @dtlid=@dtlid + 1 " & vbNewLine
                szSqlM = szSqlM & " SET @MaxOdrDtlIndex=@MaxOdrDtlIndex+1  " & vbNewLine
                szSqlM += " select @Qty=(Select odrdtlQty From TOdrDtl where odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid") & ")" & vbNewLine
                ' When the requested quantity equals the whole line, the line is simply reassigned
                ' to the new order. Otherwise a copy carrying the requested quantity is inserted,
                ' and the original keeps the rest.
                szSqlM = szSqlM & " if @Qty=" & CStr(lstOdrQty(nQtyIdx)) & " Begin " & vbNewLine

                mdDBInstString(szSqlF, szSqlFV, "odrhdrid", "@DestOdrhdrid", szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "odrdtlIndex", " @MaxOdrDtlIndex", szSqlFieldValues, True)
                If yDtl = True Then
                    mdDBInstString(szSqlF, szSqlFV, "pnthdrid", "@pnthdrid", szSqlFieldValues, True)
                    mdDBInstString(szSqlF, szSqlFV, "pntdtlIndex", "@pntdtlIndex", szSqlFieldValues, True)
                End If

                mdSQLTransSet(szSqlM, "TOdrDtl", szSqlFieldValues, "odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid"))

                szSqlM = szSqlM & " END ELSE Begin " & vbNewLine

                szSqlF = ""
                szSqlFV = ""
                szSqlFieldValues = ""
                ' The copy's line amount is prorated and its paid quantity starts at 0. For
                ' example, qty 3 with amount 30, split 1, gives a new row of qty 1 and amount 10,
                ' and leaves the original at qty 2 and amount 20.
                szSqlM += " insert into TOdrDtl(odrdtlid,odrhdrid,odrdtlIndex,odrdtlQty,odrdtlLineAmt,odrdtlQtyPaid," & szDtlListDtl & ") " & _
                    " (select @dtlid,@DestOdrhdrid,@MaxOdrDtlIndex," & CStr(lstOdrQty(nQtyIdx)) & ",odrdtlLineAmt/odrdtlQty*" & CStr(lstOdrQty(nQtyIdx)) & ",0," & szDtlListDtl & _
                    " FROM TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid") & ")"
                ' The copy takes over the new pnthdrid/pntdtlIndex, and the original row keeps its
                ' old references.
                If yDtl = True Then szSqlM = szSqlM & vbNewLine & " update TOdrDtl set pnthdrid=@pnthdrid,pntdtlIndex=@pntdtlIndex where odrdtlid=@dtlid " & vbNewLine

                ' Both SET expressions read the pre-update odrdtlQty and odrdtlLineAmt, so the
                ' amount is prorated with the old quantity as the divisor.
                mdDBInstString(szSqlF, szSqlFV, "odrdtlQty", "@Qty-" & CStr(lstOdrQty(nQtyIdx)), szSqlFieldValues, True)
                mdDBInstString(szSqlF, szSqlFV, "odrdtlLineAmt", "odrdtlLineAmt/odrdtlQty*(@Qty-" & CStr(lstOdrQty(nQtyIdx)) & ")", szSqlFieldValues, True)

                mdSQLTransSet(szSqlM, "TOdrDtl", szSqlFieldValues, "odrdtlid=" & dtOdrDtl.Rows(n)("odrdtlid"))

                szSqlM = szSqlM & " END " & vbNewLine

            End If

        Next

        szSqlF = ""
        szSqlFV = ""
        szSqlFieldValues = ""

        If szCmd = "MoveTable" Then

            ' bNewTG gives the order the next odrhdrTblGrp above the highest among unfinished
            ' orders, and bSameTG writes 0. With neither set, odrhdrTblGrp is left alone.
            If bNewTG = True Then

                szSqlM = szSqlM & " set @maxTblGp=(select  Max(odrhdrTblGrp)+1 from TOdrHdr where odrhdrFinish=0);  " & vbNewLine
                mdDBInstString(szSqlF, szSqlFV, "odrhdrTblGrp", "@maxTblGp", szSqlFieldValues, True)

            ElseIf bSameTG = True Then
                mdDBInstString(szSqlF, szSqlFV, "odrhdrTblGrp", 0, szSqlFieldValues)

            End If


            ' For several destinations, odrhdrOrderNo receives the whole comma-separated list,
            ' which is why the in-use checks split that column on commas.
            mdDBInstString(szSqlF, szSqlFV, "odrhdrOrderNo", "@DestTableNo", szSqlFieldValues, True)

            mdSQLTransSet(szSqlM, "TOdrHdr", szSqlFieldValues, "odrhdrid=@hdrid")

            szSqlM = szSqlM & " COMMIT TRANSACTION " & vbNewLine

            ' The three selects after COMMIT are the success result: header, lines and new
            ' pnthdrid values, in the order the VB code reads them.
            szSqlM = szSqlM & " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=@hdrid " & vbNewLine
            szSqlM = szSqlM & " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=@hdrid " & vbNewLine

            szSqlM = szSqlM & " Select *  from @PntHdrIDTbl " & vbNewLine

        ElseIf szCmd = "SplitTable" Then
            ' The new header is a copy of the source with the new id and table number, and
            ' odrhdrTblGrp set to 0. The results selected afterwards are for the source order
            ' (@hdrid), so the caller keeps seeing the original order.
            szSqlM = szSqlM & " insert into TOdrHdr(odrhdrid,odrhdrOrderNo,odrhdrTblGrp," & szDtlListHdr & ") " & _
                " (select @DestOdrhdrid,@DestTableNo,0," & szDtlListHdr & " FROM TOdrHdr Where odrhdrid=@hdrid)"

            szSqlM = szSqlM & " COMMIT TRANSACTION " & vbNewLine

            szSqlM = szSqlM & " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=@hdrid " & vbNewLine
            szSqlM = szSqlM & " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=@hdrid " & vbNewLine

            szSqlM = szSqlM & " Select *  from @PntHdrIDTbl " & vbNewLine

        ElseIf szCmd = "JoinTable" Then

            ' The external reference ids of both orders are merged into the target's
            ' comma-separated list. For example, target "A" plus source "B" gives "A,B". The
            ' emptied source header is then deleted.
            If dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _
                dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" Then

                szSqlM = szSqlM & " SET @odrhdrEodrRefid=ISNULL((select odrhdrEodrRefid from TOdrHdr where odrhdrid=@DestOdrhdrid),''); " & vbNewLine
                szSqlM = szSqlM & " IF @odrhdrEodrRefid<>'' BEGIN SET @odrhdrEodrRefid=@odrhdrEodrRefid + ',' END ; " & vbNewLine
                szSqlM = szSqlM & " SET @odrhdrEodrRefid=@odrhdrEodrRefid + '" & mdDBUtil.mdSQLMkStr(dtOdrHdr.Rows(0)("odrhdrEodrRefid")) & "' ; " & vbNewLine

                mdDBInstString(szSqlF, szSqlFV, "odrhdrEodrRefid", "@odrhdrEodrRefid", szSqlFieldValues, True)
                mdSQLTransSet(szSqlM, "TOdrHdr", szSqlFieldValues, "odrhdrid=@DestOdrhdrid")

            End If

            mdSQLTransDelete(szSqlM, "TOdrHdr", "odrhdrid=@hdrid")
            szSqlM = szSqlM & " COMMIT TRANSACTION " & vbNewLine

            ' The join returns the target order, with lines ordered by their new odrdtlIndex.
            szSqlM = szSqlM & " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=" & nOdrHdrID & vbNewLine
            szSqlM = szSqlM & " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=" & nOdrHdrID & " order by odrdtlIndex" & vbNewLine

            szSqlM = szSqlM & " Select *  from @PntHdrIDTbl " & vbNewLine

        End If

        dsTemp = New DataSet
        mdSqlComm.mdSQLFillData(szSqlM, dsTemp)

        ' A single returned table can only be one of the failure messages. Its first cell becomes
        ' szErr.
        If dsTemp.Tables.Count = 1 Then
            szErr = CStr(dsTemp.Tables(0).Rows(0)(0))
            MoveTable = False

        Else

            Dim bSplitBill As Boolean
            Dim bMultiTableBill As Boolean
            Dim CreateUserName As String
            Dim BillUserName As String

            ' These columns are read before dtOdrHdr is cleared and written back after the merge,
            ' so the caller's values survive the reload.
            bSplitBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrSplitBill")), False, dtOdrHdr.Rows(0)("odrhdrSplitBill"))
            bMultiTableBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0)("odrhdrMultiTableBill"))
            CreateUserName = dtOdrHdr.Rows(0)("CreateUserName")

            BillUserName = If(IsDBNull(dtOdrHdr.Rows(0)("BillUserName")), "", dtOdrHdr.Rows(0)("BillUserName"))
            Dim szTableNo As String = If(IsDBNull(dtOdrHdr.Rows(0)("TableNo")), "", dtOdrHdr.Rows(0)("TableNo"))


            dtOdrHdr.Clear()
            dtOdrHdr.Merge(dsTemp.Tables(0), False, MissingSchemaAction.Ignore)

            dtOdrHdr.Rows(0)("odrhdrSplitBill") = bSplitBill
            dtOdrHdr.Rows(0)("odrhdrMultiTableBill") = bMultiTableBill


            dtOdrHdr.Rows(0)("BillUserName") = BillUserName
            dtOdrHdr.Rows(0)("CreateUserName") = CreateUserName


            ' A split keeps the old TableNo. The other commands use szDestTable, or, when none was
            ' given, the odrhdrOrderNo returned by the batch, such as a generated 'TA' number.
            If szCmd = "SplitTable" Then
                dtOdrHdr.Rows(0)("TableNo") = szTableNo
            Else
                dtOdrHdr.Rows(0)("TableNo") = If(szDestTable = "", dtOdrHdr.Rows(0)("odrhdrOrderNo"), szDestTable)
            End If


            If szCmd = "MoveTable" Then
                ' The external reference is updated only when one exists and odrhdrEodrEnd is 0.
                ' Service errors are only logged, and the function still returns True because the
                ' database work is already committed.
                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _
                    dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 0 Then

                    Try
                        clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), dtOdrHdr.Rows(0)("odrhdrOrderNo"), dtOdrHdr.Rows(0)("odrhdrid"))

                    Catch ex As Exception
                        clsCommon.LogException("MoveTable.SetHdrRefId.Error : ", ex)
                    End Try
                End If

                ' MoveTable refreshes the existing line table through mdDataTableRefresh, while
                ' the other commands clear it and merge the returned lines.
                mdDataTableRefresh(dsTemp.Tables(1), dtOdrDtl, "odrdtlIndex", False, True)

            ElseIf szCmd = "JoinTable" Then
                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _
                    dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 0 Then

                    Try
                        clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), dtOdrHdr.Rows(0)("odrhdrOrderNo"), dtOdrHdr.Rows(0)("odrhdrid"))

                    Catch ex As Exception
                        clsCommon.LogException("JoinTable.SetHdrRefId.Error : ", ex)
                    End Try
                End If

                dtOdrDtl.Clear()
                dtOdrDtl.Merge(dsTemp.Tables(1), False, MissingSchemaAction.Ignore)

            ElseIf szCmd = "SplitTable" Then

                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _
                    dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 0 Then

                    Try
                        ' After a split, the external service is told to delete the transaction
                        ' date. Only when it reports success is the reference id cleared, in the
                        ' database through a separate connection outside the committed batch and
                        ' in the local row. AcceptChanges keeps that local edit from counting as a
                        ' pending change.
                        If clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), enumEOrder_SetTransDate.DeleteDate) = True Then
                            'remove eodrrefid
                            Using SQLConn As New clsSQLConn(mdGetSQLConnectString)
                                SQLConn.ExecString("UPDATE TOdrHdr SET odrhdrEodrRefid='' WHERE odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid"))
                                dtOdrHdr.Rows(0)("odrhdrEodrRefid") = ""
                                dtOdrHdr.AcceptChanges()
                            End Using
                        End If

                    Catch ex As Exception
                        clsCommon.LogException("SplitTable.SetTrnHdrDate.Error : ", ex)
                    End Try
                End If

                dtOdrDtl.Clear()
                dtOdrDtl.Merge(dsTemp.Tables(1), False, MissingSchemaAction.Ignore)
            End If

            dtOdrDtlRowVersion.Clear()
            ' Merges with preserveChanges True, so the returned versions become what the next
            ' call's row-version checks compare against.
            dtOdrDtlRowVersion.Merge(dsTemp.Tables(1), True, MissingSchemaAction.Ignore)

            ' New ids are appended, so the caller's existing entries in lstPntHdrid are kept.
            For n = 0 To dsTemp.Tables(2).Rows.Count - 1
                lstPntHdrid.Add(dsTemp.Tables(2).Rows(n)(0))
            Next

            MoveTable = True

        End If

    End Function


End Class
