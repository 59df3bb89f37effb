' RowModify saves edits to order lines that already exist. It runs one SQL batch on the server,
' then refreshes the caller's tables from the rows that batch returns. It first applies the edits
' to a copy of the lines and validates that copy. It reads two TCommon settings and rejects any
' line that is already paid. It then builds a single transaction that takes an application lock,
' rechecks row versions and kitchen state, can check stock, resolves description ids, can write a
' ChangeItem kitchen ticket, and updates TOdrDtl. The number of result tables tells success from
' failure, and success fills lstPntHdrid, writes a log entry and may print an audit slip.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports System.Threading
Imports CtrlLlsen
Partial Public Class clsDBExec

    ''' <summary>
    ''' Returns True only when the batch commits, and otherwise leaves a message in szErr. dtOdrHdr
    ''' must have a row 0. Each dtDtlModify row is matched to a dtOdrDtl row by odrdtlid, and every
    ''' SQL-building loop skips an edit that has no match. dtOdrDtl and dtOdrDtlRowVersion are
    ''' rewritten in place on success.
    ''' </summary>
    Public Shared Function RowModify(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, _
                            ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), _
                            ByVal dtDtlModify As DataTable, ByVal szDevName As String) As Boolean
        Dim i As Integer
        Dim szSQL As String
        Dim dsTmp As DataSet
        Dim dsRet As DataSet
        Dim bKtnNewVersion As Boolean
        Dim dtTmp As DataTable
        Dim dtDtlChk As DataTable
        Dim bExist As Boolean
        Dim bTMember As Boolean
        Dim sbInsertColName As String
        Dim sbInsertUnique As String
        Dim szMainSQL As String
        Dim ds As DataSet
        Dim szDBLogMsg As String
        Dim objPrint As clsPrintPOS
        Dim ex As Exception
        Dim idx As Integer
        Dim i2 As Integer
        Dim j As Integer
        Dim szTable As String
        Dim dcKtnTotal As Decimal
        Dim dt As DataTable
        Dim drNew As DataRow
        Dim xnRoot As XName
        Dim xnsp As XNamespace
        ' The empty-namespace name "a" exists only to build the XElement whose Value carries the
        ' CDATA print query below.
        xnsp = XNamespace.Get("")
        xnRoot = xnsp.GetName("a")
        szDBLogMsg = ""
        bTMember = False
        RowModify = False
        Dim pnthdrid As Integer
        ' Despite its name, this holds the order header id. It feeds the table-group lookup in the
        ' batch, and Rows(0) throws if dtOdrHdr is empty.
        pnthdrid = CInt(dtOdrHdr.Rows(0)("odrhdrid"))

        ' Merging into a new empty DataTable copies the schema and the rows, so validation sees
        ' the proposed values while dtOdrDtl keeps the originals for the later comparisons.
        dtDtlChk = New DataTable()
        dtDtlChk.Merge(dtOdrDtl)

        ' Each edit overwrites price, quantity and paid quantity on the first matching copy row,
        ' searching from the end. An edit with no matching row changes nothing.
        For i = 0 To dtDtlModify.Rows.Count - 1
            For j = dtDtlChk.Rows.Count - 1 To 0 Step -1
                If dtDtlChk.Rows(j)("odrdtlid") = dtDtlModify.Rows(i)("odrdtlid") Then
                    dtDtlChk.Rows(j)("odrdtlPrice") = dtDtlModify.Rows(i)("odrdtlPrice")
                    dtDtlChk.Rows(j)("odrdtlQty") = dtDtlModify.Rows(i)("odrdtlQty")
                    dtDtlChk.Rows(j)("odrdtlQtyPaid") = dtDtlModify.Rows(i)("odrdtlQtyPaid")
                    Exit For
                End If
            Next
        Next

        ' Validation runs on the merged copy before any database work, and False passes back
        ' whatever ChkIsError left in szErr.
        If ChkIsError(dtDtlChk, szErr, False) = False Then Return False

        dsRet = New DataSet
        ' The two SELECTs run in one round trip and come back as two tables. Setting 143 decides
        ' whether a change ticket is written, and setting 191 decides whether stock is checked.
        szSQL = " Select comInt32 From TCommon Where comid=" & 143 & " "
        szSQL = szSQL & " Select comInt32 from TCommon where comid=" & 191 & ";"
        mdSQLFillData(szSQL, dsRet, Nothing)

        bKtnNewVersion = CBool(dsRet.Tables(0).Rows(0).Item(0))
        ' Unlike setting 143, a NULL in setting 191 is read as False instead of failing in CBool.
        bTMember = IsDBNull(dsRet.Tables(1).Rows(0).Item("comInt32")) = False AndAlso CBool(dsRet.Tables(1).Rows(0).Item("comInt32"))

        ' This uses the paid quantity from the caller's original lines, not the edited values. Any
        ' paid quantity above zero stops the save before any SQL is built.
        For i = 0 To dtDtlModify.Rows.Count - 1
            For i2 = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(i2)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then Continue For
                If dtOdrDtl.Rows(i2)("odrdtlQtyPaid") > 0 Then
                    szErr = mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", "")
                    Return False
                End If
            Next
        Next

        szTable = ""
        sbInsertColName = ""
        sbInsertUnique = ""

        szMainSQL = ""

        ' Every edited line appends statements to one batch, so these variables are declared once
        ' and reused across the lines. @tblChkBal and @tblPntHdrid collect rows from all lines.
        szMainSQL &= " declare @Count int " & vbCrLf
        szMainSQL &= " declare @docOrgid1 int " & vbCrLf
        szMainSQL &= " declare @docid1 int " & vbCrLf
        szMainSQL &= " declare @docid2 int " & vbCrLf
        szMainSQL &= " declare @docid3 int " & vbCrLf
        szMainSQL &= " declare @docKtnNameid int " & vbCrLf
        szMainSQL &= " declare @pnthdrid int " & vbCrLf
        szMainSQL &= " declare @pnthdrIndex int " & vbCrLf
        szMainSQL &= " declare @pntdtlIndex int " & vbCrLf
        szMainSQL &= " declare @ktnid int " & vbCrLf
        szMainSQL &= " declare @docUserNameid int " & vbCrLf
        szMainSQL &= " declare @KtnName nvarchar(4000) " & vbCrLf
        szMainSQL &= " declare @ItmName nvarchar(4000) " & vbCrLf
        szMainSQL &= " declare @bchid int " & vbCrLf
        szMainSQL &= " declare @UnitPrice money = 0 " & vbCrLf
        szMainSQL &= " declare @odrdtlUnpaidQty float " & vbCrLf
        szMainSQL &= " DECLARE @chkMsg nvarchar(MAX) " & vbCrLf
        szMainSQL &= " DECLARE @tblChkBal TABLE (odrdtlid int, mnitmid int, odrdtlDesp1 nvarchar(MAX), stoitmid int, OdrQty float, BalQty float, isErr bit) " & vbCrLf
        szMainSQL &= " declare @tblgrpid int " & vbCrLf
        szMainSQL &= " DECLARE @tblPntHdrid TABLE (pnthdrid int) " & vbCrLf
        szMainSQL &= " declare @pnthdrTableMemoDocid int " & vbCrLf

        szMainSQL &= " SET @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        szMainSQL &= " SET @chkMsg='' " & vbCrLf
        ' The table group is read from the order header, with 1 when no header matches, and is
        ' copied onto each change ticket header.
        szMainSQL &= " select @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & pnthdrid & "),1); " & vbCrLf
        szMainSQL &= " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        ' From here to COMMIT, each failure branch rolls back, selects a single message row and
        ' RETURNs, which ends the batch before the result SELECTs at its end.
        szMainSQL &= " begin transaction " & vbCrLf
        '-------------------------------------------------------
        'Lock Table
        '-------------------------------------------------------
        szMainSQL &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        ' sp_getapplock returns a negative code when the lock is not granted within the 10000 ms
        ' timeout. Because the owner is the transaction, the lock lasts until commit or rollback,
        ' so every batch using 'mutexSQL' runs one at a time.
        szMainSQL &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' odrhdrRowVer64 is the rowversion cast to bigint when the rows were read. A count of 0
        ' means the header changed after the caller loaded it.
        szMainSQL &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") " & vbCrLf
        szMainSQL &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' Each stored detail version must still exist, so a change by another user to any tracked
        ' line fails the whole save. An empty version table skips these checks.
        For i = 0 To dtOdrDtlRowVersion.Rows.Count - 1
            szMainSQL &= " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(i)("odrdtlRowVer64") & ") " & vbCrLf
            szMainSQL &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        Next


        '-------------------------------------------------------
        'Check Other User Modify Dtl
        '-------------------------------------------------------

        For i = 0 To dtDtlModify.Rows.Count - 1
            For i2 = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(i2)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then Continue For
                ' The CASE gives 0 when the line was never prepared, or was prepared and ended,
                ' and 1 otherwise. Example: prepared=1 and end=0 gives 1, and the save is rolled
                ' back.
                szMainSQL &= " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then  0  else  1 end From TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(i2)("odrdtlid") & ") " & vbCrLf
                szMainSQL &= " if @Count=1 BEGIN ROLLBACK TRANSACTION   select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbCrLf
                ' Stock rows are collected only when setting 191 is on and the line has a menu
                ' item id above 0.
                If bTMember = True AndAlso dtDtlModify.Rows(i)("mnitmid") > 0 Then
                    ' The new quantity itself, not the change from the old quantity, is the amount
                    ' checked against stock.
                    szMainSQL &= "  SET @odrdtlUnpaidQty=(" & dtDtlModify.Rows(i)("odrdtlQty") & ") " & vbCrLf
                    szMainSQL &= "  IF (@odrdtlUnpaidQty>0) BEGIN " & vbCrLf
                    szMainSQL &= "   INSERT INTO @tblChkBal (odrdtlid, mnitmid, odrdtlDesp1, stoitmid, OdrQty, BalQty, isErr) " & vbCrLf
                    ' This adds one row per stock item mapped to the menu item, with OdrQty equal
                    ' to the map quantity times the new quantity. Example: map 2 and quantity 3
                    ' give 6. BalQty and isErr start at 0.
                    szMainSQL &= "   SELECT " & dtDtlModify.Rows(i)("odrdtlid") & ", mnitmid, N'" & mdDBUtil.mdSQLMkStr(dtDtlModify.Rows(i)("odrdtlDesp1")) & "', stoitmid, mapMnItmStoItmQty*@odrdtlUnpaidQty, 0, 0 FROM TMapMnItmStoItm WHERE mnitmid=" & dtDtlModify.Rows(i)("mnitmid") & " " & vbCrLf
                    szMainSQL &= "  END " & vbCrLf
                End If
            Next
        Next

        If bTMember = True Then
            szMainSQL &= " IF (SELECT COUNT(*) FROM @tblChkBal)>0 BEGIN " & vbCrLf
            ' The raw balance is the sum of all stock transactions for that stock item.
            szMainSQL &= "  UPDATE a SET BalQty=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans as b WHERE b.stoitmid=a.stoitmid),0) FROM @tblChkBal as a " & vbCrLf
            ' Net balance subtracts the unpaid quantity of every other line in unfinished orders,
            ' times its map quantity. The edited lines being checked are excluded so their old
            ' quantities are not counted next to the new ones. Example: stock 10, other open lines
            ' unpaid 2 and 3 at map 1, gives a balance of 5.
            szMainSQL &= "  UPDATE a SET BalQty=BalQty-(ISNULL((SELECT SUM(CASE WHEN (b.odrdtlQty-b.odrdtlQtyPaid)<0 THEN 0 ELSE (b.odrdtlQty-b.odrdtlQtyPaid)*c.mapMnItmStoItmQty END) FROM TOdrDtl as b right join TMapMnItmStoItm as c ON b.mnitmid=c.mnitmid WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrHdr WHERE odrhdrFinish=0) AND c.stoitmid=a.stoitmid AND b.odrdtlid NOT IN (SELECT odrdtlid FROM @tblChkBal)),0)) FROM @tblChkBal as a " & vbCrLf
            ' OdrQty is summed over every checked row with the same stock item, so edits sharing
            ' stock are tested together. Example: 3 + 4 = 7 against a balance of 5 flags both
            ' rows.
            szMainSQL &= "  UPDATE a SET isErr=(CASE WHEN (SELECT SUM(OdrQty) FROM @tblChkBal as b WHERE b.stoitmid=a.stoitmid)>a.BalQty THEN 1 ELSE 0 END) FROM @tblChkBal as a " & vbCrLf
            szMainSQL &= "  IF (SELECT COUNT(*) FROM @tblChkBal WHERE isErr=1)>0 BEGIN ROLLBACK TRANSACTION " & vbCrLf
            ' GROUP BY keeps each failing description once, and the names are joined with line
            ' feeds into one message.
            szMainSQL &= "   SELECT @chkMsg=@chkMsg + (CASE WHEN @chkMsg='' THEN '' ELSE CHAR(10) END) + odrdtlDesp1 FROM @tblChkBal WHERE isErr=1 GROUP BY odrdtlDesp1 " & vbCrLf
            szMainSQL &= "   SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(10) + @chkMsg " & vbCrLf
            szMainSQL &= "  RETURN END " & vbCrLf
            szMainSQL &= " END " & vbCrLf
        End If

        ' SQLGetDocName appends statements that set the named variable to a description id for the
        ' given value. The last argument is True only where the value is the SQL variable @KtnName
        ' and not text.
        SQLGetDocName(szMainSQL, "@docUserNameid", szUserName, False)
        SQLGetDocName(szMainSQL, "@pnthdrTableMemoDocid", "", False)

        For i = 0 To dtDtlModify.Rows.Count - 1

            For i2 = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(i2)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then Continue For
                ' For custom-price lines, description 3 is blanked in the caller's own dtDtlModify
                ' rows before it is resolved into @docid3.
                If dtDtlModify.Rows(i)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineMnCustomPrice AndAlso dtDtlModify.Rows(i)("odrdtlDesp3") <> "" Then
                    dtDtlModify.Rows(i)("odrdtlDesp3") = ""
                End If

                ' get item name
                If dtDtlModify.Rows(i)("mnitmid") = 0 Then
                    szMainSQL &= " select @ItmName=N'" & mdDBUtil.mdSQLMkStr(dtDtlModify.Rows(i)("odrdtlDesp1")) & "'; " & vbCrLf
                Else
                    szMainSQL &= " select @ItmName=(select mnitmKtnName from TMnItem where mnitmid=" & dtDtlModify.Rows(i)("mnitmid") & ") " & vbCrLf
                End If

                ' save to docname table if new docname

                szMainSQL &= " SET @docid1=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@ItmName AS varbinary(250)) AND docName=@ItmName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) "
                szMainSQL &= "  if @docid1=0 begin "
                ' A new id is the branch maximum plus one. The application lock keeps concurrent
                ' batches from taking the same id.
                szMainSQL &= "  SET @docid1=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1"
                szMainSQL &= "   IF @docid1=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;"
                szMainSQL &= "  INSERT TDocName(docnameid,docName,bchid) Values(@docid1,@ItmName,(ISNULL((Select bchid From TCompany),0)));"
                ' An insert error rolls back and selects -1. That is a single result table, so
                ' szErr receives -1.
                szMainSQL &= "   IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;"
                szMainSQL &= "  END;"

                ' This reads the stored price before the update. Each edited line overwrites it,
                ' so the final SELECT returns the old price of the last edited line.
                szMainSQL &= " select @UnitPrice=ISNULL((select odrdtlPrice from TOdrDtl where odrdtlid=" & dtDtlModify.Rows(i)("odrdtlid") & "),0) " & vbCrLf

                ' @docOrgid1 comes from the typed description and is written to the order line,
                ' while @docid1 (the kitchen name) is used only on ticket lines.
                SQLGetDocName(szMainSQL, "@docOrgid1", dtDtlModify.Rows(i)("odrdtlDesp1"), False)

                SQLGetDocName(szMainSQL, "@docid2", dtDtlModify.Rows(i)("odrdtlDesp2"), False)
                SQLGetDocName(szMainSQL, "@docid3", dtDtlModify.Rows(i)("odrdtlDesp3"), False)


                ' A line counts as already sent to the kitchen when it has a nonzero print header
                ' id.
                If IsDBNull(dtOdrDtl.Rows(i2)("pnthdrid")) OrElse dtOdrDtl.Rows(i2)("pnthdrid") = 0 Then
                    bExist = False
                Else
                    bExist = True
                End If

                ' A line already sent to the kitchen gets its own ChangeItem ticket that refers to
                ' the original one. The ticket has index 1 for the old values (with the original
                ' pntdtlIndex) and index 2 for the new values. pnthdrid is a global max+1, and
                ' pnthdrIndex is max+1 per kitchen. Every header created is returned.
                If bKtnNewVersion = True And bExist = True Then
                    szTable = ""
                    sbInsertColName = ""
                    sbInsertUnique = ""
                    ' The kitchen is taken from the original line, so the ticket goes to the
                    ' kitchen that received the item.
                    szMainSQL &= "  select @ktnid=" & dtOdrDtl.Rows(i2)("ktnid") & " " & vbCrLf
                    szMainSQL &= " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbCrLf
                    szMainSQL &= " select @pnthdrid=@pnthdrid + 1 " & vbCrLf
                    szMainSQL &= " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbCrLf
                    szMainSQL &= " select @pnthdrIndex=@pnthdrIndex + 1 " & vbCrLf
                    szMainSQL &= " select @pntdtlIndex=1 " & vbCrLf
                    szMainSQL &= " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf
                    ' The kitchen name is passed as the SQL variable @KtnName because it is only
                    ' known inside the batch.
                    SQLGetDocName(szMainSQL, "@docKtnNameid", "@KtnName", True)
                    ' mdDBInstString builds the column list, the value list and the SET pieces in
                    ' sbInsertUnique together. True is passed only with SQL variables or
                    ' GetDate(), and False with values taken from the tables.
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrid", "@pnthdrid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrKtnNameid", "@docKtnNameid", sbInsertUnique, True)

                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrIndex", "@pnthdrIndex", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "ktnid", "@ktnid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrCreateTime", "GetDate()", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrCreateUserDocid", "@docUserNameid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrType", mdConst.enumPntHdrType.ChangeItem, sbInsertUnique, False)

                    ' Links the new ticket to the ticket the line was originally printed on.
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrRefpnthdrid", dtOdrDtl.Rows(i2)("pnthdrid"), sbInsertUnique, False)

                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrOrderNo", dtOdrHdr.Rows(0)("odrhdrOrderNo"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrktnSeq", dtOdrHdr.Rows(0)("odrhdrKtnSeq"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "tblgrpid", "@tblgrpid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "bchid", "@bchid", sbInsertUnique, True)
                    mdSQLTransInsert(szMainSQL, "TPntHdr", szTable, sbInsertColName)
                    ' Records the new header id so the batch can return it in the second result
                    ' table.
                    szMainSQL &= " INSERT INTO @tblPntHdrid (pnthdrid) VALUES (@pnthdrid) " & vbCrLf

                    szTable = ""
                    sbInsertColName = ""
                    sbInsertUnique = ""

                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrid", "@pnthdrid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlIndex", "@pntdtlIndex", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp1id", "@docid1", sbInsertUnique, True)
                    ' The old-values row keeps the line's original description 2 and 3 ids, price,
                    ' quantity and take-away flag.
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp2id", dtOdrDtl.Rows(i2)("odrdtlDesp2id"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp3id", dtOdrDtl.Rows(i2)("odrdtlDesp3id"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlPrice", dtOdrDtl.Rows(i2)("odrdtlPrice"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlQty", dtOdrDtl.Rows(i2)("odrdtlQty"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlTakeAway", dtOdrDtl.Rows(i2)("odrdtlTakeAway"), sbInsertUnique, False)
                    ' Refers back to the line's position on the original ticket.
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(i2)("pntdtlIndex"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "mnitmid", dtOdrDtl.Rows(i2)("mnitmid"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "bchid", "@bchid", sbInsertUnique, True)
                    mdSQLTransInsert(szMainSQL, "TPntDtl", szTable, sbInsertColName)

                    szTable = ""
                    sbInsertColName = ""

                    sbInsertUnique = ""
                    szMainSQL &= " select @pntdtlIndex=(@pntdtlIndex+1) " & vbCrLf
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrid", "@pnthdrid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlIndex", "@pntdtlIndex", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp1id", "@docid1", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp2id", "@docid2", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlDesp3id", "@docid3", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlPrice", dtDtlModify.Rows(i)("odrdtlPrice"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlQty", dtDtlModify.Rows(i)("odrdtlQty"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlTakeAway", dtDtlModify.Rows(i)("odrdtlTakeAway"), sbInsertUnique, False)
                    ' The new-values row refers to no earlier position.
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrRefpntdtlIndex", 0, sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "mnitmid", dtDtlModify.Rows(i)("mnitmid"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "bchid", "@bchid", sbInsertUnique, True)
                    mdSQLTransInsert(szMainSQL, "TPntDtl", szTable, sbInsertColName)
                Else
                    ' Without a new ticket, the line keeps its current ticket id and position,
                    ' using 0 when they are NULL.
                    szMainSQL &= " select @pnthdrid= " & If(IsDBNull(dtOdrDtl.Rows(i2)("pnthdrid")), 0, dtOdrDtl.Rows(i2)("pnthdrid")) & vbCrLf
                    szMainSQL &= " select @pntdtlIndex= " & If(IsDBNull(dtOdrDtl.Rows(i2)("pntdtlIndex")), 0, dtOdrDtl.Rows(i2)("pntdtlIndex")) & vbCrLf

                End If

                szTable = ""
                sbInsertColName = ""
                sbInsertUnique = ""

                ' When a change ticket was written, @pntdtlIndex is 2 at this point, so the order
                ' line is repointed to the new-values row. Lines never sent to the kitchen keep
                ' these columns untouched.
                If bExist Then
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pnthdrid", "@pnthdrid", sbInsertUnique, True)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "pntdtlIndex", "@pntdtlIndex", sbInsertUnique, True)
                End If

                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlDesp1id", "@docOrgid1", sbInsertUnique, True)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlDesp2id", "@docid2", sbInsertUnique, True)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlDesp3id", "@docid3", sbInsertUnique, True)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlPrice", dtDtlModify.Rows(i)("odrdtlPrice"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlLineAmt", dtDtlModify.Rows(i)("odrdtlLineAmt"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlPropAddAmt", dtDtlModify.Rows(i)("odrdtlPropAddAmt"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlPropMinusAmt", dtDtlModify.Rows(i)("odrdtlPropMinusAmt"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlPropMinusPercent", dtDtlModify.Rows(i)("odrdtlPropMinusPercent"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlLineType", dtDtlModify.Rows(i)("odrdtlLineType"), sbInsertUnique, False)
                ' Menu, catalog and stock item ids are rewritten only when the line type is 3.
                If dtDtlModify.Rows(i)("odrdtlLineType") = 3 Then
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "mnitmid", dtDtlModify.Rows(i)("mnitmid"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "catitmid", dtDtlModify.Rows(i)("catitmid"), sbInsertUnique, False)
                    mdDBUtil.mdDBInstString(szTable, sbInsertColName, "stoitmid", dtDtlModify.Rows(i)("stoitmid"), sbInsertUnique, False)
                End If

                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlQty", dtDtlModify.Rows(i)("odrdtlQty"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlTakeAway", dtDtlModify.Rows(i)("odrdtlTakeAway"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlKtnEnd", dtDtlModify.Rows(i)("odrdtlKtnEnd"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlCmbGp", dtDtlModify.Rows(i)("odrdtlCmbGp"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlCmbParent", dtDtlModify.Rows(i)("odrdtlCmbParent"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlSvcChgAmt", dtDtlModify.Rows(i)("odrdtlSvcChgAmt"), sbInsertUnique, False)
                mdDBUtil.mdDBInstString(szTable, sbInsertColName, "odrdtlSSTAmt", dtDtlModify.Rows(i)("odrdtlSSTAmt"), sbInsertUnique, False)

                ' mdSQLTransSet appends an UPDATE of TOdrDtl from the collected SET pieces,
                ' limited to the original line's odrdtlid.
                mdSQLTransSet(szMainSQL, "TOdrDtl", sbInsertUnique, "odrdtlid=" & dtOdrDtl.Rows(i2)("odrdtlid"))

                ' Only lines with a non-negative original amount are logged. dcKtnTotal is
                ' summed over the logged lines. Example:
                ' 12.00 to 15.00 gives -3.00, logged as 3.00.
                If CDec(dtOdrDtl.Rows(i2)("odrdtlLineAmt")) >= 0 Then
                    dcKtnTotal += CDec(dtOdrDtl.Rows(i2)("odrdtlLineAmt")) - CDec(dtDtlModify.Rows(i)("odrdtlLineAmt"))
                    ' Log text has the form No.<order>: <description> From <old> To <new>, using
                    ' localized words and two decimals with a thousands separator. Entries for
                    ' several lines are joined directly.
                    szDBLogMsg &= mdTools.mdGetLangString("Global", "No.", "") & dtOdrHdr.Rows(0)("odrhdrOrderNo") & ": " & dtDtlModify.Rows(i)("odrdtlDesp1") & mdTools.mdGetLangString("Global", "From", "") & CDec(dtOdrDtl.Rows(i2)("odrdtlLineAmt")).ToString("#,##0.00;-#,##0.00") & mdTools.mdGetLangString("Global", "To", "") & CDec(dtDtlModify.Rows(i)("odrdtlLineAmt")).ToString("#,##0.00;-#,##0.00")
                End If
            Next
        Next

        If bKtnNewVersion = False Then
            szMainSQL &= " Select @pnthdrid=0 " & vbCrLf
        End If

        ' Committing also releases the application lock taken above.
        szMainSQL &= " COMMIT TRANSACTION " & vbCrLf
        '-------------------------------------------------------
        ' Every edited line is read back.
        Dim szModIds As String = ""
        ' Builds a comma list of every edited id, including any edit that had no matching line,
        ' for the read-back.
        For i = 0 To dtDtlModify.Rows.Count - 1
            szModIds &= If(i = 0, "", ",") & dtDtlModify.Rows(i)("odrdtlid")
        Next
        ' odrdtlRowVer64 is produced by the same cast the version checks compare against, so the
        ' returned versions are valid for the next call.
        szMainSQL &= " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrdtlid IN (" & szModIds & ")" & vbCrLf

        ' This table is empty when no change ticket was created.
        szMainSQL &= " Select pnthdrid From @tblPntHdrid " & vbCrLf
        szMainSQL &= " Select @UnitPrice " & vbCrLf

        dsTmp = New DataSet

        ' The whole batch, including the lock, checks, updates and result SELECTs, runs in one
        ' round trip.
        mdSQLFillData(szMainSQL, dsTmp, Nothing)
        ' Every error branch in the batch rolls back and selects one message, so a single result
        ' table means failure. The success path yields three: the refreshed lines, the ticket ids
        ' and @UnitPrice. Any new statement that returns rows would break this count.
        If dsTmp.Tables.Count = 1 Then
            ' The single table holds the localized message, the stock message or -1 chosen by the
            ' failing branch.
            szErr = dsTmp.Tables(0).Rows(0)(0)
            RowModify = False
        Else

            dt = dsTmp.Tables(0)
            ' The refreshed view rows are applied to dtOdrDtl through mdDataTableRefresh, with
            ' odrdtlIndex passed as its column argument.
            mdTools.mdDataTableRefresh(dt, dtOdrDtl, "odrdtlIndex", False, True)

            ' The version table is replaced with the edited lines' versions only.
            ' MissingSchemaAction.Ignore keeps its existing columns and drops the extra view
            ' columns.
            dtOdrDtlRowVersion.Clear()
            dtOdrDtlRowVersion.Merge(dsTmp.Tables(0), True, MissingSchemaAction.Ignore)


            ' No ticket id is returned when that last old price is -1000 and differs from the
            ' last edited line's new price. Otherwise each nonzero ticket id is added.
            For Each drPntHdr As DataRow In dsTmp.Tables(1).Rows
            ' NULL and zero ids are skipped.
            If drPntHdr(0) IsNot DBNull.Value AndAlso drPntHdr(0) <> 0 Then
                If mdVal(dsTmp.Tables(2).Rows(0)(0)) = -1000 AndAlso
                    mdVal(dsTmp.Tables(2).Rows(0)(0)) <> mdVal(dtDtlModify.Rows(dtDtlModify.Rows.Count - 1)("odrdtlPrice")) Then

                Else
                    lstPntHdrid.Add(drPntHdr(0))
                End If
            End If
            Next

            If szDBLogMsg <> "" Then
                ' Passing -dcKtnTotal logs new minus old. The returned idx is the log id that the
                ' audit print query looks up.
                idx = DoDBLog(enumDBLog.LogOrderModifyItem, szDevName, szUserName, szDBLogMsg, -dcKtnTotal)

                ' Print

                dtTmp = New DataTable

                ' The audit slip prints only when setting 50 equals 1.
                szSQL = "select comInt32 from TCommon where comid=" & 50
                mdSQLFillData(szSQL, dtTmp, Nothing)

                If dtTmp.Rows(0).Item(0) = 1 Then

                    Dim ofd As XElement = New XElement(xnRoot)
                    ' {0} is filled with the log id and {1} with the machine name by
                    ' String.Format. The query returns three tables: the company, this machine's
                    ' printer info with piType 1, and the log row.
                    ofd.Add(<![CDATA[



declare @MachineName nvarchar(200)


declare @id  integer


 set @id ={0}
 set @MachineName=N'{1}'





-- Tbl 0
select top 1 * from TCompany

Select * from TPntInfo where piType=1 AND piPCName=@MachineName
 
------Payment----------

-- Tbl 2
 select * from VLog where Logid={0}







     ]]>)

                    Dim s As String = ofd.Value

                    ds = New DataSet
                    ' The machine name is escaped by mdSQLMkStr because it is placed inside an N''
                    ' literal.
                    szSQL = String.Format(s, idx, mdDBUtil.mdSQLMkStr(Environment.MachineName))
                    mdSQLFillData(szSQL, ds, Nothing)

                    ' The tables are named so the report can find them by name.
                    ds.Tables(0).TableName = "TCompany"
                    ds.Tables(1).TableName = "TPntInfo"
                    ds.Tables(2).TableName = "VLog"
                    Try
                        ' This takes the first printer entry for this PC. If there is none, the
                        ' exception is caught below.
                        drNew = ds.Tables("TPntInfo")(0)
                        With drNew
                            ' The audit prints only when the configured device exists.
                            If clsPrintShare.PrinterIsExist(.Item("piDevName")) Then
                                objPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                                objPrint.Rpt_DeleteItemAfterSendAudit(mdTools.mdGetLangString("Global", "ItemModifyAudit", ""), ds)
                            End If
                        End With
                    Catch ex

                        ' A printing failure is only logged, and the save still returns True.
                        clsCommon.LogException("Row Delete Error, Printing", ex)
                    End Try


                End If
            End If

            ' Reached only after the batch committed and the caller's tables were refreshed.
            RowModify = True
        End If


    End Function


End Class
