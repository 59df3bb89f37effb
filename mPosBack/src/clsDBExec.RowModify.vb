' Saves edits to existing lines of one order. The edits are first checked on a local copy, then
' sent as one T-SQL batch that runs inside a transaction and an application lock. The batch checks
' row versions, kitchen state and, when enabled, stock balance, then updates TOdrDtl and writes a
' change ticket for lines already printed on one. A failing batch returns one message table. A
' successful one returns three result sets, which refresh the caller's detail table, row-version
' table and list of new ticket ids. Logged amount changes produce a database log entry and, if a
' setting allows, a printed audit slip.
Imports mPosBack.mdDBUtil
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraReports.UI
Imports mPosBack.mdConst
Imports System.Management

Partial Public Class clsDBExec

    ''' <summary>
    ''' dtOdrHdr's first row gives the order id, header version, order number and kitchen sequence.
    ''' dtOdrDtl holds the loaded lines and is refreshed on success. dtOdrDtlRowVersion holds the
    ''' versions to check and is replaced on success. dtDtlModify carries the new values, matched to
    ''' lines by odrdtlid. On a False result szErr holds the message, and lstPntHdrid gets any new
    ''' ticket ids.
    ''' </summary>
    Public Shared Function RowModify(ByRef dtOdrHdr As DataTable, _
                                    ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, _
                                    ByVal szUserName As String, ByRef szErr As String, _
                                    ByRef lstPntHdrid As List(Of Integer), ByVal dtDtlModify As DataTable, _
                                   ByVal szDevName As String) As Boolean


        Dim bAllowItemWithPreqty As Boolean = False
        Dim bEnablePostXML As Boolean
        Dim szSQL As String
        Dim mdAmt As Decimal
        Dim logTxt As String = ""
        Dim bOrderItemInPackage As Boolean
        ' The header table needs at least one row; indexing an empty row collection throws before
        ' any work is done.
        Dim odrhdrid As Integer = dtOdrHdr.Rows(0)("odrhdrid")
        ' Merging into a new empty table copies the schema and rows, so the trial edits below
        ' never touch dtOdrDtl if validation fails.
        Dim dtTempOdrDtl As New DataTable
        dtTempOdrDtl.Merge(dtOdrDtl)

        For i As Integer = 0 To dtDtlModify.Rows.Count - 1
            ' Only the first match found from the end is updated, because Exit For leaves the
            ' inner loop; lines not in dtDtlModify keep their loaded values.
            For j As Integer = dtTempOdrDtl.Rows.Count - 1 To 0 Step -1
                If dtTempOdrDtl.Rows(j)("odrdtlid") = dtDtlModify.Rows(i)("odrdtlid") Then
                    dtTempOdrDtl.Rows(j)("odrdtlPrice") = dtDtlModify.Rows(i)("odrdtlPrice")
                    dtTempOdrDtl.Rows(j)("odrdtlQty") = dtDtlModify.Rows(i)("odrdtlQty")
                    dtTempOdrDtl.Rows(j)("odrdtlQtyPaid") = dtDtlModify.Rows(i)("odrdtlQtyPaid")
                    Exit For
                End If
            Next
        Next

        ' The whole order is validated as it would look after the edit, and a False result stops
        ' the method before any database work.
        If Not ChkIsError(dtTempOdrDtl, szErr, False) Then
            Return False
        End If
        Dim ds As New DataSet

        ' Both settings come back in one round trip as two result sets, in query order.
        Dim stbSQL As String = " Select comInt32 From TCommon Where comid=" & 143 & " "
        stbSQL &= " Select comInt32 from TCommon where comid=" & 191 & ";"
        mdSQLFillData(stbSQL, ds, Nothing)

        ' The first setting must be non-null, since CBool on DBNull throws, while the second
        ' treats NULL as off.
        bEnablePostXML = CBool(ds.Tables(0).Rows(0)(0))
        bAllowItemWithPreqty = Not IsDBNull(ds.Tables(1).Rows(0)("comInt32")) AndAlso CType(ds.Tables(1).Rows(0)("comInt32"), Boolean)

        ' The check uses the loaded state in dtOdrDtl, not the new values: any edited line that
        ' has already been partly or fully paid stops the whole edit.
        For i As Integer = 0 To dtDtlModify.Rows.Count - 1
            For j As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(j)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then
                    Continue For
                ElseIf dtOdrDtl.Rows(j)("odrdtlQtyPaid") > 0 Then
                    szErr = mdGetLangString("resLang", "ItemAlreadyPaid", "")
                    Return False
                End If

            Next
        Next

        ' szInstHdr, szInstHdrVal and szInstHdrAssgn are reset and refilled for each insert or
        ' update, while szInstHdrPay gathers the whole batch that is run once at the end.
        Dim szInstHdr As String = ""
        Dim szInstHdrVal As String = ""
        Dim szInstHdrAssgn As String = ""
        Dim szInstHdrPay As String = ""
        szInstHdrPay &= " declare @Count int " & vbCrLf
        szInstHdrPay &= " declare @docOrgid1 int " & vbCrLf
        szInstHdrPay &= " declare @docid1 int " & vbCrLf
        szInstHdrPay &= " declare @docid2 int " & vbCrLf
        szInstHdrPay &= " declare @docid3 int " & vbCrLf
        szInstHdrPay &= " declare @docKtnNameid int " & vbCrLf
        szInstHdrPay &= " declare @pnthdrid int " & vbCrLf
        szInstHdrPay &= " declare @pnthdrIndex int " & vbCrLf
        szInstHdrPay &= " declare @pntdtlIndex int " & vbCrLf
        szInstHdrPay &= " declare @ktnid int " & vbCrLf
        szInstHdrPay &= " declare @docUserNameid int " & vbCrLf
        szInstHdrPay &= " declare @KtnName nvarchar(4000) " & vbCrLf
        szInstHdrPay &= " declare @ItmName nvarchar(4000) " & vbCrLf
        szInstHdrPay &= " declare @bchid int " & vbCrLf
        szInstHdrPay &= " declare @UnitPrice money = 0 " & vbCrLf
        szInstHdrPay &= " declare @odrdtlUnpaidQty float " & vbCrLf
        szInstHdrPay &= " DECLARE @chkMsg nvarchar(MAX) " & vbCrLf
        szInstHdrPay &= " DECLARE @tblChkBal TABLE (odrdtlid int, mnitmid int, odrdtlDesp1 nvarchar(MAX), stoitmid int, OdrQty float, BalQty float, isErr bit) " & vbCrLf
        szInstHdrPay &= " declare @tblgrpid int " & vbCrLf
        szInstHdrPay &= " DECLARE @tblPntHdrid TABLE (pnthdrid int) " & vbCrLf
        szInstHdrPay &= " declare @pnthdrTableMemoDocid int " & vbCrLf

        szInstHdrPay &= " SET @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        szInstHdrPay &= " SET @chkMsg='' " & vbCrLf
        ' A missing header falls back to table group 1.
        szInstHdrPay &= " select @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & odrhdrid & "),1); " & vbCrLf
        szInstHdrPay &= " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        ' The lock is owned by the transaction, so it is released on commit or rollback; every
        ' batch taking 'mutexSQL' runs one at a time, which keeps the max+1 id assignments below
        ' from clashing.
        szInstHdrPay &= " begin transaction " & vbCrLf
        szInstHdrPay &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        ' sp_getapplock returns a negative value when the lock is not granted within the 10,000 ms
        ' timeout.
        szInstHdrPay &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' The header's row version must still be the one loaded. Any change since then leaves the
        ' count at 0, and the edit rolls back with the refresh message.
        szInstHdrPay &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") " & vbCrLf

        szInstHdrPay &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' Every loaded detail version is checked the same way, not just the edited lines, so a
        ' change to any line of the order blocks the edit.
        For i As Integer = 0 To dtOdrDtlRowVersion.Rows.Count - 1
            szInstHdrPay &= " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(i)("odrdtlRowVer64") & ") " & vbCrLf
            szInstHdrPay &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        Next

        For i As Integer = 0 To dtDtlModify.Rows.Count - 1
            For j As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(j)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then
                    Continue For
                Else
                    ' A line passes only when it was never sent to the kitchen or the kitchen has
                    ' finished it. A line still being prepared rolls everything back.
                    szInstHdrPay &= " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then  0  else  1 end From TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(j)("odrdtlid") & ") " & vbCrLf
                    szInstHdrPay &= " if @Count=1 BEGIN ROLLBACK TRANSACTION   select N'" & mdSQLMkStr(mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbCrLf

                    ' Stock is reserved only for menu items. Each store item mapped to the menu
                    ' item gets one row needing map qty times the new qty, for example map qty 2
                    ' and new qty 3 give OdrQty 6.
                    If bAllowItemWithPreqty AndAlso dtDtlModify.Rows(i)("mnitmid") > 0 Then
                        szInstHdrPay &= "  SET @odrdtlUnpaidQty=(" & dtDtlModify.Rows(i)("odrdtlQty") & ") " & vbCrLf
                        szInstHdrPay &= "  IF (@odrdtlUnpaidQty>0) BEGIN " & vbCrLf
                        szInstHdrPay &= "   INSERT INTO @tblChkBal (odrdtlid, mnitmid, odrdtlDesp1, stoitmid, OdrQty, BalQty, isErr) " & vbCrLf
                        szInstHdrPay &= "   SELECT " & dtDtlModify.Rows(i)("odrdtlid") & ", mnitmid, N'" & mdSQLMkStr(CStr(dtDtlModify.Rows(i)("odrdtlDesp1"))) & "', stoitmid, mapMnItmStoItmQty*@odrdtlUnpaidQty, 0, 0 FROM TMapMnItmStoItm WHERE mnitmid=" & dtDtlModify.Rows(i)("mnitmid") & " " & vbCrLf
                        szInstHdrPay &= "  END " & vbCrLf
                    End If
                End If
            Next
        Next

        ' The balance check runs in three passes: stock on hand, minus open-order needs, then
        ' comparison.
        If bAllowItemWithPreqty Then
            szInstHdrPay &= " IF (SELECT COUNT(*) FROM @tblChkBal)>0 BEGIN " & vbCrLf
            ' Stock on hand is the sum of all stock transactions for this branch and store item,
            ' or 0 if there are none.
            szInstHdrPay &= "  UPDATE a SET BalQty=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans as b WHERE b.bchid=@bchid AND b.stoitmid=a.stoitmid),0) FROM @tblChkBal as a " & vbCrLf
            ' Takes away what open orders still need (unpaid qty times map qty). The edited lines
            ' being checked are left out so their old quantities are not counted against the new
            ' ones. Example:
            ' stock 20, other open orders need 8, so the balance is 12.
            szInstHdrPay &= "  UPDATE a SET BalQty=BalQty-(ISNULL((SELECT SUM(CASE WHEN (b.odrdtlQty-b.odrdtlQtyPaid)<0 THEN 0 ELSE (b.odrdtlQty-b.odrdtlQtyPaid)*c.mapMnItmStoItmQty END) FROM TOdrDtl as b right join TMapMnItmStoItm as c ON b.mnitmid=c.mnitmid WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrHdr WHERE odrhdrFinish=0) AND c.stoitmid=a.stoitmid AND b.odrdtlid NOT IN (SELECT odrdtlid FROM @tblChkBal)),0)) FROM @tblChkBal as a " & vbCrLf
            ' OdrQty is summed over all checked rows that share a store item. With a balance of
            ' 12, two edited lines needing 6 and 7 give 13, so both are flagged.
            szInstHdrPay &= "  UPDATE a SET isErr=(CASE WHEN (SELECT SUM(OdrQty) FROM @tblChkBal as b WHERE b.stoitmid=a.stoitmid)>a.BalQty THEN 1 ELSE 0 END) FROM @tblChkBal as a " & vbCrLf
            szInstHdrPay &= "  IF (SELECT COUNT(*) FROM @tblChkBal WHERE isErr=1)>0 BEGIN ROLLBACK TRANSACTION " & vbCrLf
            ' Each failing description is listed once, and the names are separated by line feeds
            ' after the header text.
            szInstHdrPay &= "   SELECT @chkMsg=@chkMsg + (CASE WHEN @chkMsg='' THEN '' ELSE CHAR(10) END) + odrdtlDesp1 FROM @tblChkBal WHERE isErr=1 GROUP BY odrdtlDesp1 " & vbCrLf
            szInstHdrPay &= "   SELECT N'" & mdSQLMkStr(mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(10) + @chkMsg " & vbCrLf
            szInstHdrPay &= "  RETURN END " & vbCrLf
            szInstHdrPay &= " END " & vbCrLf
        End If

        ' Both variables are set in the batch before the per-line loop, because each ticket insert
        ' below reads them.
        SQLGetDocName(szInstHdrPay, "@docUserNameid", szUserName, False)
        SQLGetDocName(szInstHdrPay, "@pnthdrTableMemoDocid", "", False)

        For i As Integer = 0 To dtDtlModify.Rows.Count - 1
            For j As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(j)("odrdtlid") <> dtDtlModify.Rows(i)("odrdtlid") Then
                    Continue For
                Else
                    ' This clears the value in the caller's dtDtlModify row itself, so the
                    ' custom-price line is saved with an empty third description.
                    If dtDtlModify.Rows(i)("odrdtlLineType") = enumTrnDtlLineType.LineMnCustomPrice AndAlso dtDtlModify.Rows(i)("odrdtlDesp3") <> "" Then
                        dtDtlModify.Rows(i)("odrdtlDesp3") = ""
                    End If
                    ' A free-text line (mnitmid 0) uses its own description as the name. A menu
                    ' item uses its kitchen name from TMnItem.
                    If dtDtlModify.Rows(i)("mnitmid") = 0 Then
                        szInstHdrPay &= " select @ItmName=N'" & mdSQLMkStr(CStr(dtDtlModify.Rows(i)("odrdtlDesp1"))) & "'; " & vbCrLf
                    Else
                        szInstHdrPay &= " select @ItmName=(select mnitmKtnName from TMnItem where mnitmid=" & dtDtlModify.Rows(i)("mnitmid") & ") " & vbCrLf
                    End If

                    ' The varbinary cast makes the match byte-exact, so names that differ only in
                    ' case or accent under the column collation are not treated as equal. The
                    ' search is limited to this branch.
                    szInstHdrPay &= " SET @docid1=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@ItmName AS varbinary(250)) AND docName=@ItmName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) "
                    szInstHdrPay &= "  if @docid1=0 begin "
                    ' A name not found gets the branch's highest id plus one, for example 57
                    ' becomes 58 and an empty branch starts at 1. The application lock keeps this
                    ' unique.
                    szInstHdrPay &= "  SET @docid1=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1"
                    szInstHdrPay &= "   IF @docid1=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;"
                    szInstHdrPay &= "  INSERT TDocName(docnameid,docName,bchid) Values(@docid1,@ItmName,(ISNULL((Select bchid From TCompany),0)));"
                    szInstHdrPay &= "   IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;"
                    szInstHdrPay &= "  END;"

                    ' The price is read before this line's update further down. Because it is
                    ' overwritten for each line, the final select returns the last edited line's
                    ' pre-edit price.
                    szInstHdrPay &= " select @UnitPrice=ISNULL((select odrdtlPrice from TOdrDtl where odrdtlid=" & dtDtlModify.Rows(i)("odrdtlid") & "),0) " & vbCrLf

                    SQLGetDocName(szInstHdrPay, "@docOrgid1", dtDtlModify.Rows(i)("odrdtlDesp1"), False)
                    SQLGetDocName(szInstHdrPay, "@docid2", dtDtlModify.Rows(i)("odrdtlDesp2"), False)
                    SQLGetDocName(szInstHdrPay, "@docid3", dtDtlModify.Rows(i)("odrdtlDesp3"), False)

                    ' A non-null, non-zero pnthdrid marks a line that is already on a kitchen
                    ' ticket.
                    If IsDBNull(dtOdrDtl.Rows(j)("pnthdrid")) OrElse dtOdrDtl.Rows(j)("pnthdrid") = 0 Then
                        bOrderItemInPackage = False
                    Else
                        bOrderItemInPackage = True
                    End If

                    ' A change ticket is written only when posting is on and the line was already
                    ' on a ticket; otherwise the line keeps its existing ticket links.
                    If bEnablePostXML And bOrderItemInPackage Then
                        szInstHdr = "" : szInstHdrVal = "" : szInstHdrAssgn = ""
                        szInstHdrPay &= "  select @ktnid=" & dtOdrDtl.Rows(j)("ktnid") & " " & vbCrLf
                        ' The ticket id is the global maximum plus one, while the index counts per
                        ' kitchen, for example a kitchen whose highest index is 14 gets 15.
                        szInstHdrPay &= " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbCrLf
                        szInstHdrPay &= " select @pnthdrid=@pnthdrid + 1 " & vbCrLf
                        szInstHdrPay &= " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbCrLf
                        szInstHdrPay &= " select @pnthdrIndex=@pnthdrIndex + 1 " & vbCrLf
                        szInstHdrPay &= " select @pntdtlIndex=1 " & vbCrLf
                        szInstHdrPay &= " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf
                        ' Across the mdDBInstString and SQLGetDocName calls, the last argument is
                        ' True where the value is a SQL variable or expression and False where it
                        ' is a data value from the tables.
                        SQLGetDocName(szInstHdrPay, "@docKtnNameid", "@KtnName", True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrid", "@pnthdrid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrKtnNameid", "@docKtnNameid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrIndex", "@pnthdrIndex", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "ktnid", "@ktnid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrCreateTime", "GetDate()", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrCreateUserDocid", "@docUserNameid", szInstHdrAssgn, True)
                        ' The new ticket is a change ticket that points back to the ticket the
                        ' line was first printed on.
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrType", enumPntHdrType.ChangeItem, szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrRefpnthdrid", dtOdrDtl.Rows(j)("pnthdrid"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrOrderNo", dtOdrHdr.Rows(0)("odrhdrOrderNo"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrktnSeq", dtOdrHdr.Rows(0)("odrhdrKtnSeq"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "tblgrpid", "@tblgrpid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "bchid", "@bchid", szInstHdrAssgn, True)
                        mdSQLTransInsert(szInstHdrPay, "TPntHdr", szInstHdr, szInstHdrVal)
                        ' Each new ticket id is kept in the table variable so it can be returned
                        ' after commit.
                        szInstHdrPay &= " INSERT INTO @tblPntHdrid (pnthdrid) VALUES (@pnthdrid) " & vbCrLf

                        ' Detail 1 records the line as it was: its original description ids,
                        ' price, qty and takeaway flag, and the detail index it had on the
                        ' original ticket.
                        szInstHdr = "" : szInstHdrVal = "" : szInstHdrAssgn = ""
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrid", "@pnthdrid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlIndex", "@pntdtlIndex", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp1id", "@docid1", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp2id", dtOdrDtl.Rows(j)("odrdtlDesp2id"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp3id", dtOdrDtl.Rows(j)("odrdtlDesp3id"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlPrice", dtOdrDtl.Rows(j)("odrdtlPrice"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlQty", dtOdrDtl.Rows(j)("odrdtlQty"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlTakeAway", dtOdrDtl.Rows(j)("odrdtlTakeAway"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(j)("pntdtlIndex"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "mnitmid", dtOdrDtl.Rows(j)("mnitmid"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "bchid", "@bchid", szInstHdrAssgn, True)
                        mdSQLTransInsert(szInstHdrPay, "TPntDtl", szInstHdr, szInstHdrVal)

                        ' Detail 2 records the line as edited, with the new description ids, price
                        ' and qty, and a reference index of 0.
                        szInstHdr = "" : szInstHdrVal = "" : szInstHdrAssgn = ""
                        szInstHdrPay &= " select @pntdtlIndex=(@pntdtlIndex+1) " & vbCrLf
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrid", "@pnthdrid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlIndex", "@pntdtlIndex", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp1id", "@docid1", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp2id", "@docid2", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlDesp3id", "@docid3", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlPrice", dtDtlModify.Rows(i)("odrdtlPrice"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlQty", dtDtlModify.Rows(i)("odrdtlQty"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlTakeAway", dtDtlModify.Rows(i)("odrdtlTakeAway"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrRefpntdtlIndex", 0, szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "mnitmid", dtDtlModify.Rows(i)("mnitmid"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "bchid", "@bchid", szInstHdrAssgn, True)
                        mdSQLTransInsert(szInstHdrPay, "TPntDtl", szInstHdr, szInstHdrVal)
                    Else
                        ' Without a new ticket, the line's existing ticket ids are loaded (0 when
                        ' null), so the update below writes them back unchanged for packaged
                        ' lines.
                        szInstHdrPay &= " select @pnthdrid= " & If(IsDBNull(dtOdrDtl.Rows(j)("pnthdrid")), 0, dtOdrDtl.Rows(j)("pnthdrid")) & vbCrLf
                        szInstHdrPay &= " select @pntdtlIndex= " & If(IsDBNull(dtOdrDtl.Rows(j)("pntdtlIndex")), 0, dtOdrDtl.Rows(j)("pntdtlIndex")) & vbCrLf
                    End If
                    szInstHdr = "" : szInstHdrVal = "" : szInstHdrAssgn = ""
                    ' The ticket link is rewritten only for lines already on a ticket. Other lines
                    ' keep their ticket columns untouched.
                    If bOrderItemInPackage Then
                        mdDBInstString(szInstHdr, szInstHdrVal, "pnthdrid", "@pnthdrid", szInstHdrAssgn, True)
                        mdDBInstString(szInstHdr, szInstHdrVal, "pntdtlIndex", "@pntdtlIndex", szInstHdrAssgn, True)
                    End If
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlDesp1id", "@docOrgid1", szInstHdrAssgn, True)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlDesp2id", "@docid2", szInstHdrAssgn, True)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlDesp3id", "@docid3", szInstHdrAssgn, True)

                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlPrice", dtDtlModify.Rows(i)("odrdtlPrice"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlLineAmt", dtDtlModify.Rows(i)("odrdtlLineAmt"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlPropAddAmt", dtDtlModify.Rows(i)("odrdtlPropAddAmt"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlPropMinusAmt", dtDtlModify.Rows(i)("odrdtlPropMinusAmt"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlPropMinusPercent", dtDtlModify.Rows(i)("odrdtlPropMinusPercent"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlLineType", dtDtlModify.Rows(i)("odrdtlLineType"), szInstHdrAssgn, False)
                    ' Only when the new line type is 3 are the menu, category and store item ids
                    ' also overwritten.
                    If dtDtlModify.Rows(i)("odrdtlLineType") = 3 Then
                        mdDBInstString(szInstHdr, szInstHdrVal, "mnitmid", dtDtlModify.Rows(i)("mnitmid"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "catitmid", dtDtlModify.Rows(i)("catitmid"), szInstHdrAssgn, False)
                        mdDBInstString(szInstHdr, szInstHdrVal, "stoitmid", dtDtlModify.Rows(i)("stoitmid"), szInstHdrAssgn, False)
                    End If
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlQty", dtDtlModify.Rows(i)("odrdtlQty"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlTakeAway", dtDtlModify.Rows(i)("odrdtlTakeAway"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlKtnEnd", dtDtlModify.Rows(i)("odrdtlKtnEnd"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlCmbGp", dtDtlModify.Rows(i)("odrdtlCmbGp"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlCmbParent", dtDtlModify.Rows(i)("odrdtlCmbParent"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlSvcChgAmt", dtDtlModify.Rows(i)("odrdtlSvcChgAmt"), szInstHdrAssgn, False)
                    mdDBInstString(szInstHdr, szInstHdrVal, "odrdtlSSTAmt", dtDtlModify.Rows(i)("odrdtlSSTAmt"), szInstHdrAssgn, False)
                    ' Each update is keyed by odrdtlid and runs in the same transaction as all the
                    ' checks.
                    mdSQLTransSet(szInstHdrPay, "TOdrDtl", szInstHdrAssgn, "odrdtlid=" & dtOdrDtl.Rows(j)("odrdtlid"))
                    ' Lines with a negative original amount are not logged. mdAmt sums the
                    ' logged lines' old-minus-new differences. Example: 12.00 to 9.50 gives 2.50,
                    ' logged as -2.50.
                    If CDec(dtOdrDtl.Rows(j)("odrdtlLineAmt")) >= 0 Then
                        ' The amount is added before the log text, so mdAmt and logTxt always
                        ' cover the same lines.
                        mdAmt += CDec(dtOdrDtl.Rows(j)("odrdtlLineAmt")) - CDec(dtDtlModify.Rows(i)("odrdtlLineAmt"))
                        logTxt = logTxt & mdGetLangString("Global", "No.", "") & dtOdrHdr.Rows(0)("odrhdrOrderNo") & ": " & dtDtlModify.Rows(i)("odrdtlDesp1") & _
                                        mdGetLangString("Global", "From", "") & CDec(dtOdrDtl.Rows(j)("odrdtlLineAmt")).ToString("#,##0.00;-#,##0.00") & mdGetLangString("Global", "To", "") & _
                                        CDec(dtDtlModify.Rows(i)("odrdtlLineAmt")).ToString("#,##0.00;-#,##0.00")
                    End If
                End If
            Next
        Next

        ' With tickets off, no ticket id is returned, so nothing is added to lstPntHdrid.
        If Not bEnablePostXML Then
            szInstHdrPay &= " Select @pnthdrid=0 " & vbCrLf
        End If

        ' Every failure branch in the batch rolls back and returns before this point, so reaching
        ' it means all checks passed.
        szInstHdrPay &= " COMMIT TRANSACTION " & vbCrLf
        ' Every edited line is read back.
        Dim szModIds As String = ""
        For i As Integer = 0 To dtDtlModify.Rows.Count - 1
            szModIds &= If(i = 0, "", ",") & dtDtlModify.Rows(i)("odrdtlid")
        Next
        ' The version is cast to bigint so the returned rows carry odrdtlRowVer64, the same column
        ' the checks above compare.
        szInstHdrPay &= " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64  from VOdrDtl where odrdtlid IN (" & szModIds & ")" & vbCrLf
        szInstHdrPay &= " Select pnthdrid From @tblPntHdrid " & vbCrLf
        szInstHdrPay &= " Select @UnitPrice " & vbCrLf

        Dim dsUpdRes As New DataSet
        ' The whole batch, including checks, updates and result reads, runs in one call.
        mdSQLFillData(szInstHdrPay, dsUpdRes, Nothing)

        ' Every failure branch in the batch selects one value and returns, while success yields
        ' three result sets (lines, ticket ids, old price). So a single table means failure, and its
        ' first cell is the message, or -1 from the name-table inserts.
        If dsUpdRes.Tables.Count = 1 Then
            ' The first cell is either a localized message or -1, and it is handed back to the
            ' caller as is.
            szErr = dsUpdRes.Tables(0).Rows(0)(0)
            RowModify = False
        Else
            Dim dtOdrDtlCur As DataTable = dsUpdRes.Tables(0)
            ' The fresh rows are merged into the caller's detail table, matched on odrdtlIndex.
            mdDataTableRefresh(dtOdrDtlCur, dtOdrDtl, "odrdtlIndex", False, True)

            ' The version table is rebuilt from the returned rows only, so afterward it holds just
            ' the edited lines' new versions; columns it does not already have are ignored.
            dtOdrDtlRowVersion.Clear()
            dtOdrDtlRowVersion.Merge(dsUpdRes.Tables(0), True, MissingSchemaAction.Ignore)

            ' Null and zero ids are skipped; a null can appear only if no ticket was written for a
            ' row.
            For Each drPntHdr As DataRow In dsUpdRes.Tables(1).Rows
            If Not drPntHdr(0) Is DBNull.Value AndAlso drPntHdr(0) <> 0 Then
                ' An id is skipped only when the returned pre-edit price is -1000 and differs from
                ' the last edited row's new price; in all other cases it is added.
                If mdVal(dsUpdRes.Tables(2).Rows(0)(0)) = (-1000) AndAlso _
                    mdVal(dsUpdRes.Tables(2).Rows(0)(0)) <> mdVal(dtDtlModify.Rows(dtDtlModify.Rows.Count - 1)("odrdtlPrice")) Then
                Else
                    lstPntHdrid.Add(drPntHdr(0))
                End If
            End If
            Next
            If Not logTxt = "" Then
                ' One log entry covers all logged lines. Its amount is the negated sum, so it
                ' reads new minus old.
                Dim logid As Integer = DoDBLog(mdConst.enumDBLog.LogOrderModifyItem, szDevName, szUserName, logTxt, -mdAmt)


                Dim dtTemp As New DataTable
                szSQL = "select comInt32 from TCommon where comid=" & 50
                mdSQLFillData(szSQL, dtTemp, Nothing)

                ' The audit slip is printed only when that setting's value is 1.
                If dtTemp.Rows(0)(0) = 1 Then
                    ' {0} is filled with the log id in both places and {1} with this machine's
                    ' name. The three result sets are renamed below so the report can find them by
                    ' table name.
                    Dim verifyDataXML As XElement = <a><![CDATA[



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







     ]]></a>
                    Dim szSQLXML As String = verifyDataXML.Value
                    Dim dsXML As New DataSet
                    ' The machine name is escaped with mdSQLMkStr before it goes inside the N''
                    ' literal.
                    szSQL = String.Format(szSQLXML, logid, mdSQLMkStr(Environment.MachineName))
                    mdSQLFillData(szSQL, dsXML, Nothing)
                    dsXML.Tables(0).TableName = "TCompany"
                    dsXML.Tables(1).TableName = "TPntInfo"
                    dsXML.Tables(2).TableName = "VLog"

                    ' Any print failure is logged and swallowed, including a missing TPntInfo row
                    ' for this machine, where Rows(0) throws. The method still returns True,
                    ' because the edit was already committed.
                    Try
                        Dim drPntInfo As DataRow = dsXML.Tables("TPntInfo").Rows(0)
                        If clsPrintShare.PrinterIsExist(drPntInfo("piDevName")) Then
                            Dim rpt As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                            rpt.Rpt_DeleteItemAfterSendAudit(mdGetLangString("Global", "ItemModifyAudit", ""), dsXML)
                        End If
                    Catch ex As Exception
                        clsCommon.LogException("Row Delete Error, Printing", ex)
                    End Try
                End If
            End If
            ' True is set only on this branch, after the caller's tables have been refreshed.
            RowModify = True
        End If
    End Function
End Class
