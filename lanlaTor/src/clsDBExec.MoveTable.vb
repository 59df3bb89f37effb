' Moves, joins or splits an open order between tables by building one T-SQL batch, running it, and
' reloading the caller's tables from its results. MoveTable first checks destination tables
' against other open orders on the client. It then builds the batch: an application lock,
' row-version and kitchen-state checks, resolving the destination, one pass over the order's
' detail rows, and a header update, insert or delete. A failed check makes the batch return a
' single message row. Otherwise it returns three result sets that replace the caller's header,
' detail and row-version tables, and new print-header ids go into lstPntHdrid. Some commands end
' with a best-effort call to the external order service. SqlIdValue turns row ids into whole
' numbers for the generated SQL.
Partial Public Class clsDBExec

    ''' <summary>
    ''' szCmd chooses "MoveTable", "JoinTable" or "SplitTable". Row 0 of dtOdrHdr is the source
    ''' order, and nOdrHdrID is only read for JoinTable as the destination order. lstOdrid and
    ''' lstOdrQty are parallel lists, read only by SplitTable, giving each detail id and the
    ''' quantity to split off. Returns True after the batch commits. When the source header id is 0,
    ''' no SQL is run, False is returned and szErr is left untouched.
    ''' </summary>
    Public Shared Function MoveTable(ByRef dtOdrHdr As System.Data.DataTable, ByRef dtOdrDtl As System.Data.DataTable, ByRef dtOdrDtlRowVersion As System.Data.DataTable, ByVal szDstTbl As String, ByVal nOdrHdrID As Integer, ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), ByVal lstOdrid As List(Of Integer), ByVal lstOdrQty As List(Of Decimal)) As Boolean
        Dim nDtlIdx As Integer, bHasRow As Boolean, nIdx As Integer, nIdxZ As Integer
        Dim dsOdr As DataSet
        Dim nLocalResult As Boolean = False
        Dim szSQLInsCol As String 'insert column
        Dim szSQLInsVal As String 'insert value
        Dim szSQLQry As String
        Dim szSQL As String = ""
        Dim szOdrTableNo As String = ""
        Dim lstCol As New List(Of String)
        Dim szDestTableNo As String = ""
        Dim bJoinTable As Boolean = False
        Dim bFmSplit As Boolean = False
        Dim bFmSingle As Boolean = False
        Dim szHdrField As String = ""

        Dim szSQL_Index As String
        Dim bRefId As Boolean = False
        Dim dtTmp As DataTable = New DataTable
        ' Reads the comInt32 value of TCommon row 145. Any nonzero value turns bRefId on, and only
        ' then are new print records written for details already sent to a kitchen.
        szSQLQry = " Select comInt32 From TCommon Where comid=145 "
        mdSqlComm.mdSQLFillData(szSQLQry, dtTmp, Nothing)
        bRefId = dtTmp.AsEnumerable().ElementAtOrDefault(0)(0)

        ' Keeps the raw destination for the TableNo column set after success. MoveTable may narrow
        ' it to the first listed table below.
        szDestTableNo = szDstTbl
        If szCmd = "MoveTable" Then
            Dim arDest As String() = szDstTbl.Split({","}, StringSplitOptions.RemoveEmptyEntries)
            Dim dsOdrCheck As DataSet = New DataSet
            ' The first result set holds every other open order. The second holds the source order
            ' with its table group, which is read below to decide the group change.
            szSQLQry = " select  odrhdrid, odrhdrOrderNo from TOdrHdr where odrhdrFinish=0  and  odrhdrid <>" & CLng(dtOdrHdr.Rows(0).Item("odrhdrid")) & "; "
            szSQLQry &= " select  odrhdrid, odrhdrOrderNo,odrhdrTblGrp from TOdrHdr where odrhdrid =" & CLng(dtOdrHdr.Rows(0).Item("odrhdrid")) & "; "
            mdSqlComm.mdSQLFillData(szSQLQry, dsOdrCheck, Nothing)

            ' Compares each requested table with each comma-separated entry of every other open
            ' order's number. For example, "A3" fails against an order numbered "A1,A3". This
            ' fails fast before any SQL is built.
            For i = 0 To arDest.Length - 1
                For j = 0 To dsOdrCheck.Tables(0).Rows.Count - 1
                    Dim szFound As String() = dsOdrCheck.Tables(0).Rows(j).Item("odrhdrOrderNo").Split({","}, StringSplitOptions.RemoveEmptyEntries)
                    For k = 0 To szFound.Length - 1
                        If arDest(i) = szFound(k) Then
                            szErr = mdTools.mdGetLangString("Global", "FailTable", "") & szFound(k) & mdTools.mdGetLangString("Global", "InUse", "")
                            Return False
                        End If
                    Next
                Next
            Next
            ' Moving a grouped order (odrhdrTblGrp > 0) to a single table sets bFmSingle, so the
            ' group is cleared to 0. Moving an ungrouped order to two or more tables sets
            ' bFmSplit, so it gets a new group. For "A1,A2", TableNo later shows "A1".
            If arDest.Length = 1 Then
                If dsOdrCheck.Tables(1).Rows(0).Item("odrhdrTblGrp") > 0 Then bFmSingle = True
            ElseIf arDest.Length >= 2 Then
                szDestTableNo = arDest(0)
                If dsOdrCheck.Tables(1).Rows(0).Item("odrhdrTblGrp") = 0 Then bFmSplit = True
            End If
        End If
        If szCmd = "MoveTable" Then
        ElseIf szCmd = "JoinTable" Then
        ElseIf szCmd = "SplitTable" Then
            lstCol.Add("odrdtlid")
            lstCol.Add("odrhdrid")
            lstCol.Add("odrdtlIndex")
            lstCol.Add("odrdtlQty")
            lstCol.Add("odrdtlLineAmt")
            lstCol.Add("odrdtlQtyPaid")
            ' The result is spliced after the six explicit columns of the detail copy statement in
            ' the split step, so it must name the remaining TOdrDtl columns.
            szHdrField = clsDBExec.GetTableColumn("TOdrDtl", lstCol)
            lstCol.Clear()

            lstCol.Add("odrhdrid")
            lstCol.Add("odrhdrOrderNo")
            lstCol.Add("odrhdrTblGrp")
            lstCol.Add("odrhdrEodrRefid")
            lstCol.Add("odrhdrDvAddr")
            lstCol.Add("odrhdrDvMemo")
            ' Used the same way in the header copy for SplitTable. Listed columns that are not
            ' written explicitly there are left out of the copy.
            szOdrTableNo = clsDBExec.GetTableColumn("TOdrHdr", lstCol)
        End If

        szSQLInsCol = ""
        szSQLInsVal = ""
        szSQL_Index = ""
        ' Everything below runs as one batch, so these variables and table variables keep their
        ' values across all the generated statements.
        szSQL &= " declare @Count int " & vbCrLf
        szSQL &= " declare @dtlid int " & vbCrLf
        szSQL &= " declare @hdrid int " & vbCrLf
        szSQL &= " declare @tmpid int " & vbCrLf
        szSQL &= " declare @maxTblGp int " & vbCrLf
        szSQL &= " declare @DestOdrhdrid int " & vbCrLf
        szSQL &= " declare @docKtnNameid int " & vbCrLf
        szSQL &= " declare @Qty float " & vbCrLf
        szSQL &= " declare @pnthdrid int " & vbCrLf
        szSQL &= " declare @pnthdrIndex int " & vbCrLf
        szSQL &= " declare @pntdtlIndex int " & vbCrLf
        szSQL &= " declare @ktnid int " & vbCrLf
        szSQL &= " declare @MaxOdrDtlIndex int " & vbCrLf
        szSQL &= " declare @docUserNameid int " & vbCrLf
        szSQL &= " declare @DestTableNo nvarchar(100) " & vbCrLf
        szSQL &= " declare @KtnName nvarchar(4000) " & vbCrLf
        szSQL &= " DECLARE @PntHdrTbl TABLE (ktnid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int ) " & vbCrLf
        szSQL &= " DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) " & vbCrLf
        szSQL &= " declare @bchid int " & vbCrLf
        szSQL &= " declare @PrevCmbGp int " & vbCrLf
        szSQL &= " declare @NewCmbGp int " & vbCrLf
        szSQL &= " declare @odrdtlCmbGp int " & vbCrLf
        szSQL &= " declare @odrhdrEodrRefid nvarchar(max) " & vbCrLf
        szSQL &= " declare @rowcount int " & vbCrLf
        szSQL &= " declare @tblgrpid int " & vbCrLf
        szSQL &= " declare @pnthdrTableMemoDocid int " & vbCrLf
        ' The source's table group is copied onto new print headers, and 1 is used when the column
        ' is null.
        szSQL &= " SET @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & CLng(dtOdrHdr.Rows(0).Item("odrhdrid")) & "),1); " & vbCrLf
        szSQL &= " SET @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        szSQL &= " SET @PrevCmbGp=0 " & vbCrLf
        szSQL &= " SET @NewCmbGp=0 " & vbCrLf
        szSQL &= " SET @odrdtlCmbGp=0 " & vbCrLf
        szSQL &= " SET @odrhdrEodrRefid='' " & vbCrLf
        szSQL &= " SET @rowcount=0 " & vbCrLf
        ' sp_getapplock takes an exclusive lock on the 'mutexSQL' resource, owned by the
        ' transaction and waiting up to 10 seconds. The lock is released at commit or rollback. A
        ' negative result rolls back and selects the refresh message. Every failure path ends in
        ' one single-column select and RETURN, which the client detects as a single result table.
        szSQL &= " begin transaction " & vbCrLf
        szSQL &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSQL &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        If dtOdrHdr.Rows(0).Item("odrhdrid") = 0 Then
        Else
            ' Optimistic concurrency check: the header's row version must still equal the bigint
            ' copy loaded earlier (the selects below return it as odrhdrRowVer64). Otherwise
            ' someone changed the order and the caller must refresh.
            szSQL &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & CLng(dtOdrHdr.Rows(0).Item("odrhdrRowVer64")) & ") " & vbCrLf
            szSQL &= " if @Count=0 BEGIN ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            ' The same version check is repeated for every detail in dtOdrDtlRowVersion. A single
            ' stale detail aborts the whole batch.
            For nIdx = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                szSQL &= " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & CLng(dtOdrDtlRowVersion.Rows(nIdx).Item("odrdtlRowVer64")) & ") " & vbCrLf
                szSQL &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            Next

            ' A detail counts as busy when odrdtlKtnPrepared is set but odrdtlKtnEnd is not 1. Any
            ' busy detail aborts with the already-preparing message, so items being cooked are
            ' never moved.
            For nIdx = 0 To dtOdrDtl.Rows.Count - 1
                szSQL &= " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then  0  else  1 end From TOdrDtl Where odrdtlid=" & CLng(dtOdrDtl.Rows(nIdx).Item("odrdtlid")) & ") " & vbCrLf
                szSQL &= " if @Count=1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbCrLf
            Next
            szSQL &= " select @hdrid=(" & CLng(dtOdrHdr.Rows(0).Item("odrhdrid")) & ") " & vbCrLf
            If szCmd = "MoveTable" Or szCmd = "SplitTable" Then
                ' With no destination given, names are generated as 'TA' plus a counter kept in
                ' TCommon row 1. The counter wraps from 500 back to 1, and the loop keeps going
                ' until the name is not used by an open order. For example, a counter at 500
                ' yields 'TA1'.
                If szDstTbl = "" Then
                    szSQL &= " WHILE @rowcount=0 BEGIN "
                    szSQL &= " SET @tmpid=(ISNULL((SELECT comInt32 FROM TCommon WHERE comid=1),0))+1; "
                    szSQL &= " IF @tmpid>(500) BEGIN SET @tmpid=(1) END; "
                    szSQL &= " UPDATE TCommon SET comInt32=@tmpid WHERE comid=1; "
                    szSQL &= " SET @DestTableNo=N'TA' + CAST(@tmpid as nvarchar(8)); "
                    szSQL &= " IF (SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo=@DestTableNo AND odrhdrFinish=0)=0 BEGIN SET @rowcount=(1) END; "
                    szSQL &= " END; "
                Else
                    ' An explicit destination is stored as given, comma list included. It becomes
                    ' the new order number and the print headers' table name.
                    szSQL &= " Select @DestTableNo=N'" & mdDBUtil.mdSQLMkStr(szDstTbl) & "'; " & vbCrLf
                End If

                If szDstTbl = "" Then
                    szSQL &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=@DestTableNo); " & vbCrLf
                Else
                    ' Each listed table is searched with CHARINDEX inside the comma-wrapped order
                    ' number, so "A1" matches ",A1,A2," but not ",A11,". MoveTable leaves out the
                    ' source order so it can keep or extend its own tables, while SplitTable
                    ' counts the source as well.
                    szSQL &= " select @Count=0; " & vbCrLf
                    For Each szChkTbl As String In szDstTbl.Split({","}, StringSplitOptions.RemoveEmptyEntries)
                        szSQL &= " select @Count=@Count+(Select count(*) From TOdrHdr Where odrhdrFinish=0" & If(szCmd = "MoveTable", " and odrhdrid<>@hdrid", "") & " and CHARINDEX(N'," & mdDBUtil.mdSQLMkStr(szChkTbl) & ",', N','+odrhdrOrderNo+N',')>0); " & vbCrLf
                    Next
                End If
                szSQL &= " if @Count>0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableAlreadyOccupy", "")) & "' RETURN END " & vbCrLf
            ElseIf szCmd = "JoinTable" Then
                ' JoinTable refuses a destination order that is already finished. Its order number
                ' then names the tables for any new print headers.
                szSQL &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=1 and odrhdrid=" & nOdrHdrID & ") " & vbCrLf
                szSQL &= " if @Count>0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableAlreadyClose", "")) & "' RETURN END " & vbCrLf
                szSQL &= " select @DestOdrhdrid=(" & nOdrHdrID & ") " & vbCrLf
                szSQL &= " select @DestTableNo=(Select odrhdrOrderNo From TOdrHdr Where odrhdrid=@DestOdrhdrid) " & vbCrLf
            End If

            ' Appends statements that fill the document-name variables used later by the
            ' print-header inserts: one for the user name and one for an empty memo.
            SQLGetDocName(szSQL, "@docUserNameid", szUserName, False)
            SQLGetDocName(szSQL, "@pnthdrTableMemoDocid", "", False)
            If szCmd = "SplitTable" Then
                ' SplitTable gives all split-off details one new header id (current maximum + 1)
                ' and numbers their lines from 1. The header row itself is inserted after the
                ' loop.
                szSQL &= " select @MaxOdrDtlIndex=0 " & vbCrLf
                szSQL &= " select @DestOdrhdrid=(Select isnull(max(odrhdrid),0)+1 From TOdrHdr)" & vbCrLf
            End If

            For nDtlIdx = 0 To dtOdrDtl.Rows.Count - 1
                If szCmd = "SplitTable" Then
                    ' SplitTable skips details the caller did not select. nIdxZ is the detail's
                    ' position in lstOdrid and reads its quantity from lstOdrQty. For example,
                    ' lstOdrid {12,15} with lstOdrQty {1,2} gives detail 15 a quantity of 2.
                    If lstOdrid.Contains(dtOdrDtl.Rows(nDtlIdx)("odrdtlid")) = False Then Continue For
                    Dim i As Integer

                    For i = 0 To lstOdrid.Count - 1
                        If lstOdrid(i) = dtOdrDtl.Rows(nDtlIdx)("odrdtlid") Then
                            nIdxZ = i
                            Exit For
                        End If
                    Next
                End If
                szSQLInsCol = ""
                szSQLInsVal = ""
                szSQL_Index = ""

                ' bHasRow is True only when the detail is linked to a print header (a non-null,
                ' nonzero pnthdrid) and its kitchen work is not ended. Only such details get
                ' relinked below.
                If IsDBNull(dtOdrDtl.Rows(nDtlIdx)("pnthdrid")) = True Then
                    bHasRow = False
                Else
                    If dtOdrDtl.Rows(nDtlIdx)("pnthdrid") = 0 OrElse dtOdrDtl.Rows(nDtlIdx)("odrdtlKtnEnd") = True Then
                        bHasRow = False
                    Else
                        bHasRow = True
                    End If

                End If
                ' Writes a new TPntHdr and TPntDtl pair of type MoveTable that points back to the
                ' original print record. This lets the kitchen see the item under its new table.
                ' Otherwise the detail keeps its existing print link.
                If bRefId And bHasRow Then
                    szSQLInsCol = ""
                    szSQLInsVal = ""
                    szSQL_Index = ""
                    ' The kitchen comes from the detail's own ktnid when nonzero. Otherwise it is
                    ' looked up from the menu item first and the stock item second, and a failed
                    ' lookup gives 0.
                    If dtOdrDtl.Rows(nDtlIdx).Item("ktnid") = 0 Then


                        szSQL &= " if (" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("mnitmid")) & " >0) BEGIN " & vbCrLf
                        szSQL &= " select @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("mnitmid")) & "),0)) " & vbCrLf

                        szSQL &= " END ELSE if (" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("stoitmid")) & " >0) BEGIN " & vbCrLf
                        szSQL &= " select @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("stoitmid")) & "),0)) " & vbCrLf

                        szSQL &= " END  " & vbCrLf
                    Else


                        szSQL &= " select @ktnid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("ktnid")) & " " & vbCrLf

                    End If

                    ' The new print header id is the overall maximum + 1, and its index is the
                    ' maximum for that kitchen + 1. For example, a maximum id of 80 and kitchen
                    ' index 7 give 81 and 8. Each new header holds exactly one detail, so the
                    ' detail index is 1.
                    szSQL &= " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbCrLf
                    szSQL &= " select @pnthdrid=@pnthdrid + 1 " & vbCrLf
                    szSQL &= " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbCrLf
                    szSQL &= " select @pnthdrIndex=@pnthdrIndex + 1 " & vbCrLf
                    szSQL &= " select @pntdtlIndex=1 " & vbCrLf
                    ' Collected ids come back as the third result set and end up in lstPntHdrid.
                    szSQL &= " INSERT INTO @PntHdrIDTbl (Pnthdrid) VALUES (@pnthdrid) " & vbCrLf
                    szSQL &= " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf
                    SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)
                    ' The last argument is True for values written as SQL expressions (variables,
                    ' GetDate(), numeric ids) and False for row data and constants.
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrid", "@pnthdrid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrKtnNameid", "@docKtnNameid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrIndex", "@pnthdrIndex", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "ktnid", "@ktnid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrCreateTime", "GetDate()", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrCreateUserDocid", "@docUserNameid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrType", mdConst.enumPntHdrType.MoveTable, szSQL_Index, False)
                    ' Links the new print header to the one the item was first printed on, and the
                    ' detail below keeps the original detail index the same way.
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrRefpnthdrid", dtOdrDtl.Rows(nDtlIdx).Item("pnthdrid"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrOrderNo", "@DestTableNo", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "tblgrpid", "@tblgrpid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "bchid", "@bchid", szSQL_Index, True)
                    mdSqlTSql.mdSQLTransInsert(szSQL, "TPntHdr", szSQLInsCol, szSQLInsVal)

                    szSQLInsCol = ""
                    szSQLInsVal = ""
                    szSQL_Index = ""
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrid", "@pnthdrid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlIndex", "@pntdtlIndex", szSQL_Index, True)
                    ' Description ids pass through SqlIdValue, so a non-null id is written as a
                    ' whole number.
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlDesp1id", SqlIdValue(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlDesp1id")), szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlDesp2id", SqlIdValue(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlDesp2id")), szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlDesp3id", SqlIdValue(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlDesp3id")), szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlPrice", dtOdrDtl.Rows(nDtlIdx).Item("odrdtlPrice"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlQty", dtOdrDtl.Rows(nDtlIdx).Item("odrdtlQty"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlTakeAway", dtOdrDtl.Rows(nDtlIdx).Item("odrdtlTakeAway"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(nDtlIdx).Item("pntdtlIndex"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "mnitmid", dtOdrDtl.Rows(nDtlIdx).Item("mnitmid"), szSQL_Index, False)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "bchid", "@bchid", szSQL_Index, True)

                    mdSqlTSql.mdSQLTransInsert(szSQL, "TPntDtl", szSQLInsCol, szSQLInsVal)

                Else
                    ' Without a new print record, the variables take the detail's current link.
                    ' They are only written back when bHasRow is True.
                    szSQL &= " select @pnthdrid= " & mdUtil.mdVal(dtOdrDtl.Rows(nDtlIdx).Item("pnthdrid")) & vbCrLf
                    szSQL &= " select @pntdtlIndex= " & mdUtil.mdVal(dtOdrDtl.Rows(nDtlIdx).Item("pntdtlIndex")) & vbCrLf
                End If
                szSQLInsCol = ""
                szSQLInsVal = ""
                szSQL_Index = ""
                ' MoveTable leaves each detail on its header, because the header itself is renamed
                ' later. A detail is only updated when it needs relinking to the new print record,
                ' and no UPDATE is emitted when nothing was added.
                If szCmd = "MoveTable" Then
                    If bHasRow Then
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrid", "@pnthdrid", szSQL_Index, True)
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlIndex", "@pntdtlIndex", szSQL_Index, True)
                    End If
                    If szSQL_Index <> "" Then mdSqlTSql.mdSQLTransSet(szSQL, "TOdrDtl", szSQL_Index, "odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")))

                ElseIf szCmd = "JoinTable" Then
                    ' JoinTable recomputes the destination's highest line index for every detail,
                    ' because each earlier UPDATE has already moved a row there. With a
                    ' destination maximum of 4, moved lines become 5, 6 and so on.
                    szSQL &= " select @MaxOdrDtlIndex=(Select IsNull(max(odrdtlIndex),0) From TOdrDtl Where odrhdrid=@DestOdrhdrid) " & vbCrLf
                    ' Combo group 0 stays 0. A nonzero group gets the destination's maximum group
                    ' + 1 only when it differs from the previous detail's group. Source groups
                    ' 1,1,2 joining a destination whose maximum is 3 become 4,4,5, so this relies
                    ' on grouped details being adjacent in dtOdrDtl.
                    If mdUtil.mdVal(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlCmbGp")) = 0 Then
                        szSQL &= " SET @NewCmbGp=0 " & vbCrLf
                    Else
                        szSQL &= " SET @odrdtlCmbGp=(" & CInt(mdUtil.mdVal(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlCmbGp"))) & ") " & vbCrLf
                        szSQL &= " IF (@PrevCmbGp<>@odrdtlCmbGp) BEGIN " & vbCrLf
                        szSQL &= "   SET @PrevCmbGp=@odrdtlCmbGp " & vbCrLf
                        szSQL &= "   SET @NewCmbGp=IsNull((Select max(odrdtlCmbGp) From TOdrDtl Where odrhdrid=@DestOdrhdrid),0)+1 " & vbCrLf
                        szSQL &= " END " & vbCrLf
                    End If

                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrid", "@DestOdrhdrid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrdtlIndex", " @MaxOdrDtlIndex+1", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrdtlCmbGp", " @NewCmbGp", szSQL_Index, True)
                    If bHasRow Then
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrid", "@pnthdrid", szSQL_Index, True)
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlIndex", "@pntdtlIndex", szSQL_Index, True)
                    End If
                    If szSQL_Index <> "" Then mdSqlTSql.mdSQLTransSet(szSQL, "TOdrDtl", szSQL_Index, "odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")))
                ElseIf szCmd = "SplitTable" Then
                    ' Reserves the next detail id in case the row must be split rather than moved
                    ' whole.
                    szSQL &= " select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0)) " & vbCrLf
                    szSQL &= " select @dtlid=@dtlid + 1 " & vbCrLf
                    szSQL &= " SET @MaxOdrDtlIndex=@MaxOdrDtlIndex+1  " & vbCrLf
                    szSQL &= " select @Qty=(Select odrdtlQty From TOdrDtl where odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")) & ")" & vbCrLf
                    ' When the requested quantity equals the stored quantity, the row itself moves
                    ' to the new header. Otherwise a partial copy is made.
                    szSQL &= " if @Qty=" & lstOdrQty(nIdxZ) & " Begin " & vbCrLf
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrid", "@DestOdrhdrid", szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrdtlIndex", " @MaxOdrDtlIndex", szSQL_Index, True)
                    If bHasRow Then
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pnthdrid", "@pnthdrid", szSQL_Index, True)
                        mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "pntdtlIndex", "@pntdtlIndex", szSQL_Index, True)
                    End If
                    mdSqlTSql.mdSQLTransSet(szSQL, "TOdrDtl", szSQL_Index, "odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")))
                    szSQL &= " END ELSE Begin " & vbCrLf
                    szSQLInsCol = ""
                    szSQLInsVal = ""
                    szSQL_Index = ""
                    ' Copies the row with the requested quantity, a proportional line amount and
                    ' nothing paid. For example, quantity 3 at amount 30 split by 1 gives a new
                    ' row with 1 and 10. The copy must run before the update below so it reads the
                    ' original quantity.
                    szSQL &= " insert into TOdrDtl(odrdtlid,odrhdrid,odrdtlIndex,odrdtlQty,odrdtlLineAmt,odrdtlQtyPaid," & szHdrField & ") " & " (select @dtlid,@DestOdrhdrid,@MaxOdrDtlIndex," & lstOdrQty(nIdxZ) & ",odrdtlLineAmt/odrdtlQty*" & lstOdrQty(nIdxZ) & ",0," & szHdrField & " FROM TOdrDtl Where odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")) & ")"
                    ' Only the new row is linked to the new print record, and the original keeps
                    ' its own link.
                    If bHasRow Then szSQL &= vbCrLf & " update TOdrDtl set pnthdrid=@pnthdrid,pntdtlIndex=@pntdtlIndex where odrdtlid=@dtlid " & vbCrLf
                    ' Both SET expressions use the row's pre-update values, so the amount is
                    ' reduced with the old quantity. In the example the original becomes 2 and 20.
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrdtlQty", "@Qty-" & lstOdrQty(nIdxZ), szSQL_Index, True)
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrdtlLineAmt", "odrdtlLineAmt-odrdtlLineAmt/odrdtlQty*" & lstOdrQty(nIdxZ), szSQL_Index, True)
                    mdSqlTSql.mdSQLTransSet(szSQL, "TOdrDtl", szSQL_Index, "odrdtlid=" & CLng(dtOdrDtl.Rows(nDtlIdx).Item("odrdtlid")))
                    szSQL &= " END " & vbCrLf

                End If

            Next

            szSQLInsCol = ""
            szSQLInsVal = ""
            szSQL_Index = ""
            If szCmd = "MoveTable" Then
                ' A split across several tables starts a new group, numbered one above the highest
                ' group among open orders.
                If bFmSplit Then
                    szSQL &= " set @maxTblGp=(select  Max(odrhdrTblGrp)+1 from TOdrHdr where odrhdrFinish=0);  " & vbCrLf
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrTblGrp", "@maxTblGp", szSQL_Index, True)
                ElseIf bFmSingle Then
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrTblGrp", 0, szSQL_Index, False)
                End If

                ' The source header is renamed to the destination, which keeps its id and details.
                mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrOrderNo", "@DestTableNo", szSQL_Index, True)
                mdSqlTSql.mdSQLTransSet(szSQL, "TOdrHdr", szSQL_Index, "odrhdrid=@hdrid")
                ' Result order matters to the code after execution: table 0 is the header, table 1
                ' is the details and table 2 is the new print-header ids.
                szSQL &= " COMMIT TRANSACTION " & vbCrLf
                szSQL &= " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=@hdrid " & vbCrLf
                szSQL &= " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=@hdrid " & vbCrLf
                szSQL &= " Select *  from @PntHdrIDTbl " & vbCrLf
            ElseIf szCmd = "SplitTable" Then

                ' The new header copies the source with the new id, the destination name and group
                ' 0.
                szSQL &= " insert into TOdrHdr(odrhdrid,odrhdrOrderNo,odrhdrTblGrp," & szOdrTableNo & ")  (select @DestOdrhdrid,@DestTableNo,0," & szOdrTableNo & " FROM TOdrHdr Where odrhdrid=@hdrid)"


                szSQL &= " COMMIT TRANSACTION " & vbCrLf
                ' The source order is reloaded, so the caller keeps the remaining items while the
                ' split-off part lives on the new header.
                szSQL &= " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=@hdrid " & vbCrLf
                szSQL &= " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=@hdrid " & vbCrLf
                szSQL &= " Select *  from @PntHdrIDTbl " & vbCrLf
            ElseIf szCmd = "JoinTable" Then
                ' Appends the source's external reference to the destination's comma list. A
                ' destination holding "R1" plus a source holding "R2" becomes "R1,R2", and an
                ' empty destination becomes "R2".
                If dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                    szSQL &= " SET @odrhdrEodrRefid=ISNULL((select odrhdrEodrRefid from TOdrHdr where odrhdrid=@DestOdrhdrid),''); " & vbCrLf
                    szSQL &= " IF @odrhdrEodrRefid<>'' BEGIN SET @odrhdrEodrRefid=@odrhdrEodrRefid + ',' END ; " & vbCrLf
                    szSQL &= " SET @odrhdrEodrRefid=@odrhdrEodrRefid + '" & mdDBUtil.mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")) & "' ; " & vbCrLf
                    mdDBUtil.mdDBInstString(szSQLInsCol, szSQLInsVal, "odrhdrEodrRefid", "@odrhdrEodrRefid", szSQL_Index, True)
                    mdSqlTSql.mdSQLTransSet(szSQL, "TOdrHdr", szSQL_Index, "odrhdrid=@DestOdrhdrid")
                End If
                ' Deleting the source header is safe at this point because all its details were
                ' already reassigned to the destination.
                mdSqlTSql.mdSQLTransDelete(szSQL, "TOdrHdr", "odrhdrid=@hdrid")
                szSQL &= " COMMIT TRANSACTION " & vbCrLf
                ' JoinTable reloads the destination order, with details in their new line order.
                szSQL &= " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from VOdrHdr where odrhdrid=" & nOdrHdrID & vbCrLf
                szSQL &= " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrhdrid=" & nOdrHdrID & " order by odrdtlIndex" & vbCrLf
                szSQL &= " Select *  from @PntHdrIDTbl " & vbCrLf
            End If
            dsOdr = New DataSet
            mdSqlComm.mdSQLFillData(szSQL, dsOdr, Nothing)

            ' One result table can only come from a failed check, and its single cell is the
            ' message text.
            If dsOdr.Tables.Count = 1 Then
                szErr = dsOdr.Tables(0).Rows(0).Item(0)
                nLocalResult = False
            Else
                ' These columns are not loaded from the view and would be lost by Clear. They are
                ' saved first and written back after the merge, which with
                ' MissingSchemaAction.Ignore fills only existing columns.
                Dim bSplitBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrSplitBill")), False, dtOdrHdr.Rows(0).Item("odrhdrSplitBill"))
                Dim bMultiBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill"))
                Dim szCreateUserName As String = dtOdrHdr.Rows(0).Item("CreateUserName")
                Dim szBillUsername As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("BillUserName")), "", dtOdrHdr.Rows(0).Item("BillUserName"))
                dtOdrHdr.Clear()
                dtOdrHdr.Merge(dsOdr.Tables(0), False, MissingSchemaAction.Ignore)
                dtOdrHdr.Rows(0).Item("odrhdrSplitBill") = bSplitBill
                dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill") = bMultiBill
                dtOdrHdr.Rows(0).Item("BillUserName") = szBillUsername
                dtOdrHdr.Rows(0).Item("CreateUserName") = szCreateUserName

                If szCmd = "SplitTable" Then
                    ' SplitTable keeps the caller's table name, with null turned into an empty
                    ' string.
                    dtOdrHdr.Rows(0).Item("TableNo") = If(IsDBNull(dtOdrHdr.Rows(0).Item("TableNo")), "", dtOdrHdr.Rows(0).Item("TableNo"))
                Else
                    ' Without an explicit destination, such as a generated 'TA' name, TableNo is
                    ' taken from the reloaded order number.
                    dtOdrHdr.Rows(0).Item("TableNo") = If(szDestTableNo = "", dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), szDestTableNo)
                End If


                If szCmd = "MoveTable" Then
                    ' After commit, the external order service is told about the new table when a
                    ' reference exists and has not ended. A failure is only logged, and the
                    ' database change stands.
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                        If mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 0 Then
                            Try
                                clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), dtOdrHdr.Rows(0).Item("odrhdrid"))
                            Catch ex As Exception
                                clsCommon.LogException("MoveTable.SetHdrRefId.Error : ", ex)
                            End Try
                        End If
                    End If
                    ' MoveTable refreshes the existing detail rows keyed on odrdtlIndex, while the
                    ' other commands replace the table outright.
                    mdTools.mdDataTableRefresh(dsOdr.Tables(1), dtOdrDtl, "odrdtlIndex", False, True)
                ElseIf szCmd = "JoinTable" Then
                    ' dtOdrHdr now holds the destination header, so the reference sent is the
                    ' combined list built in the batch.
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                        If mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 0 Then
                            Try
                                clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), dtOdrHdr.Rows(0).Item("odrhdrid"))
                            Catch ex As Exception
                                clsCommon.LogException("JoinTable.SetHdrRefId.Error : ", ex)
                            End Try
                        End If
                    End If
                    dtOdrDtl.Clear()
                    dtOdrDtl.Merge(dsOdr.Tables(1), False, MissingSchemaAction.Ignore)
                ElseIf szCmd = "SplitTable" Then
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                        If mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 0 Then
                            Try
                                ' Runs only when the service reports success. The reference is
                                ' then cleared on the source header through a separate connection
                                ' outside the batch, and AcceptChanges keeps the edited row from
                                ' showing as pending.
                                If clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), mdConst.enumEOrder_SetTransDate.DeleteDate) = True Then
                                    Using dbTrn As clsSQLConn = New clsSQLConn(mdConst.mdGetSQLConnectString())
                                        dbTrn.ExecString("UPDATE TOdrHdr SET odrhdrEodrRefid='' WHERE odrhdrid=" & CLng(dtOdrHdr.Rows(0).Item("odrhdrid")))
                                        dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") = ""
                                        dtOdrHdr.AcceptChanges()
                                    End Using
                                End If
                            Catch ex As Exception
                                clsCommon.LogException("SplitTable.SetTrnHdrDate.Error : ", ex)
                            End Try
                        End If
                    End If
                    dtOdrDtl.Clear()
                    dtOdrDtl.Merge(dsOdr.Tables(1), False, MissingSchemaAction.Ignore)

                End If
                ' The row-version table is rebuilt from the same detail results, so the next
                ' call's version checks match the data just loaded.
                dtOdrDtlRowVersion.Clear()
                dtOdrDtlRowVersion.Merge(dsOdr.Tables(1), True, MissingSchemaAction.Ignore)
                For i = 0 To dsOdr.Tables(2).Rows.Count - 1
                    lstPntHdrid.Add(dsOdr.Tables(2).Rows(i)(0))
                Next
                nLocalResult = True

            End If

        End If
        Return nLocalResult
    End Function

    ''' <summary>
    ''' Null or DBNull ids are returned unchanged, and any other value is converted to Long so it is
    ''' written as a whole number.
    ''' </summary>
    Private Shared Function SqlIdValue(ByVal oVal As Object) As Object
        If oVal Is Nothing OrElse IsDBNull(oVal) Then Return oVal
        Return CLng(oVal)
    End Function
End Class
