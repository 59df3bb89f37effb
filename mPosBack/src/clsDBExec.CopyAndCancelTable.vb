' Copies and cancels open orders (tables) by building one T-SQL batch per call and running it
' through mdSQLFillData. Each batch opens a transaction, takes an exclusive application lock on
' the shared 'mutexSQL' resource, and ends by selecting either the integer 1 on commit or a
' message string after a rollback. The caller reads that single value to tell success from
' failure. CopyTable clones an open order under a new header id and table number. CancelTable
' checks the caller's cached row versions, deletes the order or closes it while keeping paid
' quantities, then logs the cancel, may notify the external order service and may print an audit
' slip. DupProp only edits in-memory detail rows.
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports mPosBack.mdConst
Imports mPosBack.clsDBExec


Partial Public Class clsDBExec

#Region "Copy Table"
    ''' <summary>
    ''' Returns True only when the batch committed; otherwise szErr gets the message the batch
    ''' selected. The source order must be unfinished, and the destination number must not belong to
    ''' another unfinished order.
    ''' </summary>
    Public Shared Function CopyTable(ByVal OdrHdrid As Integer, ByVal szDestTblNo As String, ByVal szUserName As String, ByRef szErr As String) As Boolean
        CopyTable = False
        Dim ds As DataSet
        Dim lOdrDtlCol As List(Of String)

        Dim s As String = ""
        lOdrDtlCol = New List(Of String)

        Dim szOdrDtlCol As String = ""
        Dim szOdrHdrCol As String = ""
        lOdrDtlCol.Add("odrdtlid")
        lOdrDtlCol.Add("odrhdrid")
        lOdrDtlCol.Add("odrdtlQtyPaid")
        lOdrDtlCol.Add("pnthdrid")
        lOdrDtlCol.Add("pntdtlIndex")
        ' These names are the columns the insert below writes itself. The returned column list is
        ' appended after them, so it must leave them out or the insert would name a column twice.
        szOdrDtlCol = GetTableColumn("TOdrDtl", lOdrDtlCol)
        lOdrDtlCol.Clear()

        lOdrDtlCol.Add("odrhdrid")
        lOdrDtlCol.Add("odrhdrOrderNo")
        lOdrDtlCol.Add("odrhdrDpstRefid")
        lOdrDtlCol.Add("odrhdrEodrRefid")
        lOdrDtlCol.Add("odrhdrDvAddr")
        lOdrDtlCol.Add("odrhdrDvMemo")
        ' The header columns listed here are the key, the table number and the fields the copy
        ' blanks, so the copied order does not carry over its deposit, e-order link or delivery
        ' details.
        szOdrHdrCol = GetTableColumn("TOdrHdr", lOdrDtlCol)


        s &= " declare @Count int " & vbCrLf
        s &= " declare @dtlid int " & vbCrLf
        s &= " declare @hdrid int " & vbCrLf
        s &= " declare @tmpid int " & vbCrLf
        s &= " declare @DestOdrhdrid int " & vbCrLf
        s &= " declare @DestTableNo nvarchar(100) " & vbCrLf
        s &= " declare @docKtnNameid int " & vbCrLf
        s &= " declare @Qty float " & vbCrLf
        s &= " declare @pnthdrid int " & vbCrLf
        s &= " declare @pnthdrIndex int " & vbCrLf
        s &= " declare @pntdtlIndex int " & vbCrLf
        s &= " declare @ktnid int " & vbCrLf
        s &= " declare @MaxOdrDtlIndex int " & vbCrLf
        s &= " declare @docUserNameid int " & vbCrLf
        s &= " declare @odrhdrOrderNo nvarchar(100) " & vbCrLf
        s &= " declare @KtnName nvarchar(4000) " & vbCrLf
        s &= " declare @rowcount int " & vbCrLf

        s &= " begin transaction " & vbCrLf
        ' The lock belongs to the transaction, so it is released on commit or rollback. Other
        ' batches using the same resource wait up to 10000 ms. A negative result means the lock
        ' was not obtained, so the batch rolls back and returns the refresh message.
        s &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        s &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        s &= " select @hdrid=(" & OdrHdrid & ") " & vbCrLf
        s &= " select @rowcount=0 " & vbCrLf
        ' With no destination given, a new number is taken from the counter in TCommon row comid
        ' 1. The counter wraps from 500 back to 1, and the loop repeats until the name is free.
        ' For example, a stored 500 becomes 501, resets to 1 and gives "TA1"; if TA1 is still
        ' open, the next pass tries "TA2".
        If szDestTblNo = "" Then
            s &= " WHILE @rowcount=0 BEGIN "
            s &= " SET @tmpid=(ISNULL((SELECT comInt32 FROM TCommon WHERE comid=" & 1 & "),0))+1; "
            s &= " IF @tmpid>(500) BEGIN SET @tmpid=(1) END; "
            s &= " UPDATE TCommon SET comInt32=@tmpid WHERE comid=" & 1 & "; "
            s &= " SET @DestTableNo=N'TA' + CAST(@tmpid as nvarchar(8)); "
            s &= " IF (SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo=@DestTableNo AND odrhdrFinish=0)=0 BEGIN SET @rowcount=(1) END; "
            s &= " END; "
        Else
            s &= " Select @DestTableNo=N'" & mdSQLMkStr(szDestTblNo) & "'"
        End If

        ' Both checks run inside the lock, so an explicitly chosen table that is already open is
        ' rejected here rather than duplicated.
        s &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid) " & vbCrLf
        s &= " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr("Table Not Exist.") & "' RETURN END " & vbCrLf
        s &= " select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=@DestTableNo) " & vbCrLf
        s &= " if @Count>0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "TableAlreadyOccupy", "")) & "' RETURN END " & vbCrLf

        SQLGetDocName(s, "@docUserNameid", szUserName, False)

        s &= " select @dtlid=(select max(odrdtlid) from TOdrDtl) " & vbCrLf

        s &= " select @DestOdrhdrid=(select max(odrhdrid)+1 from TOdrHdr) " & vbCrLf



        ' Copied lines start unpaid and unprinted: pnthdrid, pntdtlIndex and odrdtlQtyPaid are set
        ' to 0.
        s &= " insert into TOdrDtl(odrdtlid,odrhdrid,pnthdrid,pntdtlIndex,odrdtlQtyPaid," & szOdrDtlCol & ")  " & _
                "(select rank() OVER (ORDER BY odrdtlid)+@dtlid,@DestOdrhdrid,0,0,0," & szOdrDtlCol & " FROM TOdrDtl Where odrhdrid=@hdrid)"

        s &= " insert into TOdrHdr(odrhdrid,odrhdrOrderNo," & szOdrHdrCol & _
                ",odrhdrEodrRefid,odrhdrDvAddr,odrhdrDvMemo)  " & _
                "(select @DestOdrhdrid,@DestTableNo," & szOdrHdrCol & ",'','','' FROM TOdrHdr Where odrhdrid=@hdrid)"

        s &= " COMMIT TRANSACTION " & vbCrLf
        s &= " Select 1 " & vbCrLf


        ds = New DataSet
        mdSQLFillData(s, ds, Nothing)

        ' The success path selects 1, which arrives as an Integer, and every failure path selects
        ' a string. If the batch returns a different number of tables, the function stays False
        ' and szErr is left unchanged.
        If ds.Tables.Count = 1 Then
            If TypeOf (ds.Tables(0).Rows(0).Item(0)) Is Integer Then
                CopyTable = True
            Else
                szErr = ds.Tables(0).Rows(0).Item(0)
                CopyTable = False
            End If
        End If
    End Function
#End Region


#Region "Cancel Tables"
    ''' <summary>
    ''' dtOdrHdr row 0 is the order being cancelled, and dtOdrDtlRowVersion holds the row versions
    ''' cached when the order was loaded. Returns True only after commit. After success, the
    ''' caller's detail and version tables are cleared and the header id is set to 0.
    ''' </summary>
    Public Shared Function CancelTable(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal szUserName As String, ByRef szErr As String, ByVal szDevName As String, Optional ByVal nEOdrDelType As Integer = 0) As Boolean
        CancelTable = False
        Dim ds As DataSet
        Dim s As String
        Dim rDr As DataRow
        Dim i, j As Integer
        Dim dTotal As Decimal
        Dim nDBLog_Id As Integer
        Dim szLogMsg As String = ""

        Dim bChk As Boolean

        ' bChk records whether any line has a paid quantity. That decides whether the order is
        ' closed or removed.
        bChk = False
        For Each rDr In dtOdrDtl.Rows
            If rDr("odrdtlQtyPaid") > 0 Then
                bChk = True
                Exit For
            End If
        Next

        s = ""

        s &= " declare @Count int " & vbCrLf
        s &= " declare @dtlid int " & vbCrLf
        s &= " declare @hdrid int " & vbCrLf
        s &= " declare @DestOdrhdrid int " & vbCrLf
        s &= " declare @docKtnNameid int " & vbCrLf
        s &= " declare @pnthdrid int " & vbCrLf
        s &= " declare @pnthdrIndex int " & vbCrLf
        s &= " declare @pntdtlIndex int " & vbCrLf
        s &= " declare @ktnid int " & vbCrLf
        s &= " declare @MaxOdrDtlIndex int " & vbCrLf
        s &= " declare @docUserNameid int " & vbCrLf
        s &= " declare @odrhdrOrderNo nvarchar(50) " & vbCrLf
        s &= " declare @KtnName nvarchar(4000) " & vbCrLf
        s &= " DECLARE @PntHdrTbl TABLE (ktnid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int ) " & vbCrLf
        s &= " DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) " & vbCrLf

        s &= " begin transaction " & vbCrLf
        s &= " DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        s &= " IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' A header id of 0 means the order was never saved. Nothing is sent to the database, and
        ' the function returns False with the tables untouched.
        If dtOdrHdr.Rows(0)("odrhdrid") = 0 Then
            ' local mode, no check and do nothing
        Else
            'check current 
            s += " select @Count=(Select count(*) From TOdrHdr Where odrhdrRowVer=" & dtOdrHdr.Rows(0)("odrhdrRowVer64") & ") " & vbCrLf
            s += " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            ' Each cached detail row version must still exist in the database. If any line has
            ' changed or been deleted since loading, the whole batch rolls back with the refresh
            ' message.
            For i = 0 To dtOdrDtlRowVersion.Rows.Count - 1
                s += " select @Count=(Select count(*) From TOdrDtl Where odrdtlRowVer=" & dtOdrDtlRowVersion.Rows(i)("odrdtlRowVer64") & ") " & vbCrLf
                s += " if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
            Next

            s += " select @hdrid=(" & dtOdrHdr.Rows(0)("odrhdrid") & ") " & vbCrLf

            ' When something is paid, unpaid lines are deleted and paid lines keep only their paid
            ' quantity; for example, a quantity of 3 with 1 paid becomes 1. The header is then
            ' marked finished so the order leaves the open list. With nothing paid, the lines and
            ' the header are deleted outright.
            If bChk Then
                For Each rDr In dtOdrDtl.Rows
                    If rDr("odrdtlQtyPaid") = 0 Then
                        mdSQLTransDelete(s, "TOdrDtl", "odrdtlid=" & rDr("odrdtlid"))
                    Else
                        mdSQLTransSet(s, "TOdrDtl", "odrdtlQty=" & rDr("odrdtlQtyPaid"), "odrdtlid=" & rDr("odrdtlid"))
                    End If
                Next
                mdSQLTransSet(s, "TOdrHdr", "odrhdrFinish=1", "odrhdrid=@hdrid")
            Else
                mdSQLTransDelete(s, "TOdrDtl", "odrhdrid=@hdrid")
                mdSQLTransDelete(s, "TOdrHdr", "odrhdrid=@hdrid")
            End If


            s &= " COMMIT TRANSACTION " & vbCrLf
            s &= " Select 1 " & vbCrLf


            ds = New DataSet
            mdSQLFillData(s, ds, Nothing)

            If ds.Tables.Count = 1 Then
                If TypeOf (ds.Tables(0).Rows(0).Item(0)) Is Integer Then
                    CancelTable = True
                    'update zero    
                    Try
                        ' nEOdrDelType 1 sets the delete date on the external order, 2 clears its
                        ' reference, and 0 does nothing. Errors here are only logged and do not
                        ' change the True result.
                        If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                            If nEOdrDelType = 1 Then
                                clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), enumEOrder_SetTransDate.DeleteDate)
                            ElseIf nEOdrDelType = 2 Then
                                clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), "", 0)
                            End If
                        End If
                    Catch ex As Exception
                        clsCommon.LogException("CancelTable.SetHdrRefId.Error : ", ex)
                    End Try

                    'Log Start
                    'Log delete items
                    'First get the table no

                    szLogMsg += mdGetLangString("Global", "No.", "") & dtOdrHdr.Rows(0)("odrhdrOrderNo") & ""


                    ' The log text is "No." plus the order number, followed by every line's first
                    ' description. The amount is the negated sum of all line amounts in dtOdrDtl;
                    ' for example, lines of 12.50 and 7.50 log -20.00.
                    dTotal = 0

                    For j = 0 To dtOdrDtl.Rows.Count - 1
                        If j = 0 Then
                            szLogMsg += " - " & dtOdrDtl.Rows(j)("odrdtlDesp1")
                        Else
                            szLogMsg += ", " & dtOdrDtl.Rows(j)("odrdtlDesp1")
                        End If
                        dTotal += dtOdrDtl.Rows(j)("odrdtlLineAmt")
                    Next

                    ' The returned log id is what the print query uses to fetch this entry from
                    ' VLog.
                    nDBLog_Id = DoDBLog(enumDBLog.LogOrderDeleteTable, szDevName, szUserName, szLogMsg, -dTotal)

                    'Print 
                    Dim dsReturn As DataTable
                    Dim rstrSQL As String
                    'function below do nothing if printer is not functioning
                    dsReturn = New DataTable

                    ' Printing happens only when this TCommon setting holds 1.
                    rstrSQL = "select comInt32 from TCommon where comid=" & 50


                    mdSQLFillData(rstrSQL, dsReturn, Nothing)
                    If dsReturn.Rows(0)(0) = 1 Then

                        Dim xmlRose As XElement
                        Dim sXML_UserSetting As String
                        Dim dsUserSetting As DataSet
                        Dim rPntInfo As DataRow

                        ' The XML literal keeps the multi-line SQL readable. {0} is filled with
                        ' the log id and {1} with this machine's name via String.Format. The three
                        ' result sets are renamed by position below, so their order must not
                        ' change.
                        xmlRose = <a><![CDATA[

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


                        sXML_UserSetting = xmlRose.Value
                        dsUserSetting = New DataSet


                        rstrSQL = String.Format(sXML_UserSetting, nDBLog_Id, mdSQLMkStr(Environment.MachineName))

                        mdSQLFillData(rstrSQL, dsUserSetting, Nothing)
                        dsUserSetting.Tables(0).TableName = "TCompany"
                        dsUserSetting.Tables(1).TableName = "TPntInfo"
                        dsUserSetting.Tables(2).TableName = "VLog"

                        Try
                            ' If this PC has no printer row, indexing throws. The exception is
                            ' caught and logged, and the cancel still counts as successful.
                            rPntInfo = dsUserSetting.Tables("TPntInfo")(0)
                            If clsPrintShare.PrinterIsExist(rPntInfo("piDevName")) Then

                                'print file
                                Dim Printing As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                                Printing.Rpt_DeleteItemAfterSendAudit(mdGetLangString("Global", "ItemDeleteTableAudit", ""), dsUserSetting)
                            End If
                        Catch ex As Exception
                            clsCommon.LogException("Delete Table Error, Printing", ex)
                            Exit Try
                        End Try


                    End If


                    ' Clearing the cached rows and zeroing the header id leaves the caller holding
                    ' an unsaved, empty order, so a repeat call takes the local branch.
                    dtOdrDtl.Clear()
                    dtOdrDtlRowVersion.Clear()
                    dtOdrHdr.Rows(0)("odrhdrid") = 0
                Else
                    szErr = ds.Tables(0).Rows(0).Item(0)
                    CancelTable = False
                End If

            End If
        End If

    End Function

    Private Shared Function ChkIsError(ByRef dtOdrDtl As DataTable, ByRef szErr As String, bPaybill As Boolean) As Boolean
        Return True
    End Function

#End Region

#Region "Dup Prop"
    ''' <summary>
    ''' Returns True in every case and only acts when the key code matches. Among unsaved lines
    ''' (odrdtlid 0), the first line with ktnid 2 whose odrdtlDesp2 starts with the given prefix
    ''' supplies its text. Every later unsaved ktnid-2 line then gets that text appended, joined
    ''' with "^~". For example, "less salt" becomes "less salt^~" plus the text, and an empty
    ''' description becomes just the text. Earlier lines and the source line are not changed.
    ''' </summary>
    Public Shared Function DupProp(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, dtOdrDtlRowVersion As DataTable, szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer)) As Boolean
        If clsKeyCode.GetKeyCode = "K3yHt6" Then
            Dim i As Integer
            Dim found As Boolean = False
            Dim str As String = ""
            For i = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl.Rows(i)("odrdtlid") = 0 Then
                    If found = False Then
                        If CStr(dtOdrDtl.Rows(i)("odrdtlDesp2")).StartsWith("全部") AndAlso dtOdrDtl.Rows(i)("ktnid") = 2 Then
                            str = dtOdrDtl.Rows(i)("odrdtlDesp2")
                            found = True
                        End If
                    Else
                        If dtOdrDtl.Rows(i)("ktnid") = 2 Then
                            If dtOdrDtl.Rows(i)("odrdtlDesp2") <> "" Then dtOdrDtl.Rows(i)("odrdtlDesp2") &= "^~"
                            dtOdrDtl.Rows(i)("odrdtlDesp2") &= str
                            found = True
                        End If
                    End If

                End If
            Next

        End If
        Return True
    End Function
#End Region

End Class
