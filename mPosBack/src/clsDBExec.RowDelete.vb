' Deletes chosen lines from an open order and creates kitchen "remove item" tickets for lines
' already sent to a kitchen. It checks the lines that would remain in memory first. It then builds
' one T-SQL batch that locks, checks row versions and kitchen state, writes tickets, deletes or
' trims the lines, and then either updates or deletes the order header, all inside a single
' transaction. After the batch runs, its result sets drive the rest: the caller's header, detail
' and row-version tables are updated in place, and an e-order date is set. It may then reprint the
' bill, writes a log entry, and may print an audit slip. Settings rows in TCommon decide which of
' the optional steps run.
Partial Public Class clsDBExec

    ''' <summary>
    ''' Returns True only after the batch commits; on an early check failure or an aborted batch it
    ''' returns False with szErr set. dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion and lstPntHdrid are
    ''' changed in place for the caller.
    ''' </summary>
    Public Shared Function RowDelete(ByRef dtOdrHdr As DataTable,
                               ByRef dtOdrDtl As DataTable,
                                ByRef dtOdrDtlRowVersion As DataTable,
                               ByVal lstDtlid As List(Of Integer),
                               ByVal szUserName As String,
                               ByRef szErr As String,
                               ByRef lstPntHdrid As List(Of Integer),
                               ByVal szDevName As String) As Boolean
        Dim blnPaid As Boolean = False
        Dim blnRtn As Boolean = False

        Dim szSQL As String

        Dim blnDtlOK As Boolean

        Dim szDesp1 As String

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        Dim szSQLS As String
        Dim szSQLV As String

        Dim intOdrHdrid As Integer

        Dim dt As DataTable
        Dim dsTmp As DataSet

        Dim szMakeDocid1 As String

        Dim dblItemTotal As Decimal = 0
        Dim bPrintMode As Boolean

        Dim dsTmp3 As DataSet
        Dim dtOdrHdrTmp As DataTable
        Dim dtOdrDtlTmp As DataTable
        Dim intPntHdrMain As Integer
        Dim bIsSuccess As Boolean
        Dim dr As DataRow
        Dim strNameTmp As String

        Dim dsPrint As DataSet
        Dim pntInfoRow As DataRow

        Dim xdata As XElement

        szDesp1 = ""

        ' dtOdrHdr must have a row; an id of 0 means the order has no saved header, which skips
        ' the row-version and kitchen checks below.
        intOdrHdrid = dtOdrHdr.Rows(0).Item("odrhdrid")

        dt = New DataTable

        ' Works on a merged copy so the caller's table is untouched; for each id only the first
        ' match, scanning from the end, is removed, and the remaining lines are then passed to
        ' ChkIsError before any database work.
        dt.Merge(dtOdrDtl)
        For i = 0 To lstDtlid.Count - 1
            For j = dt.Rows.Count - 1 To 0 Step -1
                If dt.Rows(j).Item("odrdtlid") = lstDtlid(i) Then
                    dt.Rows.RemoveAt(j)
                    Exit For
                End If
            Next
        Next

        If ChkIsError(dt, szErr, False) = False Then
            Return False
        End If


        dt = New DataTable

        ' The comInt32 of setting row 144 becomes bPrintMode, which with blnDtlOK decides whether
        ' removal tickets are written; the row must exist or the indexer throws.
        szSQL = " Select comInt32 From TCommon Where comid=" & 144 & " "
        mdSQLFillData(szSQL, dt, Nothing)

        bPrintMode = CBool(dt(0)(0))
        clsCommon.LogException("--->RowDelete bPrintMode:" & IIf(bPrintMode = True, "Yes", "No"), Nothing)
        'Get Order Item Deleted
        For i = 0 To lstDtlid.Count - 1
            For j = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(j).Item("odrdtlid") <> lstDtlid(i) Then
                    Continue For
                End If
            Next
        Next

        dt = New DataTable
        szSQL = "select comInt32 from TCommon where comid=" & 51
        mdSQLFillData(szSQL, dt, Nothing)
        ' Setting row 51 enables the bill reprint after a successful delete.
        If dt.Rows(0).Item(0) = 1 Then
            blnPaid = True
        End If

        szSQLS = ""
        szMakeDocid1 = ""
        szSQLV = ""
        szSQL = ""
        ' Everything below is appended to one batch that runs in a single call to mdSQLFillData,
        ' so all variables are declared once up front.
        szSQL = szSQL & " declare @Count int " & vbCrLf
        szSQL = szSQL & " declare @dtlid int " & vbCrLf
        szSQL = szSQL & " declare @docid1 int " & vbCrLf
        szSQL = szSQL & " declare @docid2 int " & vbCrLf
        szSQL = szSQL & " declare @docid3 int " & vbCrLf
        szSQL = szSQL & " declare @docKtnNameid int " & vbCrLf
        szSQL = szSQL & " declare @pnthdrid int " & vbCrLf
        szSQL = szSQL & " declare @pnthdrIndex int " & vbCrLf
        szSQL = szSQL & " declare @pntdtlIndex int " & vbCrLf
        szSQL = szSQL & " declare @ktnid int " & vbCrLf
        szSQL = szSQL & " declare @DtlRowCount int " & vbCrLf
        szSQL = szSQL & " DECLARE @tmpBit bit " & vbCrLf
        szSQL = szSQL & " declare @docUserNameid int " & vbCrLf
        szSQL = szSQL & " declare @ItmName nvarchar(4000) " & vbCrLf
        szSQL = szSQL & " declare @KtnName nvarchar(4000) " & vbCrLf
        szSQL = szSQL & " declare @bchid int " & vbCrLf
        szSQL = szSQL & " declare @EodrRefid nvarchar(MAX) " & vbCrLf
        szSQL = szSQL & " declare @tblgrpid int " & vbCrLf
        szSQL = szSQL & " declare @pnthdrTableMemoDocid int " & vbCrLf
        szSQL = szSQL & " declare @tblPntHdrid table (pnthdrid int) " & vbCrLf
        ' A missing header falls back to table group 1.
        szSQL = szSQL & " select @tblgrpid=ISNULL((SELECT tblgrpid FROM TOdrHdr WHERE odrhdrid=" & intOdrHdrid & "),1); " & vbCrLf

        szSQL = szSQL & " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        szSQL = szSQL & " begin transaction " & vbCrLf
        ' The exclusive application lock on 'mutexSQL' is owned by the transaction and waits up to
        ' 10 seconds. If it is not granted, the batch rolls back and selects the localized message
        ' as its only result set, which the caller detects by the table count.
        szSQL = szSQL & " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSQL = szSQL & " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf


        If intOdrHdrid <> 0 Then
            ' Optimistic concurrency: the header row version loaded earlier must still exist; if
            ' another session changed the order the count is 0 and the batch aborts.
            szSQL = szSQL & " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0).Item("odrhdrRowVer64") & ") " & vbCrLf
            szSQL = szSQL & " if @Count=0 BEGIN " & _
            " ROLLBACK TRANSACTION " & _
            " select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            For k = 0 To dtOdrDtlRowVersion.Rows.Count - 1

                ' Each row version the caller holds for detail lines is checked the same way, so a
                ' change to any line, not only the deleted ones, aborts the batch.
                szSQL = szSQL & " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(k).Item("odrdtlRowVer64") & ") " & vbCrLf
                szSQL = szSQL & " if @Count=0 BEGIN " & _
                     " ROLLBACK TRANSACTION " & _
                     " select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            Next


            For i = 0 To lstDtlid.Count - 1
                For j = 0 To dtOdrDtl.Rows.Count - 1
                    If dtOdrDtl.Rows(j).Item("odrdtlid") <> lstDtlid(i) Then
                        Continue For
                    End If
                    ' The CASE gives 0 when the kitchen has not started the line, or has started
                    ' and finished it, and gives 1 for a line in preparation. For example,
                    ' prepared=1 and end=0 gives 1, so the batch aborts with the "already
                    ' preparing" text. A missing line yields NULL, which does not equal 1, so it
                    ' passes.
                    szSQL = szSQL & " select @Count=(Select case when odrdtlKtnPrepared=0 or (odrdtlKtnPrepared=1 and odrdtlKtnEnd=1) then " & _
                    " 0 " & _
                    " else " & _
                    " 1 end From TOdrDtl Where odrdtlid=" & dtOdrDtl.Rows(j).Item("odrdtlid") & ") " & vbCrLf
                    szSQL = szSQL & " if @Count=1 BEGIN " & _
                    " ROLLBACK TRANSACTION " & _
                    " select N'" & mdSQLMkStr(mdGetLangString("resLang", "ItemAreadyPreparing", "")) & "' RETURN END " & vbCrLf

                Next
            Next
        End If

        ' szDesp1 starts with the order number and later collects each deleted line's text; it
        ' becomes the log description.
        szDesp1 = szDesp1 & mdGetLangString("Global", "No.", "") & dtOdrHdr.Rows(0).Item("odrhdrOrderNo") & ""

        ' Appends SQL that fills the named variable with a document id for the given text; a True
        ' last argument is used where the value is itself a SQL variable.
        SQLGetDocName(szSQL, "@docUserNameid", szUserName, False)

        SQLGetDocName(szSQL, "@pnthdrTableMemoDocid", "", False)

        For i = 0 To lstDtlid.Count - 1
            ' Every row matching an id is processed, not only the first.
            For j = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(j).Item("odrdtlid") <> lstDtlid(i) Then
                    Continue For
                End If

                ' A removal ticket only makes sense for a line that has an original kitchen ticket
                ' (pnthdrid set and nonzero) and whose kitchen work is not marked ended.
                If IsDBNull(dtOdrDtl.Rows(j).Item("pnthdrid")) OrElse dtOdrDtl.Rows(j).Item("pnthdrid") = 0 OrElse dtOdrDtl.Rows(j).Item("odrdtlKtnEnd") = True Then
                    blnDtlOK = False
                Else
                    blnDtlOK = True
                End If


                szSQL = szSQL & " select @dtlid=" & lstDtlid(i) & "" & vbCrLf
                If bPrintMode And blnDtlOK Then

                    ' Item name for the ticket: free lines (mnitmid 0) use the line text. Menu
                    ' items use their kitchen name, falling back to the line text when the menu
                    ' item no longer exists.
                    If dtOdrDtl.Rows(j).Item("mnitmid") = 0 Then
                        szSQL = szSQL & " select @ItmName=N'" & mdSQLMkStr(dtOdrDtl.Rows(j).Item("odrdtlDesp1")) & "'; " & vbCrLf
                    Else
                        szSQL = szSQL & " IF (select COUNT(*) from TMnItem where mnitmid=" & dtOdrDtl.Rows(j).Item("mnitmid") & ")=0 BEGIN " & vbCrLf
                        szSQL = szSQL & " select @ItmName=N'" & mdSQLMkStr(dtOdrDtl.Rows(j).Item("odrdtlDesp1")) & "'; " & vbCrLf
                        szSQL = szSQL & " END ELSE BEGIN " & vbCrLf

                        szSQL = szSQL & " select @ItmName=(select mnitmKtnName from TMnItem where mnitmid=" & dtOdrDtl.Rows(j).Item("mnitmid") & ") " & vbCrLf
                        szSQL = szSQL & " END " & vbCrLf
                    End If
                    SQLGetDocName(szSQL, "@docid1", "@ItmName", True)

                    SQLGetDocName(szSQL, "@docid2", dtOdrDtl.Rows(j).Item("odrdtlDesp2"), False)

                    SQLGetDocName(szSQL, "@docid3", dtOdrDtl.Rows(j).Item("odrdtlDesp3"), False)

                    szSQLS = ""
                    szMakeDocid1 = ""
                    szSQLV = ""

                    szSQL = szSQL & "  select @ktnid=" & dtOdrDtl.Rows(j).Item("ktnid") & " " & vbCrLf
                    ' New ticket ids are computed as max+1 inside the locked transaction, so
                    ' concurrent batches taking the same lock cannot pick the same id; e.g. max 57
                    ' gives 58, and an empty table gives 1.
                    szSQL = szSQL & " select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0)) " & vbCrLf
                    szSQL = szSQL & " select @pnthdrid=@pnthdrid + 1 " & vbCrLf

                    ' The ticket index counts per kitchen; the first ticket for a kitchen gets 1.
                    szSQL = szSQL & " select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr where ktnid=@ktnid),0)) " & vbCrLf
                    szSQL = szSQL & " select @pnthdrIndex=@pnthdrIndex + 1 " & vbCrLf

                    szSQL = szSQL & " select @pntdtlIndex=1 " & vbCrLf

                    szSQL = szSQL & " set @KtnName=(select ktnName from TKitchen where ktnid=@ktnid) " & vbCrLf

                    SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)

                    ' mdDBInstString accumulates column names and values; entries flagged True are
                    ' SQL variables or expressions, those flagged False are data values from the
                    ' tables.
                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrid", "@pnthdrid", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrKtnNameid", "@docKtnNameid", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrIndex", "@pnthdrIndex", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "ktnid", "@ktnid", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrCreateTime", "GetDate()", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrCreateUserDocid", "@docUserNameid", szSQLV, True)

                    ' Marks the ticket as a removal and links it to the original kitchen ticket;
                    ' the line's original ticket index is linked the same way on the detail row.
                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrType", enumPntHdrType.RemoveItem, szSQLV, False)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrRefpnthdrid", dtOdrDtl.Rows(j).Item("pnthdrid"), szSQLV, False)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrOrderNo", dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), szSQLV, False)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrktnSeq", dtOdrHdr.Rows(0).Item("odrhdrKtnSeq"), szSQLV, False)

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrTableMemoDocid", "@pnthdrTableMemoDocid", szSQLV, True)
                    mdDBInstString(szSQLS, szMakeDocid1, "tblgrpid", "@tblgrpid", szSQLV, True)
                    mdDBInstString(szSQLS, szMakeDocid1, "bchid", "@bchid", szSQLV, True)
                    mdSQLTransInsert(szSQL, "TPntHdr", szSQLS, szMakeDocid1)

                    szSQLS = ""
                    szMakeDocid1 = ""
                    szSQLV = ""

                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrid", "@pnthdrid", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlIndex", "@pntdtlIndex", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlDesp1id", "@docid1", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlDesp2id", "@docid2", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlDesp3id", "@docid3", szSQLV, True)

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlPrice", dtOdrDtl.Rows(j).Item("odrdtlPrice"), szSQLV, False)

                    ' The ticket quantity is only the unpaid part, e.g. quantity 3 with 1 paid
                    ' prints 2; with nothing paid the full quantity prints.
                    If dtOdrDtl.Rows(j).Item("odrdtlQtyPaid") = 0 Then
                        mdDBInstString(szSQLS, szMakeDocid1, "pntdtlQty", dtOdrDtl.Rows(j).Item("odrdtlQty"), szSQLV, False)
                    Else
                        mdDBInstString(szSQLS, szMakeDocid1, "pntdtlQty", dtOdrDtl.Rows(j).Item("odrdtlQty") - dtOdrDtl.Rows(j).Item("odrdtlQtyPaid"), szSQLV, False)
                    End If

                    mdDBInstString(szSQLS, szMakeDocid1, "pntdtlTakeAway", dtOdrDtl.Rows(j).Item("odrdtlTakeAway"), szSQLV, False)
                    mdDBInstString(szSQLS, szMakeDocid1, "pnthdrRefpntdtlIndex", dtOdrDtl.Rows(j).Item("pntdtlIndex"), szSQLV, False)
                    mdDBInstString(szSQLS, szMakeDocid1, "mnitmid", dtOdrDtl.Rows(j).Item("mnitmid"), szSQLV, False)

                    mdDBInstString(szSQLS, szMakeDocid1, "bchid", "@bchid", szSQLV, True)



                    mdSQLTransInsert(szSQL, "TPntDtl", szSQLS, szMakeDocid1)
                    ' Collects each new ticket id for the second result set, which is returned to
                    ' the caller through lstPntHdrid.
                    szSQL = szSQL & " insert into @tblPntHdrid (pnthdrid) values (@pnthdrid) " & vbCrLf

                Else
                    ' No removal ticket is needed for this item, so none is recorded.
                    szSQL = szSQL & " select @pnthdrid=0 " & vbCrLf
                End If


                If szDesp1 <> "" Then
                    szDesp1 = szDesp1 & ", "
                End If
                ' Add Waiter Name
                If clsKeyCode.GetKeyCode() = "K3yHt6" Then
                    szDesp1 = szDesp1 & mdGetLangString("Global", "Captain", "") & dtOdrDtl.Rows(j).Item("odrdtlCreateUser") & "- " & dtOdrDtl.Rows(j).Item("odrdtlDesp1")
                Else
                    szDesp1 = szDesp1 & dtOdrDtl.Rows(j).Item("odrdtlDesp1")
                End If

                ' Sums the full line amount of every deleted line; it is logged negated, e.g.
                ' 12.50 and 3.00 log as -15.50.
                dblItemTotal += CDec(dtOdrDtl.Rows(j).Item("odrdtlLineAmt"))

                ' Unpaid lines are deleted outright; partly paid lines stay with their quantity
                ' cut to the paid amount, e.g. quantity 3 with 1 paid is left as quantity 1.
                If dtOdrDtl.Rows(j).Item("odrdtlQtyPaid") = 0 Then
                    mdSQLTransDelete(szSQL, "TOdrDtl", "odrdtlid=@dtlid")
                Else
                    mdSQLTransSet(szSQL, "TOdrDtl", "odrdtlQty=" & dtOdrDtl.Rows(j).Item("odrdtlQtyPaid"), "odrdtlid=@dtlid")
                End If

            Next

        Next

        ' If lines remain, the order is marked finished only when every line is fully paid. If
        ' none remain, the header is deleted and its e-order reference is captured only if that
        ' e-order is not already ended; otherwise it is empty.
        szSQL = szSQL & " SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & ") " & vbCrLf
        szSQL = szSQL & " if @DtlRowCount>0 BEGIN  " & vbCrLf
        szSQL = szSQL & " SET @EodrRefid='' " & vbCrLf
        szSQL = szSQL & " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & ") = @DtlRowCount) THEN " & _
        " 1 ELSE 0 end) " & vbCrLf
        szSQL = szSQL & " UPDATE TOdrHdr SET odrhdrFinish=( @tmpBit "
        szSQL = szSQL & " ) WHERE odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & vbCrLf
        szSQL = szSQL & " end else begin  " & vbCrLf
        szSQL = szSQL & " SET @EodrRefid=ISNULL((SELECT odrhdrEodrRefid FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & " AND odrhdrEodrEnd=0),'') " & vbCrLf
        szSQL = szSQL & " Delete FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & ";   " & vbCrLf
        szSQL = szSQL & " END  " & vbCrLf
        szSQL = szSQL & " COMMIT TRANSACTION " & vbCrLf

        ' Success result sets, in order: the reread header (empty if it was deleted), every
        ' removal ticket id, and @EodrRefid.
        szSQL = szSQL & " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid") & "" & vbCrLf
        szSQL = szSQL & " Select pnthdrid From @tblPntHdrid " & vbCrLf
        szSQL = szSQL & " Select @EodrRefid " & vbCrLf

        dsTmp = New DataSet
        mdSQLFillData(szSQL, dsTmp, Nothing)

        ' A single table can only come from one of the abort branches, whose one row holds the
        ' message; a committed batch returns three tables.
        If dsTmp.Tables.Count = 1 Then
            szErr = dsTmp.Tables(0).Rows(0).Item(0)
            blnRtn = False
        Else




            ' An empty reread means the header was deleted, so the caller's header is flagged with
            ' id 0.
            If dsTmp.Tables(0).Rows.Count = 0 Then
                dtOdrHdr.Rows(0).Item("odrhdrid") = 0
            Else
                ' These display columns are not part of the TOdrHdr reread; Clear plus Merge would
                ' leave them empty, so they are saved first and written back afterwards. Null
                ' flags become False and a null table number becomes empty.
                Dim SplitBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrSplitBill")), False, dtOdrHdr.Rows(0).Item("odrhdrSplitBill"))
                Dim isMulti As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill"))
                Dim billUserName As String = dtOdrHdr.Rows(0).Item("BillUserName")
                Dim createUserName As String = dtOdrHdr.Rows(0).Item("CreateUserName")
                Dim cstDispName As String = dtOdrHdr.Rows(0).Item("cstDispName")
                Dim tableNo As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("TableNo")), "", dtOdrHdr.Rows(0).Item("TableNo"))
                dtOdrHdr.Clear()
                ' The reread row carries the new row version, so the caller's next save passes the
                ' concurrency check.
                dtOdrHdr.Merge(dsTmp.Tables(0), False, MissingSchemaAction.Ignore)

                dtOdrHdr.Rows(0).Item("odrhdrSplitBill") = SplitBill
                dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill") = isMulti
                dtOdrHdr.Rows(0).Item("BillUserName") = billUserName
                dtOdrHdr.Rows(0).Item("CreateUserName") = createUserName
                dtOdrHdr.Rows(0).Item("cstDispName") = cstDispName
                dtOdrHdr.Rows(0).Item("TableNo") = tableNo
            End If

            ' A non-empty e-order reference gets its delete date set; failures are only logged, so
            ' the delete still counts as successful.
            If dsTmp.Tables(2).Rows.Count > 0 Then
                If dsTmp.Tables(2).Rows(0).Item(0) <> "" Then
                    Try
                        clsApiSvc.SetTrnHdrDate(dsTmp.Tables(2).Rows(0).Item(0), enumEOrder_SetTransDate.DeleteDate)
                    Catch ex As Exception
                        clsCommon.LogException("RowDelete.SetTrnHdrDate.Error : ", ex)
                    End Try
                End If
            End If

            ' The reprint needs both the paid setting and at least one removal ticket.
            If blnPaid Then
                If dsTmp.Tables(1).Rows.Count > 0 Then
                    dsTmp3 = New DataSet
                    ' Works on copies so the print filtering does not touch the caller's tables.
                    dtOdrDtlTmp = dtOdrDtl.Copy()
                    dtOdrHdrTmp = dtOdrHdr.Copy()
                    intPntHdrMain = 0
                    bIsSuccess = False

                    ' Keeps in the print copy only the deleted lines whose type is not
                    ' LineIBPayDiscount; lines not being deleted, and deleted discount lines, are
                    ' removed.
                    For i = dtOdrDtlTmp.Rows.Count - 1 To 0 Step -1
                        bIsSuccess = True
                        intPntHdrMain = dtOdrDtlTmp.Rows(i).Item("odrdtlid")
                        For j = 0 To lstDtlid.Count - 1
                            If intPntHdrMain = lstDtlid(j) Then
                                If dtOdrDtlTmp.Rows(i).Item("odrdtlLineType") <> enumTrnDtlLineType.LineIBPayDiscount Then
                                    bIsSuccess = False
                                End If
                            End If
                        Next
                        If bIsSuccess = True Then
                            dtOdrDtlTmp.Rows.RemoveAt(i)
                        End If
                    Next

                    For i = dtOdrDtlTmp.Rows.Count - 1 To 0 Step -1

                        dr = dtOdrDtlTmp.Rows(i)
                        ' Lines whose receipt name comes back empty are dropped; the others print
                        ' under the receipt name. AcceptChanges commits the deletions so the row
                        ' count check below sees them.
                        strNameTmp = clsCommon.ConvertToRcpName(dr("odrdtlDesp1"), dr("mnitmid"), dr("stoitmid"), dr("odrdtlPrice"), -1)
                        'RcptName is Empty
                        If strNameTmp = "" Then
                            dr.Delete()
                        Else
                            dr("odrdtlDesp1") = strNameTmp
                        End If

                    Next
                    dtOdrDtlTmp.AcceptChanges()
                    dsTmp3.Tables.Add(dtOdrHdrTmp)
                    dsTmp3.Tables.Add(dtOdrDtlTmp)
                    dsTmp3.Tables(0).TableName = "TOdrHdr"
                    dsTmp3.Tables(1).TableName = "TOdrDtl"
                    ' Nothing prints if filtering left no lines.
                    If dsTmp3.Tables(1).Rows.Count > 0 Then
                        Dim acp As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                        acp.Rpt_TableBill(mdGetLangString("Global", "OrderItem", ""), dsTmp3, True, enumReceiptPaperType.UseDefault, "", "")
                    End If
                End If
            End If

            ' Only now are the deleted lines removed from the caller's tables, after printing used
            ' the originals. Each line's row version is removed as well, matched by value. The
            ' backward scan keeps indexes of unvisited rows valid.
            For j = dtOdrDtl.Rows.Count - 1 To 0 Step -1
                For l = lstDtlid.Count - 1 To 0 Step -1
                    If dtOdrDtl.Rows(j).Item("odrdtlid") = lstDtlid(l) Then
                        Dim intDtlRowVersion As Int64
                        intDtlRowVersion = dtOdrDtl.Rows(j).Item("odrdtlRowVer64")
                        For k = 0 To dtOdrDtlRowVersion.Rows.Count - 1

                            If dtOdrDtlRowVersion.Rows(k).Item("odrdtlRowVer64") = intDtlRowVersion Then
                                dtOdrDtlRowVersion.Rows.Remove(dtOdrDtlRowVersion.Rows(k))
                                Exit For
                            End If

                        Next
                        dtOdrDtl.Rows.Remove(dtOdrDtl.Rows(j))
                        Exit For

                    End If

                Next

            Next

            ' Every removal ticket id is passed back.
            For Each dr In dsTmp.Tables(1).Rows
                lstPntHdrid.Add(dr.Item(0))
            Next

            ' The returned log id keys the audit query below.
            Dim nLogid As Integer = DoDBLog(enumDBLog.LogOrderDeleteItem, szDevName, szUserName, szDesp1, -dblItemTotal)

            dt = New DataTable
            szSQL = "select comInt32 from TCommon where comid=" & 50
            mdSQLFillData(szSQL, dt, Nothing)

            ' Setting row 50 enables the deleted-item audit slip.
            If dt.Rows(0).Item(0) = 1 Then

                ' SQL template in a CDATA block: {0} is the log id (used twice) and {1} the
                ' machine name. It returns the company row, this PC's print info of type 1, and
                ' the log view row, in that order.
                xdata = <a><![CDATA[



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

                szSQL = xdata.Value

                dsPrint = New DataSet

                ' The machine name goes through mdSQLMkStr before being placed inside the N''
                ' literal.
                szSQL = String.Format(szSQL, nLogid, mdSQLMkStr(Environment.MachineName))
                mdSQLFillData(szSQL, dsPrint, Nothing)

                dsPrint.Tables(0).TableName = "TCompany"
                dsPrint.Tables(1).TableName = "TPntInfo"
                dsPrint.Tables(2).TableName = "VLog"
                Try

                    ' If this PC has no print info row, the indexer throws and the catch only
                    ' logs, so a print failure never changes the return value.
                    pntInfoRow = dsPrint.Tables("TPntInfo")(0)

                    ' The audit slip prints only when the configured printer device exists.
                    If clsPrintShare.PrinterIsExist(pntInfoRow("piDevName")) Then
                        Dim acp As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                        acp.Rpt_DeleteItemAfterSendAudit(mdGetLangString("Global", "ItemDeleteAudit", ""), dsPrint)

                    End If

                Catch ex As Exception
                    clsCommon.LogException("Row Delete Error, Printing", ex)
                End Try
            End If
            ' Reached only after the commit, even if the later printing or e-order steps failed.
            blnRtn = True
        End If

        Return blnRtn


    End Function


End Class
