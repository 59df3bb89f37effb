' Deletes selected order detail lines and keeps the caller's order tables in step with the
' database. A single T-SQL batch is built and run in one round trip. It takes an application lock,
' checks row versions and kitchen state, and may insert a removal kitchen ticket (TPntHdr/TPntDtl)
' per line. It then deletes or reduces each line, and either updates or deletes the header. The
' batch's result tables tell success from failure. After success the method reloads dtOdrHdr, may
' call the e-order service and print a cancellation bill, prunes dtOdrDtl and dtOdrDtlRowVersion,
' reports ticket ids through lstPntHdrid, and writes a log entry that may be printed as an audit
' slip.
Partial Public Class clsDBExec

    Public Shared Function RowDelete(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal lstDtlid As List(Of Integer), ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), ByVal szDevName As String) As Boolean
        ' Function to delete order detail row(s)
        ' Parameter
        '   dtOdrHdr                : Order Header Table. Reloaded from database after the delete.
        '   dtOdrDtl                : Order Detail Table. Row(s) will be deleted after updated to database.
        '   dtOdrDtlRowVersion      : Order Detail Row Version Table. Row will be removed.
        '   lstDtlid                : Order Detail ID to be delete. Reference (dtOdrDtl.odrdtlid)
        '   szUserName              : User Name. Use to write audit trail.
        '   szErr                   : Something wrong.
        '   lstPntHdrid             : Add on Print Pnthdrid
        '   szDevName               : Device name for the log.
        ' Return
        '   True                    : Success
        '   False                   : Fail
        Dim bSuccess As Boolean


        Dim szSqlX As String
        Dim dsX As DataSet
        Dim dtX As DataTable
        Dim dtlX As DataTable
        Dim szInsOdrVal As String
        Dim szInsDtlCol As String
        Dim szInsDtlVal As String
        Dim iOdrHdrID As Integer
        Dim dLineAmt As Decimal
        Dim bEnableEOrderPrint As Boolean
        Dim bEndDtl As Boolean

        Dim lRowVer As Long
        Dim szItmName As String
        Dim bPrintMode As Boolean
        Dim ns = System.Xml.Linq.XNamespace.Get("")
        Dim XName_a = ns.GetName("a")
        Dim iPrintRowID As Integer

        szItmName = ""
        bEnableEOrderPrint = False
        bSuccess = False
        ' dtOdrHdr must hold at least one row; its first row's id identifies the order for every
        ' statement below.
        iOdrHdrID = dtOdrHdr.Rows(0)("odrhdrid")

        dtX = New DataTable
        dtX.Merge(dtOdrDtl) 'Only use for detect empty Detail for delete. Don't update / write to database.
        For ii As Integer = 0 To lstDtlid.Count - 1
            ' For each requested id, only the last matching row of the copy is removed (Exit For),
            ' so a duplicate id in lstDtlid removes a second row with that id if one exists.
            ' Example: ids {7,9} on a copy with rows 5,7,9 leaves only row 5.
            For jj As Integer = dtX.Rows.Count - 1 To 0 Step -1
                If dtX.Rows(jj)("odrdtlid") <> lstDtlid(ii) Then
                    Continue For
                Else
                    dtX.Rows.RemoveAt(jj)
                    Exit For
                End If
            Next
        Next
        ' ChkIsError sees the order as it would look after the delete; when it returns False the
        ' method stops before any database write, with szErr as left by that call.
        If (ChkIsError(dtX, szErr, False) = False) Then Return False

        'check print by kitchen or at cashier-------------------
        dtlX = New DataTable
        ' TCommon setting 144 decides bPrintMode, which together with each line's kitchen state
        ' (bEndDtl below) decides whether a removal ticket is written for that line.
        szSqlX = " Select comInt32 From TCommon Where comid=" & 144 & " "
        Call mdSqlComm.mdSQLFillData(szSqlX, dtlX, Nothing)
        bPrintMode = CBool(dtlX(0)(0))
        clsCommon.LogException("--->RowDelete bPrintMode:" + IIf(bPrintMode, "Yes", "No"), Nothing)
        For ii As Integer = 0 To lstDtlid.Count - 1
            For jj As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(jj)("odrdtlid") <> lstDtlid(ii) Then
                End If
            Next
        Next
        'end check---------------------------------------



        dtlX = New DataTable
        ' Setting 51 equal to 1 allows the cancellation bill to be printed after a successful
        ' delete.
        szSqlX = "select comInt32 from TCommon where comid=" & 51
        mdSqlComm.mdSQLFillData(szSqlX, dtlX, Nothing)
        If dtlX.Rows(0)(0) = 1 Then
            bEnableEOrderPrint = True
        End If
        szInsDtlCol = ""
        szInsDtlVal = ""
        szInsOdrVal = ""

        szSqlX = ""
        szSqlX += " declare @Count int " & vbCrLf
        szSqlX += " declare @dtlid int " & vbCrLf
        szSqlX += " declare @docid1 int " & vbCrLf
        szSqlX += " declare @docid2 int " & vbCrLf
        szSqlX += " declare @docid3 int " & vbCrLf
        szSqlX += " declare @docKtnNameid int " & vbCrLf
        szSqlX += " declare @pnthdrid int " & vbCrLf
        szSqlX += " declare @pnthdrIndex int " & vbCrLf
        szSqlX += " declare @pntdtlIndex int " & vbCrLf
        szSqlX += " declare @ktnid int " & vbCrLf
        szSqlX += " declare @DtlRowCount int " & vbCrLf
        szSqlX += " DECLARE @tmpBit bit " & vbCrLf
        szSqlX += " declare @docUserNameid int " & vbCrLf
        szSqlX += " declare @ItmName nvarchar(4000) " & vbCrLf
        szSqlX += " declare @KtnName nvarchar(4000) " & vbCrLf
        szSqlX += " declare @bchid int " & vbCrLf
        szSqlX += " declare @EodrRefid nvarchar(MAX) " & vbCrLf
        szSqlX += " declare @tblgrpid int " & vbCrLf
        szSqlX += " declare @pnthdrTableMemoDocid int " & vbCrLf
        szSqlX += " declare @tblPntHdrid table (pnthdrid int) " & vbCrLf
        ' Missing values fall back to table group 1 and branch 0; both are copied into every
        ' TPntHdr/TPntDtl row inserted below.
        szSqlX += " select @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & iOdrHdrID & "),1); " & vbCrLf
        szSqlX += " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        szSqlX += " begin transaction " & vbCrLf
        ' sp_getapplock with owner Transaction holds the exclusive 'mutexSQL' lock until COMMIT or
        ' ROLLBACK and waits up to 10000 ms. A negative result rolls back and selects one message
        ' row, which the caller detects as a single result table.
        szSqlX += " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSqlX += " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        If iOdrHdrID <> 0 Then 'Avoid BugNo 745 (from = 0 then miss with wrong odrhdrRowVer)
            ' Optimistic concurrency: if no header row still carries the rowversion the client
            ' loaded, another session changed the order and the batch aborts with the refresh
            ' message.
            szSqlX += " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") " & vbCrLf
            szSqlX += " if @Count=0 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            ' Every row version the client holds is checked, not only those of the lines being
            ' deleted, so any change to the order's details forces a refresh.
            For ii As Integer = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                szSqlX += " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(ii)("odrdtlRowVer64") & ") " & vbCrLf
                szSqlX += " if @Count=0 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            Next
            For ii As Integer = 0 To lstDtlid.Count - 1
                For jj As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    If dtOdrDtl.Rows(jj)("odrdtlid") <> lstDtlid(ii) Then
                        Continue For
                    End If
                    ' A line may be removed only if the kitchen has not prepared it, or has both
                    ' prepared and ended it. Example: Prepared=1, End=0 gives @Count=1, so the
                    ' batch rolls back and returns the already-preparing message.
                    szSqlX += " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then " & " 0 " & " else " & " 1 end From TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(jj)("odrdtlid") & ") " & vbCrLf
                    szSqlX += " if @Count=1 BEGIN " & " ROLLBACK TRANSACTION " & " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbCrLf
                Next
            Next
        End If


        ' szItmName starts with the order number and collects the removed lines' names for the
        ' DoDBLog entry.
        szItmName += mdTools.mdGetLangString("Global", "No.", "") & dtOdrHdr.Rows(0)("odrhdrOrderNo") & ""
        ' In these calls, as in the mdDBInstString calls below, the last flag is True where the
        ' value argument is a T-SQL variable or expression and False where it is a data value.
        SQLGetDocName(szSqlX, "@docUserNameid", szUserName, False)
        SQLGetDocName(szSqlX, "@pnthdrTableMemoDocid", "", False)


        For iC As Integer = 0 To lstDtlid.Count - 1
            For ii As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(ii)("odrdtlid") <> lstDtlid(iC) Then
                    Continue For
                End If

                ' bEndDtl is True only when the line has a non-null, non-zero pnthdrid and
                ' odrdtlKtnEnd is not True, i.e. it was sent on a kitchen ticket that has not been
                ' ended.
                If IsDBNull(dtOdrDtl.Rows(ii)("pnthdrid")) = False Then
                    If dtOdrDtl.Rows(ii)("pnthdrid") = 0 Then
                        bEndDtl = False
                    ElseIf dtOdrDtl.Rows(ii)("odrdtlKtnEnd") = True Then
                        bEndDtl = False
                    Else
                        bEndDtl = True
                    End If
                Else
                    bEndDtl = False
                End If

                szSqlX += " select @dtlid=" & lstDtlid(iC) & vbCrLf

                ' Only such lines, and only when bPrintMode is on, get a removal ticket; other
                ' lines set @pnthdrid to 0 and write no TPntHdr/TPntDtl rows.
                If bPrintMode And bEndDtl Then
                    ' The kitchen name comes from TMnItem when the menu item exists; mnitmid 0 or
                    ' a missing menu item falls back to the line's own first description.
                    If dtOdrDtl.Rows(ii)("mnitmid") = 0 Then 'support cancel of items without a menu item
                        szSqlX += " select @ItmName=N'" & mdDBUtil.mdSQLMkStr(dtOdrDtl.Rows(ii)("odrdtlDesp1")) & "'; " & vbCrLf
                    Else
                        szSqlX += " IF (select COUNT(*) from TMnItem where mnitmid=" & dtOdrDtl.Rows(ii)("mnitmid") & ")=0 BEGIN " & vbCrLf
                        szSqlX += " select @ItmName=N'" & mdDBUtil.mdSQLMkStr(dtOdrDtl.Rows(ii)("odrdtlDesp1")) & "'; " & vbCrLf
                        szSqlX += " END ELSE BEGIN " & vbCrLf
                        szSqlX += " select @ItmName=(select mnitmKtnName from TMnItem where mnitmid=" & dtOdrDtl.Rows(ii)("mnitmid") & ") " & vbCrLf
                        szSqlX += " END " & vbCrLf
                    End If
                    SQLGetDocName(szSqlX, "@docid1", "@ItmName", True)
                    SQLGetDocName(szSqlX, "@docid2", dtOdrDtl.Rows(ii)("odrdtlDesp2"), False)
                    SQLGetDocName(szSqlX, "@docid3", dtOdrDtl.Rows(ii)("odrdtlDesp3"), False)
                    szInsDtlCol = ""
                    szInsDtlVal = ""
                    szInsOdrVal = ""
                    szSqlX += "  select @ktnid=" & dtOdrDtl.Rows(ii)("ktnid") & " " & vbCrLf
                    ' Ids are max+1, computed inside the locked transaction so concurrent batches
                    ' serialized by the applock cannot take the same value. Example: max pnthdrid
                    ' 40 gives 41; the kitchen's max pnthdrIndex 7 gives 8.
                    szSqlX += " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbCrLf
                    szSqlX += " select @pnthdrid=@pnthdrid + 1 " & vbCrLf
                    szSqlX += " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbCrLf
                    szSqlX += " select @pnthdrIndex=@pnthdrIndex + 1 " & vbCrLf
                    szSqlX += " select @pntdtlIndex=1 " & vbCrLf
                    szSqlX += " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf
                    SQLGetDocName(szSqlX, "@docKtnNameid", "@KtnName", True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrid", "@pnthdrid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrKtnNameid", "@docKtnNameid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrIndex", "@pnthdrIndex", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "ktnid", "@ktnid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrCreateTime", "GetDate()", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrCreateUserDocid", "@docUserNameid", szInsOdrVal, True)
                    ' The ticket is typed RemoveItem and points back to the original ticket
                    ' through pnthdrRefpnthdrid, and to its detail row through
                    ' pnthdrRefpntdtlIndex further down.
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrType", mdConst.enumPntHdrType.RemoveItem, szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrRefpnthdrid", dtOdrDtl.Rows(ii)("pnthdrid"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrOrderNo", dtOdrHdr.Rows(0)("odrhdrOrderNo"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrktnSeq", dtOdrHdr.Rows(0)("odrhdrKtnSeq"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "tblgrpid", "@tblgrpid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "bchid", "@bchid", szInsOdrVal, True)
                    Call mdSqlTSql.mdSQLTransInsert(szSqlX, "TPntHdr", szInsDtlCol, szInsDtlVal)
                    szInsDtlCol = ""
                    szInsDtlVal = ""
                    szInsOdrVal = ""
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrid", "@pnthdrid", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlIndex", "@pntdtlIndex", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlDesp1id", "@docid1", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlDesp2id", "@docid2", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlDesp3id", "@docid3", szInsOdrVal, True)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlPrice", dtOdrDtl.Rows(ii)("odrdtlPrice"), szInsOdrVal, False)
                    ' Only the unpaid quantity goes on the removal ticket. Example: qty 5 with 2
                    ' paid prints 3; with nothing paid the full qty prints.
                    If dtOdrDtl.Rows(ii)("odrdtlQtyPaid") = 0 Then
                        mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlQty", dtOdrDtl.Rows(ii)("odrdtlQty"), szInsOdrVal, False)
                    Else
                        mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlQty", dtOdrDtl.Rows(ii)("odrdtlQty") - dtOdrDtl.Rows(ii)("odrdtlQtyPaid"), szInsOdrVal, False)
                    End If

                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pntdtlTakeAway", dtOdrDtl.Rows(ii)("odrdtlTakeAway"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(ii)("pntdtlIndex"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "mnitmid", dtOdrDtl.Rows(ii)("mnitmid"), szInsOdrVal, False)
                    mdDBUtil.mdDBInstString(szInsDtlCol, szInsDtlVal, "bchid", "@bchid", szInsOdrVal, True)
                    Call mdSqlTSql.mdSQLTransInsert(szSqlX, "TPntDtl", szInsDtlCol, szInsDtlVal)
                    ' Each new ticket id is collected in @tblPntHdrid, returned as result table 1
                    ' and finally appended to lstPntHdrid.
                    szSqlX += " insert into @tblPntHdrid (pnthdrid) values (@pnthdrid) " & vbCrLf
                Else
                    ' No removal ticket is needed for this line, so none is recorded.
                    szSqlX += " select @pnthdrid=0 " & vbCrLf
                End If
                ' Names are comma-separated after the order-number prefix.
                If szItmName <> "" Then
                    szItmName += ", "
                End If

                ' When clsKeyCode.GetKeyCode returns the code compared here, each name is prefixed
                ' with a localized label and the line's creating user.
                If clsKeyCode.GetKeyCode = "K3yHt6" Then
                    szItmName += mdTools.mdGetLangString("Global", "Captain", "") & dtOdrDtl.Rows(ii)("odrdtlCreateUser") & "- " & dtOdrDtl.Rows(ii)("odrdtlDesp1")
                Else
                    szItmName += dtOdrDtl.Rows(ii)("odrdtlDesp1")
                End If
                ' The full line amount is summed, including any paid part, and is logged as a
                ' negative value by DoDBLog.
                dLineAmt += CDec(dtOdrDtl.Rows(ii)("odrdtlLineAmt"))
                ' An unpaid line is deleted. A partly paid line stays in TOdrDtl with its quantity
                ' cut to the paid quantity. Example: qty 5, paid 2 leaves a row with qty 2.
                If dtOdrDtl.Rows(ii)("odrdtlQtyPaid") = 0 Then
                    Call mdSqlTSql.mdSQLTransDelete(szSqlX, "TOdrDtl", "odrdtlid=@dtlid")
                Else
                    Call mdSqlTSql.mdSQLTransSet(szSqlX, "TOdrDtl", "odrdtlQty=" & dtOdrDtl.Rows(ii)("odrdtlQtyPaid"), "odrdtlid=@dtlid")
                End If
            Next
        Next


        ' After the line changes, if the order still has lines, odrhdrFinish becomes 1 exactly
        ' when every remaining line is fully paid.
        szSqlX += " SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & ") " & vbCrLf
        szSqlX += " if @DtlRowCount>0 BEGIN  " & vbCrLf

        szSqlX += " SET @EodrRefid='' " & vbCrLf

        szSqlX += " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & ") = @DtlRowCount) THEN  1 ELSE 0 end) " & vbCrLf
        szSqlX += " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
        szSqlX += " ) WHERE odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & vbCrLf

        szSqlX += " end else begin  " & vbCrLf
        ' When no lines remain, the header is deleted; its e-order reference is captured first,
        ' but only while odrhdrEodrEnd is 0, otherwise the empty string is kept.
        szSqlX += " SET @EodrRefid=ISNULL((SELECT odrhdrEodrRefid FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & " AND odrhdrEodrEnd=0),'') " & vbCrLf
        szSqlX += " Delete FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & ";   " & vbCrLf
        szSqlX += " END  " & vbCrLf
        szSqlX += " COMMIT TRANSACTION " & vbCrLf
        ' On success there are three result tables: the reloaded header (empty if it was deleted),
        ' every removal ticket id and @EodrRefid.
        szSqlX += " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=" & dtOdrHdr.Rows(0)("odrhdrid") & vbCrLf

        szSqlX += " Select pnthdrid From @tblPntHdrid " & vbCrLf
        szSqlX += " Select @EodrRefid " & vbCrLf

        dsX = New DataSet
        Call mdSqlComm.mdSQLFillData(szSqlX, dsX, Nothing)

        ' Every abort path in the batch returns a single message row and nothing else, so one
        ' table means failure and that message becomes szErr.
        If dsX.Tables.Count = 1 Then
            szErr = dsX.Tables(0).Rows(0)(0)
            bSuccess = False
        Else
            ' A missing reloaded header means the order itself was deleted; odrhdrid 0 tells the
            ' caller so, and the old header row is left otherwise unchanged.
            If dsX.Tables(0).Rows.Count = 0 Then
                dtOdrHdr.Rows(0)("odrhdrid") = 0
            Else
                Dim bSplitBill As Boolean
                Dim bMultiTableBill As Boolean
                Dim szBillUser As String
                Dim szCrtUser As String
                Dim szCstName As String
                Dim szTblNo As String
                ' These six values are saved before Clear and written back after the Merge, so the
                ' reload does not lose what the caller had in those columns.
                bSplitBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrSplitBill")), False, dtOdrHdr.Rows(0)("odrhdrSplitBill"))
                bMultiTableBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0)("odrhdrMultiTableBill"))
                szBillUser = dtOdrHdr.Rows(0)("BillUserName")
                szCrtUser = dtOdrHdr.Rows(0)("CreateUserName")
                szCstName = dtOdrHdr.Rows(0)("cstDispName")
                szTblNo = If(IsDBNull(dtOdrHdr.Rows(0)("TableNo")), "", dtOdrHdr.Rows(0)("TableNo"))
                dtOdrHdr.Clear()
                ' Merge with MissingSchemaAction.Ignore brings in only columns already present in
                ' dtOdrHdr, including the odrhdrRowVer64 used by the next concurrency check.
                dtOdrHdr.Merge(dsX.Tables(0), False, MissingSchemaAction.Ignore)

                dtOdrHdr.Rows(0)("odrhdrSplitBill") = bSplitBill
                dtOdrHdr.Rows(0)("odrhdrMultiTableBill") = bMultiTableBill
                dtOdrHdr.Rows(0)("BillUserName") = szBillUser
                dtOdrHdr.Rows(0)("CreateUserName") = szCrtUser
                dtOdrHdr.Rows(0)("cstDispName") = szCstName
                dtOdrHdr.Rows(0)("TableNo") = szTblNo

            End If

            ' A non-empty e-order reference is reported to the API service as deleted. Exceptions
            ' are only logged, so the delete still counts as successful.
            If dsX.Tables(2).Rows.Count > 0 Then
                If dsX.Tables(2).Rows(0)(0) <> "" Then
                    Try
                        clsApiSvc.SetTrnHdrDate(dsX.Tables(2).Rows(0)(0), mdConst.enumEOrder_SetTransDate.DeleteDate)
                    Catch ex As Exception
                        Call clsCommon.LogException("RowDelete.SetTrnHdrDate.Error : ", ex)
                    End Try
                End If
            End If

            ' The bill prints only when setting 51 is on and at least one line produced a
            ' cancellation ticket.
            If bEnableEOrderPrint AndAlso dsX.Tables(1).Rows.Count > 0 Then
                Dim DsPrintData As New DataSet

                Dim TodrhdrX As DataTable
                Dim TodrdtlX As DataTable

                ' Copies are used for printing. dtOdrDtl still contains the removed lines here
                ' because it is pruned only later; moving that pruning earlier would leave nothing
                ' to print.
                TodrdtlX = dtOdrDtl.Copy
                TodrhdrX = dtOdrHdr.Copy
                '--- Cancel Order

                Dim rowDtl As DataRow
                Dim szRcpName As String
                Dim iOdrdtlid As Integer
                Dim bDel As Boolean

                iOdrdtlid = 0
                bDel = False

                ' Only rows that were requested for removal and are not LineIBPayDiscount lines
                ' survive in the print copy.
                For ii As Integer = TodrdtlX.Rows.Count - 1 To 0 Step -1
                    bDel = True
                    iOdrdtlid = TodrdtlX.Rows(ii)("odrdtlid")
                    For ij As Integer = 0 To lstDtlid.Count - 1
                        If iOdrdtlid = lstDtlid(ij) Then
                            If TodrdtlX.Rows(ii)("odrdtlLineType") <> mdConst.enumTrnDtlLineType.LineIBPayDiscount Then
                                bDel = False
                            End If
                        End If
                    Next
                    If bDel = True Then
                        TodrdtlX.Rows.RemoveAt(ii)
                    End If
                Next

                For ii As Integer = TodrdtlX.Rows.Count - 1 To 0 Step -1
                    rowDtl = TodrdtlX.Rows(ii)
                    ' Lines whose receipt name comes back empty are dropped from the bill; others
                    ' print under the converted name.
                    szRcpName = clsCommon.ConvertToRcpName(rowDtl.Item("odrdtlDesp1"), rowDtl.Item("mnitmid"), rowDtl.Item("stoitmid"), rowDtl.Item("odrdtlPrice"), -1)
                    If szRcpName = "" Then
                        rowDtl.Delete()
                    Else
                        rowDtl.Item("odrdtlDesp1") = szRcpName
                    End If
                Next

                ' AcceptChanges physically removes the rows marked by Delete so the row count
                ' checked below reflects them.
                TodrdtlX.AcceptChanges()

                DsPrintData.Tables.Add(TodrhdrX)
                DsPrintData.Tables.Add(TodrdtlX)


                DsPrintData.Tables(0).TableName = "TOdrHdr"
                DsPrintData.Tables(1).TableName = "TOdrDtl"

                ' If filtering left no lines, no bill is printed even though tickets were written.
                If DsPrintData.Tables(1).Rows.Count > 0 Then
                    Dim nPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                    nPrint.Rpt_TableBill(mdTools.mdGetLangString("Global", "OrderItem", ""), DsPrintData, True, mdConst.enumReceiptPaperType.UseDefault, "", "")
                End If
            End If


            ' Removed lines leave dtOdrDtl, and their row versions leave dtOdrDtlRowVersion,
            ' matched by odrdtlRowVer64. Otherwise the next call would re-check versions that no
            ' longer exist and always fail with the refresh message.
            For ii As Integer = dtOdrDtl.Rows.Count - 1 To 0 Step -1
                For j As Integer = lstDtlid.Count - 1 To 0 Step -1
                    If dtOdrDtl.Rows(ii)("odrdtlid") = lstDtlid(j) Then
                        lRowVer = dtOdrDtl.Rows(ii)("odrdtlRowVer64")
                        For jj As Integer = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                            If dtOdrDtlRowVersion.Rows(jj)("odrdtlRowVer64") = lRowVer Then
                                dtOdrDtlRowVersion.Rows.Remove(dtOdrDtlRowVersion.Rows(jj))
                                Exit For
                            End If
                        Next
                        dtOdrDtl.Rows.Remove(dtOdrDtl.Rows(ii))
                        Exit For
                    End If
                Next
            Next
            ' lstPntHdrid is appended to, not cleared, so ids from earlier calls are kept.
            For Each drPntHdr As DataRow In dsX.Tables(1).Rows
                lstPntHdrid.Add(drPntHdr(0))
            Next

            ' The id returned by DoDBLog is the Logid the audit query below selects.
            iPrintRowID = DoDBLog(mdConst.enumDBLog.LogOrderDeleteItem, szDevName, szUserName, szItmName, -dLineAmt)

            dtlX = New DataTable
            szSqlX = "select comInt32 from TCommon where comid=" & 50

            mdSqlComm.mdSQLFillData(szSqlX, dtlX, Nothing)

            ' Setting 50 equal to 1 turns on the audit slip; printing problems are caught and
            ' logged and do not change the result.
            If dtlX.Rows(0)(0) = 1 Then
                Dim ds As DataSet
                ' The CDATA element only carries a multi-line query text. Its Value is formatted
                ' with {0} as the log id and {1} as the escaped machine name, giving three result
                ' tables.
                Dim xmlX As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(XName_a)
                xmlX.Add(New System.Xml.Linq.XCData(vbLf & vbLf & vbLf & vbLf &
                    "declare @MachineName nvarchar(200)" & vbLf & vbLf & vbLf &
                    "declare @id  integer" & vbLf & vbLf & vbLf &
                    " set @id ={0}" & vbLf &
                    " set @MachineName=N'{1}'" & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf &
                    "-- Tbl 0" & vbLf &
                    "select top 1 * from TCompany" & vbLf & vbLf &
                    "Select * from TPntInfo where piType=1 AND piPCName=@MachineName" & vbLf &
                    " " & vbLf &
                    "------Payment----------" & vbLf & vbLf &
                    "-- Tbl 2" & vbLf &
                    " select * from VLog where Logid={0}" & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf &
                    "     "))
                Dim szXml As String = xmlX.Value
                Dim nPrintAudit As clsPrintPOS
                ds = New DataSet
                szSqlX = String.Format(szXml, iPrintRowID, mdDBUtil.mdSQLMkStr(Environment.MachineName))
                mdSqlComm.mdSQLFillData(szSqlX, ds, Nothing)

                ds.Tables(0).TableName = "TCompany"
                ds.Tables(1).TableName = "TPntInfo"
                ds.Tables(2).TableName = "VLog"

                Try
                    ' The first TPntInfo row with piType 1 for this machine names the printer. If
                    ' there is no such row, the indexing throws and the catch logs it.
                    Dim iPrinter = ds.Tables("TPntInfo")(0)
                    If clsPrintShare.PrinterIsExist(iPrinter("piDevName")) = True Then
                        nPrintAudit = New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                        nPrintAudit.Rpt_DeleteItemAfterSendAudit(mdTools.mdGetLangString("Global", "ItemDeleteAudit", ""), ds)
                    End If
                Catch ex As Exception
                    clsCommon.LogException("Row Delete Error, Printing", ex)
                End Try
            End If

            ' Success is set once the database batch has committed, whatever the outcome of the
            ' service call and the printing.
            bSuccess = True
        End If

        Return bSuccess
    End Function


End Class
