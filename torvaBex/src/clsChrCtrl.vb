''' <summary>
''' Tracks each cashier drawer's shift through rows in TChrTrn and VChrTrn, keyed by machine name
''' and grouped by batch number: opening, added cash, expenses and bank-in, pending close, close and
''' end of day. The status queries sort the machine's newest batch into enumChrStatus. LoadInfo
''' caches the newest transaction id, the batch number and the report settings into instance fields
''' that SaveOpen, GetCashierSales and PrintCashier_Close then rely on, so LoadInfo or a successful
''' SaveOpen has to run before them. Each save builds one T-SQL batch whose guard checks select a
''' localized message and RETURN, and callers read a String in the first result cell as failure.
''' SaveCloseChr stores the closed batch's sales range and totals in fields for later printing.
''' SaveCloseEOD stamps an EOD row on the highest batch and then empties the order tables.
''' </summary>
Public Class clsChrCtrl
    ''' <summary>
    ''' Values match the LastType codes returned by SQL_ChrStatus, so that result converts straight
    ''' to this enum. ChrNotInit is also the 0 result of the other two status queries, which
    ''' IsClosed and IsClosedBatch compare against.
    ''' </summary>
    Public Enum enumChrStatus
        ChrNotInit = 0
        ChrNotOpen = 1
        ChrAlreadyOpen = 2
        ChrPendingClose = 3
    End Enum

    ''' <summary>
    ''' Takes the machine name as {0} and returns one row: the newest TTrnHdr id (0 if none),
    ''' LastType, the machine's newest batch (0 if none) and the count of unfinished orders.
    ''' LastType is 3 when the machine has any type 7 row in any batch. Otherwise it follows the
    ''' newest row of the newest batch: none, 6 or 2 give 1, anything else gives 2. Example: newest
    ''' batch 9 ending with a type 1 row gives LastType 2 and BatchNo 9.
    ''' </summary>
    Private Shared SQL_ChrStatus As String = <a><![CDATA[

declare @chrtrnType int
declare @countType int
declare @trnhdrid int
declare @BatchNo int
declare @LastType int
declare @UnfinishBill int
declare @MachineName nvarchar(250)

Set @MachineName=N'{0}'
set @BatchNo=(select top 1 chrtrnBatch from VChrTrn  where  MachineName=@MachineName order by chrtrndbid desc)
if(@BatchNo is null) begin
	set @LastType=0 -- Not Init
	set @BatchNo=0
end	else begin	

	set @countType=(select count(*) from VChrTrn where (chrtrnType=7) and  MachineName=@MachineName )
	if(@countType>0) begin
		set @LastType=3; -- Pending Close
	end else begin
		set @chrtrnType=(select top 1 chrtrnType from VChrTrn where chrtrnBatch=@BatchNo and MachineName=@MachineName order by chrtrndbid desc)
		if(@chrtrnType is null or @chrtrnType=6 or @chrtrnType=2) begin
			set @LastType=1; -- not open
		end	else begin	
			set @LastType=2; -- already open
		end	
	end	
end
set @trnhdrid =(ISNULL((select MAX(trnhdrid) from TTrnHdr),0));

set @UnfinishBill =IsNull((SELECT count(*) from TOdrHdr where odrhdrFinish=0 ),0)

select @trnhdrid as trnhdrid,@LastType as LastType,@BatchNo as BatchNo
	, @UnfinishBill as UnfinishBill

        ]]></a>.Value

    ''' <summary>
    ''' Takes a transaction id ({0}) and a machine name ({1}). It returns 1 when any close row (type
    ''' 2) for that machine has chrtrnLasttrnhdrid at or above the id, and 0 otherwise. The
    ''' ascending order only picks which matching row is read, not whether one exists.
    ''' </summary>
    Private Shared SQL_IsChrStatusClosed As String = <a><![CDATA[
declare @DateClose Datetime
declare @trnhdrid int
declare @BatchNo int
declare @Status int

set @trnhdrid={0}
set @BatchNo=(select top 1 chrtrnBatch from VChrTrn where chrtrnType=2 and chrtrnLasttrnhdrid>=@trnhdrid and MachineName=N'{1}' order by chrtrndbid )
if(@BatchNo is null) begin
	set @Status=0 -- Open
end	else begin	
	set @Status=1 -- Closed
end

select @Status
        ]]></a>.Value

    ''' <summary>
    ''' Works on TChrTrn across all machines and looks only at the highest batch number. IsEOD is 1
    ''' for an empty table or when that batch has exactly one type 6 row; otherwise the start and
    ''' last ids come from its open (1) and close (2) rows. Example: opens at 100 and 140 with
    ''' closes at 130 and 180 give 100 and 180. One open and no close gives start 100 and last -1.
    ''' No open row, or several opens with a different close count, leaves both at -1.
    ''' </summary>
    Private Shared SQL_GetChrLastTransID As String = <a><![CDATA[
declare @count int;
declare @countOpen int;
declare @countClose int;
declare @chrtrnBatch int;
declare @trnLastid int;
declare @trnStartid int;
declare @isEOD bit;

set @trnLastid=-1;
set @trnStartid=-1;

select @chrtrnBatch=(select MAX(chrtrnBatch) from TChrTrn );

select @count=(select COUNT(*) from TChrTrn);
if( @count=0) begin
	SET @isEOD=1;
end else begin

	select @count=(select COUNT(*) from TChrTrn where chrtrnType=6 and chrtrnBatch=@chrtrnBatch);
	if( @count=1) begin
		SET @isEOD=1;
	end else begin
		SET @isEOD=0;
	END;


END;

if(@isEOD=0) begin
	select @countOpen=(select COUNT(*) from TChrTrn where chrtrnType=1 and chrtrnBatch=@chrtrnBatch);
	select @countClose=(select COUNT(*) from TChrTrn where chrtrnType=2 and chrtrnBatch=@chrtrnBatch);
	if( @countOpen=1) begin
		select @trnStartid=(select MIN(chrtrnLasttrnhdrid) from TChrTrn where chrtrnType=1 and chrtrnBatch=@chrtrnBatch);

		if( @countClose=1) begin
			select @trnLastid=(select MAX(chrtrnLasttrnhdrid) from TChrTrn where chrtrnType=2 and chrtrnBatch=@chrtrnBatch);
		end else if( @countClose=0) begin
			select @trnLastid=-1;
		end;
	end else if( @countOpen>1) begin
		if( @countOpen<>@countClose) begin
			select @trnLastid=-1;
		end else begin
			select @trnStartid=(select MIN(chrtrnLasttrnhdrid) from TChrTrn where chrtrnType=1 and chrtrnBatch=@chrtrnBatch);
			select @trnLastid=(select MAX(chrtrnLasttrnhdrid) from TChrTrn where chrtrnType=2 and chrtrnBatch=@chrtrnBatch);
		end;
	end;
END;

select @trnStartid as trnStartid,@trnLastid as trnLastid, @isEOD as IsEOD
        ]]></a>.Value


    ''' <summary>
    ''' Newest TTrnHdr id as of the last LoadInfo. SaveOpen stamps it as chrtrnLasttrnhdrid, and
    ''' GetCashierSales uses it as the upper bound of sales.
    ''' </summary>
    Private _trnhdrid As Integer = 0
    ''' <summary>
    ''' Batch this instance works on: LoadInfo sets it to the machine's newest batch, and SaveOpen
    ''' sets it to the batch just written.
    ''' </summary>
    Public _nBatchNo As Integer = 0
    ''' <summary>
    ''' Id of the row last inserted or updated by SaveOpen or SaveCloseChr; PrintCashier passes it
    ''' to the report.
    ''' </summary>
    Public _nChrtrndbid As Integer = 0
    ''' <summary>
    ''' LastType from the status query, cached by LoadInfo.
    ''' </summary>
    Private _nLastType As Integer = 0
    ''' <summary>
    ''' Batch closed by the last successful SaveCloseChr.
    ''' </summary>
    Public _nWorkBatchNo As Integer = 0
    ''' <summary>
    ''' Read from TCommon by LoadInfo; PrintCashier_Close uses it for non-EOD prints.
    ''' </summary>
    Public _nCloseCashPntRptType As Integer '1 = Close Cash,Y = EOD
    ''' <summary>
    ''' Read from TCommon by LoadInfo; PrintCashier_Close uses it when bEOD is set.
    ''' </summary>
    Public _nEODPntRptType As Integer
    ''' <summary>
    ''' Start of the sales range of the last closed batch, set by SaveCloseChr; despite the dec
    ''' prefix these hold Integer transaction ids.
    ''' </summary>
    Public _decChrEndTrnIDStart As Integer = 0
    Public _decChrEndTrnIDEnd As Integer = 0
    ''' <summary>
    ''' The save methods take a parameter also named _fParent, which shadows this field, so they
    ''' never assign it.
    ''' </summary>
    Public _fParent As Object
    ''' <summary>
    ''' Cash sales inside the closed batch's range, set by SaveCloseChr.
    ''' </summary>
    Public _decTrnAmt As Decimal
    ''' <summary>
    ''' Net of the closed batch's cash rows other than close and pending-close rows, set by
    ''' SaveCloseChr.
    ''' </summary>
    Public _decChrAmt As Decimal

    Public Shared Function GetCashierStatus(Optional ByVal szUserName As String = "") As enumChrStatus
        Dim dtChrStatus As New DataTable
        ' The status script always ends in a single SELECT of variables, so row 0 exists whenever
        ' the fill succeeds.
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)))
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)
        ' LastType arrives as an integer from 0 to 3 and is converted implicitly to the enum.
        Return dtChrStatus(0).Item("LastType")
    End Function

    ''' <summary>
    ''' Runs the same query as the function overload, but also hands back through ByRef the count of
    ''' TOdrHdr rows with odrhdrFinish=0.
    ''' </summary>
    Public Shared Sub GetCashierStatus(ByRef ChrStatus As enumChrStatus, ByRef UnfinishBill As Integer, Optional ByVal szUserName As String = "")
        Dim dtChrStatus As New DataTable
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)))
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)
        ChrStatus = dtChrStatus(0).Item("LastType")
        UnfinishBill = dtChrStatus(0).Item("UnfinishBill")
    End Sub

    '' <summary>
    '' Get Cashier open information from currently logon user machine
    '' </summary>
    '' <returns>
    '' Return BatchNo is Open
    '' Return -1 is Not Open yet
    '' </returns>
    '' <remarks></remarks>
    Public Shared Function GetOpenBatchNo() As Integer
        Dim dtChrStatus As New DataTable
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName("")))
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)
        ' AlreadyOpen and PendingClose both fall through to return BatchNo, the machine's newest
        ' batch. Only ChrNotInit, where BatchNo would be 0, and ChrNotOpen map to -1.
        If dtChrStatus(0).Item("LastType") = enumChrStatus.ChrNotInit Or dtChrStatus(0).Item("LastType") = enumChrStatus.ChrNotOpen Then
            Return -1
        End If
        Return dtChrStatus(0).Item("BatchNo")
    End Function

    Public Shared Function IsClosed(ByVal trnhdrid As Integer) As Boolean
        Dim dtChrStatus As New DataTable
        ' Fills {0} with the transaction id and {1} with the escaped machine name.
        Dim szSQL As String = String.Format(SQL_IsChrStatusClosed, trnhdrid, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName("")))
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)
        ' Status is 0 or 1, and 1 means a close row at or after trnhdrid exists. Example: trnhdrid
        ' 120 with a close row recorded at 150 gives True; if the machine's only close row is at
        ' 110, the result is False.
        If (dtChrStatus(0).Item(0) = enumChrStatus.ChrNotInit) = False Then
            Return True
        End If
        Return False
    End Function

    Public Shared Function IsClosedBatch() As Boolean
        Dim szSQL As String
        ' Looks only at the machine's newest batch and asks whether it has a type 1 row created on
        ' the current server date. The CAST to Date drops the time of day.
        Dim SQL_IsClosedBatch As String = <a><![CDATA[

    declare @chrtrnType int
    declare @BatchNo int
    declare @LastType int
    declare @MachineName nvarchar(250)

    Set @MachineName=N'{0}'
    set @BatchNo=(select top 1 chrtrnBatch from VChrTrn  where  MachineName=@MachineName order by chrtrndbid desc)
    if(@BatchNo is null) begin
    	set @LastType=0 -- Not Init
    	set @BatchNo=0
    end	else begin
    	set @chrtrnType=(select top 1 chrtrnType from VChrTrn where chrtrnBatch=@BatchNo and chrtrnType=1  and  MachineName=@MachineName and CAST(chrtrnCreateTime as Date) = CAST(GETDATE() as Date))
    	if(@chrtrnType is null) begin
    		set @LastType=0; -- not yet close cash
    	end	else begin	
    		set @LastType=1; -- open
    	end	
    end
    select @LastType

            ]]></a>.Value

        szSQL = String.Format(SQL_IsClosedBatch, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName("")))
        Dim dtChrStatus As New DataTable
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)

        ' True exactly when that newest batch has an open row dated today; a batch opened
        ' yesterday, or no history at all, gives False.
        If (dtChrStatus(0).Item(0) = enumChrStatus.ChrNotInit) = False Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Appends two TCommon lookups to the status script, so one round trip fills three tables: the
    ''' status row, the close-cash report type and the EOD report type. There is no Try here, so a
    ''' failing read reaches the caller as an exception rather than a False return.
    ''' </summary>
    Public Function LoadInfo(ByVal szMachineName As String) As Boolean
        Dim ds As New DataSet
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(szMachineName))
        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.Common44_CloseCashPntRptType & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.Common127_EODPntRptType & "; "
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' After this load, a transaction created later is not counted by GetCashierSales or
        ' stamped by SaveOpen until LoadInfo runs again.
        _trnhdrid = ds.Tables(0)(0).Item("trnhdrid")
        _nLastType = ds.Tables(0)(0).Item("LastType")
        _nBatchNo = ds.Tables(0)(0).Item("BatchNo")
        ' The table indices follow the order of the three SELECTs; reordering the appended
        ' statements would shift these reads.
        _nCloseCashPntRptType = ds.Tables(1)(0).Item(0)
        _nEODPntRptType = ds.Tables(2)(0).Item(0)
        Return True
    End Function

    ''' <summary>
    ''' Returns False only when the last batch is not at EOD and has no usable start id. That
    ''' happens with no open row, or with several opens whose count differs from the closes. A True
    ''' result can still carry trnLastid -1 (one open, no close), which SaveCloseEOD also refuses.
    ''' </summary>
    Public Shared Function GetEODLastTransid(ByRef nChrEndTrnIDStart As Integer, ByRef nChrEndTrnIDEnd As Integer, ByRef bEOD As Boolean) As Boolean
        Dim dtChrStatus As New DataTable
        Dim szSQL As String = String.Format(SQL_GetChrLastTransID)
        mdSqlComm.mdSQLFillData(szSQL, dtChrStatus, Nothing)
        ' IsEOD is a bit compared with 0, so any non-zero value counts as end of day.
        bEOD = If(dtChrStatus(0).Item("IsEOD") = 0, False, True)

        If bEOD = False AndAlso dtChrStatus(0).Item("trnStartid") = -1 Then
            Return False
        Else
            ' On the EOD path both outputs come back as -1, because the script skips the range
            ' lookups.
            nChrEndTrnIDStart = dtChrStatus(0).Item("trnStartid")
            nChrEndTrnIDEnd = dtChrStatus(0).Item("trnLastid")
            Return True
        End If
    End Function

    ''' <summary>
    ''' Refreshes the cached batch and last transaction id through LoadInfo, then asks SQL for the
    ''' expected drawer total. The total is cash payments since the batch's open row, plus opening
    ''' and added cash, plus expenses and bank-ins that are already negative. Example: 500 in cash
    ''' sales, a 200 float and expenses stored as -50 give 650.
    ''' </summary>
    Public Function GetCashierSales(Optional ByVal szUserName As String = "") As Decimal
        LoadInfo(clsCommon.GetCashierMachineName(szUserName))
        Dim szSQL As String = ""
        Dim ds As New DataSet

        Dim szMachineName As String = mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName))
        szSQL += " Declare @trhhdridStart int" & vbCrLf
        szSQL += " Declare @trhhdridEnd int" & vbCrLf
        szSQL += " Declare @TotalSales money" & vbCrLf
        szSQL += " Declare @TotalOpenCash money" & vbCrLf
        szSQL += " Declare @TotalExpenses money" & vbCrLf

        ' The open row's chrtrnLasttrnhdrid is an exclusive lower bound. If the batch has no open
        ' row this is NULL, every comparison with it fails, and @TotalSales falls back to 0
        ' through IsNull.
        szSQL += " SET @trhhdridStart = (select chrtrnLasttrnhdrid from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=1 and chrtrnBatch=" & _nBatchNo & ") " & vbCrLf '------- TO FIND LAST OPEN CASH TRANS ID
        szSQL += " SET @trhhdridEnd = (" & _trnhdrid & ") " & vbCrLf '------- LAST TRANS ID
        ' This SELECT produces the first result table, which is why the total is read from
        ' Tables(1); moving or removing it would change that index.
        szSQL += " select comInt32 from TCommon where comid=" & enumCommon.Common97_ChrIncludeSvcCharge & vbCrLf
        ' Counts cash-type payments with ids in the range (start, end], skipping transaction
        ' header types 4 and 8.
        szSQL += " SET @TotalSales = IsNull((select SUM(trnpymAmt) from VTrnPym where MachineName=N'" & szMachineName & "' and trnpymType=" & enumPymType.TypeCash & " and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd and trnhdrType<>4 and trnhdrType<>8),0) " & vbCrLf '------- AMT FROM TRANS (after Last OpenCash trans before, earlier than or equal to Last trans id s)
        szSQL += " SET @TotalOpenCash = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & enumChrType.TypeOpen & " Or chrtrnType=" & enumChrType.TypeAdditionalCash & ") and chrtrnBatch=" & _nBatchNo & "),0)" & vbCrLf '------- AMT FROM Opencash
        ' SaveOpen stores expenses and bank-in as negative amounts, so adding this sum subtracts
        ' them from the total.
        szSQL += " SET @TotalExpenses = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & enumChrType.TypeExpenses & " Or chrtrnType=" & enumChrType.TypeBankIn & ") and chrtrnBatch=" & _nBatchNo & "),0)" & vbCrLf '------- AMT FROM Cash Expenses
        szSQL += " select @TotalSales + @TotalOpenCash + @TotalExpenses" & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        Return mdUtil.mdVal(ds.Tables(1)(0).Item(0))
    End Function

    ''' <summary>
    ''' Records one cashier row of type nType inside one transaction. On success it caches the batch
    ''' number in _nBatchNo and the new row id in _nChrtrndbid. Types other than open and pending
    ''' close rely on _nBatchNo already holding the open batch.
    ''' </summary>
    Public Function SaveOpen(ByVal _fParent As Object, ByVal decAmt As Decimal, ByVal szMemo As String, ByVal lstCashCount As List(Of Integer),
                             ByVal nType As enumChrType, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim decNewTrnAmt As Decimal = decAmt
        Dim dt As DataTable
        Dim bReturn As Boolean = False

        ' Open, additional cash and pending close keep the entered sign. Expenses and bank-in are
        ' negated so batch sums net them out; any other type is stored unchanged.
        If nType = enumChrType.TypeOpen Or nType = enumChrType.TypeAdditionalCash Or nType = enumChrType.TypePendingClose Then
            ''This batch of type is ADD Amt
        Else
            If nType = enumChrType.TypeExpenses Or nType = enumChrType.TypeBankIn Then
                decNewTrnAmt = -decNewTrnAmt '------- For Expenses Make the Amt Negative
            End If
        End If

        Dim Sqlcmd As String = ""
        Dim dbValue As String = ""
        Dim dbKey As String = ""
        Dim UpdString As String = ""

        Sqlcmd &= " declare @docUserNameid int " & vbCrLf
        Sqlcmd &= " declare @dbid int " & vbCrLf
        Sqlcmd &= " declare @TmpInt int " & vbCrLf
        Sqlcmd &= " declare @BatchNo int " & vbCrLf
        Sqlcmd &= " declare @PendingBatchNo int " & vbCrLf
        Sqlcmd &= " declare @EODNo int " & vbCrLf
        Sqlcmd &= " declare @OtherBatchNo int " & vbCrLf
        Sqlcmd &= " declare @DateClose Datetime " & vbCrLf
        Sqlcmd &= " declare @docMachineNameid int " & vbCrLf
        Sqlcmd &= " declare @MachineName nvarchar(250) " & vbCrLf
        Sqlcmd &= " Set @MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)) & "'; " & vbCrLf
        Sqlcmd &= " begin transaction " & vbCrLf
        If nType = enumChrType.TypeOpen Then
            ' A new open takes the next batch number over the whole table, not per machine; an
            ' empty table gives batch 1.
            Sqlcmd &= " set @BatchNo=ISNULL((select max(chrtrnBatch) from TChrTrn),0)+1; " & vbCrLf
        ElseIf nType = enumChrType.TypePendingClose Then
            ' A pending close both opens a fresh batch (@BatchNo) and marks the machine's most
            ' recent batch that has an open row (@PendingBatchNo). Example: if the highest batch
            ' overall is 14 and this machine last opened batch 12, the marker goes into 12 and the
            ' new open into 15.
            Sqlcmd &= " set @BatchNo=ISNULL((select max(chrtrnBatch) from TChrTrn),0)+1; " & vbCrLf
            Sqlcmd &= " set @PendingBatchNo=(SELECT TOP 1 chrtrnBatch from VChrTrn where MachineName=@MachineName AND chrtrnType=1 order by chrtrndbid desc); " & vbCrLf
            ' When no open row exists, the script selects a message string and stops. That String
            ' first cell is how the result check below tells failure from success.
            Sqlcmd &= " IF @PendingBatchNo is null BEGIN SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CannotFindFirstCashierBatchNo", "")) & "' RETURN END " & vbCrLf
        Else
            ' Additional cash, expenses and bank-in go into the batch cached on this instance.
            ' While _nBatchNo still has its initial 0, the row is written to batch 0.
            Sqlcmd &= " set @BatchNo=(" & _nBatchNo & "); " & vbCrLf
        End If
        ' These calls append SQL that the inserts below depend on for @docUserNameid and
        ' @docMachineNameid, so they come before the inserts are built.
        clsDBExec.SQLGetDocName(Sqlcmd, "@docUserNameid", szUserName, False)
        clsDBExec.SQLGetDocName(Sqlcmd, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)

        ' The marker row carries amount 0, no memo and the cached _trnhdrid. SaveCloseChr later
        ' uses that chrtrnLasttrnhdrid as the end of the old batch's sales range.
        If nType = enumChrType.TypePendingClose Then
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnCreateTime", "GetDate()", "|", True)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnAmount", 0, "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMemo", "", "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnLasttrnhdrid", _trnhdrid, "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnUserNameDocid", "@docUserNameid", "|", True)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnBatch", "@PendingBatchNo", "|", True)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMachineNameid", "@docMachineNameid", "|", True)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnSyncFlag", 0, "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnType", enumChrType.TypePendingClose, "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "bchid", gnBchid, UpdString, False)
            mdSqlTSql.mdSQLTransInsert(Sqlcmd, "TChrTrn", dbKey, dbValue)
            ' Clearing the key and value lists keeps the marker's columns out of the second
            ' insert.
            dbKey = ""
            dbValue = ""
        End If

        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnCreateTime", "GetDate()", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnAmount", decNewTrnAmt, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMemo", szMemo, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnLasttrnhdrid", _trnhdrid, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnUserNameDocid", "@docUserNameid", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnBatch", "@BatchNo", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMachineNameid", "@docMachineNameid", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnSyncFlag", 0, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "bchid", gnBchid, UpdString, False)

        If nType = enumChrType.TypePendingClose Then
            ' For a pending close, the amount row is written as an ordinary open of the new batch,
            ' so it counts as opening cash in that batch's totals.
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnType", enumChrType.TypeOpen, "|", False)
        Else
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnType", nType, "|", False)
        End If
        ' When given, the list must hold at least twelve counts, in the denomination order of
        ' these columns. When it is Nothing, the columns are left out of the insert entirely.
        If Not lstCashCount Is Nothing Then
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d01", lstCashCount(0), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d05", lstCashCount(1), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d10", lstCashCount(2), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d20", lstCashCount(3), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d50", lstCashCount(4), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn1d00", lstCashCount(5), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn2d00", lstCashCount(6), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn5d00", lstCashCount(7), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn10d00", lstCashCount(8), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn20d00", lstCashCount(9), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn50d00", lstCashCount(10), "|", False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn100d00", lstCashCount(11), "|", False)
        End If
        mdSqlTSql.mdSQLTransInsert(Sqlcmd, "TChrTrn", dbKey, dbValue)
        ' @@IDENTITY is read right after the last insert, so @dbid is the main row's id, not the
        ' pending-close marker's.
        Sqlcmd &= " select @dbid=CAST(@@IDENTITY  as int) " & vbCrLf
        Sqlcmd &= " COMMIT TRANSACTION " & vbCrLf
        Sqlcmd &= " select @BatchNo,@dbid " & vbCrLf
        mdWait(True)

        dt = New DataTable()

        Try
            mdSqlComm.mdSQLFillData(Sqlcmd, dt, Nothing)
            ' Success is a row whose first cell is an Integer batch number; a guard message is a
            ' String and goes to szErrMsg instead.
            If TypeOf dt.Rows(0)(0) Is Integer Then
                _nBatchNo = dt.Rows(0)(0)
                _nChrtrndbid = dt.Rows(0)(1)
                bReturn = True
            Else
                szErrMsg = dt.Rows(0)(0)
            End If
        Catch ex As Exception
            ' Any exception from the query or the reads is reported through szErrMsg, with bReturn
            ' left False.
            szErrMsg = ex.Message
        End Try

        mdWait(False)
        Return bReturn
    End Function


    ''' <summary>
    ''' Closes the machine's current batch, either by turning its pending-close row into the close
    ''' row or by inserting a new close row. It then reads the sales range and totals back into
    ''' instance fields. Only TypeClose is accepted; any other type sets InternalError and returns
    ''' False without touching the database.
    ''' </summary>
    Public Function SaveCloseChr(ByVal _fParent As Object, ByVal decAmt As Decimal, ByVal szMemo As String, ByVal lstCashCount As List(Of Integer),
                                 ByVal nType As enumChrType, ByVal bEOD As Boolean, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim decNewTrnAmt As Decimal
        Dim ds As DataSet
        Dim bReturn As Boolean = False

        decNewTrnAmt = decAmt
        If nType = enumChrType.TypeClose Then
            ' Close amounts are stored negative, like expenses.
            decNewTrnAmt = -decNewTrnAmt
        Else
            szErrMsg = mdTools.mdGetLangString("Global", "InternalError", "")
            Exit Function
        End If


        Dim Sqlcmd As String = ""
        Dim dbValue As String = ""
        Dim dbKey As String = ""
        Dim UpdString As String = ""

        Sqlcmd &= " declare @docUserNameid int " & vbCrLf
        Sqlcmd &= " declare @dbid int " & vbCrLf
        Sqlcmd &= " declare @BatchNo int " & vbCrLf
        Sqlcmd &= " declare @BatchNoTmp Datetime " & vbCrLf
        Sqlcmd &= " declare @trhhdridStart int " & vbCrLf
        Sqlcmd &= " declare @trhhdridEnd int " & vbCrLf
        Sqlcmd &= " declare @decSalesAmt money " & vbCrLf
        Sqlcmd &= " declare @docMachineNameid int " & vbCrLf
        Sqlcmd &= " declare @count int " & vbCrLf
        Sqlcmd &= " declare @chrtrndbid int " & vbCrLf
        Sqlcmd &= " declare @MachineName nvarchar(250) " & vbCrLf
        Sqlcmd &= " Set @MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)) & "'; " & vbCrLf
        ' By default the sales range ends at the newest transaction header; a pending-close row
        ' overrides this below.
        Sqlcmd &= " Set @trhhdridEnd=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)) " & vbCrLf
        ' The machine's pending-close row (type 7), looked for across all its batches, decides
        ' which batch is closed.
        Sqlcmd &= " set @chrtrndbid=(select chrtrndbid from VChrTrn where MachineName=@MachineName and chrtrnType=7)  " & vbCrLf
        Sqlcmd &= " if(@chrtrndbid is not null) begin;   " & vbCrLf
        ' With bEOD set, the script stops here with a message whenever a pending-close row exists.
        If bEOD Then
            Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PleaseCloseFirstCashBeforeEOD", "")) & "';  Return; " & vbCrLf
        End If
        ' With a pending row, the closed batch and its end id both come from that row, so sales
        ' after the pending close belong to the new batch. Example: a marker recorded at 300
        ' closes batch 12 with its range ending at 300, even if the newest transaction is 340.
        Sqlcmd &= " set @BatchNo=(select chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrndbid=@chrtrndbid)  " & vbCrLf
        Sqlcmd &= " Set @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where MachineName=@MachineName and chrtrndbid=@chrtrndbid) " & vbCrLf
        ' @BatchNoTmp is declared Datetime but is only tested for NULL, meaning whether the batch
        ' already has a close row.
        Sqlcmd &= " set @BatchNoTmp=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrnBatch=@BatchNo and (chrtrnType=2) )   " & vbCrLf
        Sqlcmd &= " if(@BatchNoTmp is not null) begin  " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierAlreadyClose", "")) & "' RETURN END " & vbCrLf
        Sqlcmd &= " end else begin; " & vbCrLf
        ' Without a pending row, the machine's newest batch is closed, after the same
        ' already-closed check.
        Sqlcmd &= " set @BatchNo=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName order by chrtrndbid desc)  " & vbCrLf
        Sqlcmd &= " if(@BatchNo is null) begin   " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierNotYetOpen", "")) & "' RETURN END " & vbCrLf
        Sqlcmd &= " else begin   " & vbCrLf
        Sqlcmd &= " set @BatchNoTmp=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrnBatch=@BatchNo and (chrtrnType=2) )   " & vbCrLf
        Sqlcmd &= " if(@BatchNoTmp is not null) begin  " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierAlreadyClose", "")) & "' RETURN END " & vbCrLf
        Sqlcmd &= " end; " & vbCrLf
        If bEOD Then ' '---  If is EOD Check Bill Verify OR Not
            ' An EOD close is also refused while any order header is unfinished.
            Sqlcmd &= " set @count=(IsNull((SELECT count(*) from TOdrHdr where odrhdrFinish=0 ),0)); " & vbCrLf
            Sqlcmd &= " if(@count>0) begin  " & vbCrLf
            Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BillNotFinish", "")) & "'; RETURN END; " & vbCrLf
        End If
        Sqlcmd &= " end; " & vbCrLf
        ' Every guard above returns before this point, so a refused close writes nothing.
        Sqlcmd &= " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(Sqlcmd, "@docUserNameid", szUserName, False)
        clsDBExec.SQLGetDocName(Sqlcmd, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)

        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnCreateTime", "GetDate()", UpdString, True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnAmount", decNewTrnAmt, UpdString, False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMemo", szMemo, UpdString, False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnLasttrnhdrid", "@trhhdridEnd", UpdString, True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnUserNameDocid", "@docUserNameid", UpdString, True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMachineNameid", "@docMachineNameid", UpdString, True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnBatch", "@BatchNo", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "bchid", gnBchid, UpdString, False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnSyncFlag", 0, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnType", enumChrType.TypeClose, UpdString, False)


        If Not lstCashCount Is Nothing Then
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d01", lstCashCount(0), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d05", lstCashCount(1), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d10", lstCashCount(2), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d20", lstCashCount(3), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d50", lstCashCount(4), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn1d00", lstCashCount(5), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn2d00", lstCashCount(6), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn5d00", lstCashCount(7), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn10d00", lstCashCount(8), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn20d00", lstCashCount(9), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn50d00", lstCashCount(10), UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn100d00", lstCashCount(11), UpdString, False)
        Else
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d01", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d05", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d10", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d20", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn0d50", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn1d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn2d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn5d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn10d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn20d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn50d00", 0, UpdString, False)
            mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrn100d00", 0, UpdString, False)
        End If

        ' This branch decides at run time between updating the pending row in place (keeping its
        ' id as @dbid) and inserting a new close row.
        Sqlcmd &= " if(@chrtrndbid is not null) begin;   " & vbCrLf
        mdSqlTSql.mdSQLTransSet(Sqlcmd, "TChrTrn", UpdString, "chrtrndbid=@chrtrndbid")
        Sqlcmd &= " select @dbid=@chrtrndbid; " & vbCrLf
        Sqlcmd &= " end else begin; " & vbCrLf
        mdSqlTSql.mdSQLTransInsert(Sqlcmd, "TChrTrn", dbKey, dbValue)
        Sqlcmd &= " select @dbid=CAST(@@IDENTITY  as int); " & vbCrLf
        Sqlcmd &= " end; " & vbCrLf
        Sqlcmd &= " COMMIT TRANSACTION " & vbCrLf
        ' The range is recomputed from the stored rows: start is the batch's earliest open and end
        ' is its latest close or pending marker.
        Sqlcmd &= " SET @trhhdridStart=(select MIN(chrtrnLasttrnhdrid) from VChrTrn where MachineName=@MachineName and chrtrnType=1 and chrtrnBatch=@BatchNo) " & vbCrLf
        Sqlcmd &= " SET @trhhdridEnd=(select MAX(chrtrnLasttrnhdrid) from VChrTrn where MachineName=@MachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo) " & vbCrLf
        Sqlcmd &= " SET @decSalesAmt=(select IsNull(SUM(trnpymAmt),0) from VTrnPym where MachineName=@MachineName  and trnpymType=" & enumPymType.TypeCash & " and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd  and trnhdrType<>4 and trnhdrType<>8 ) " & vbCrLf
        Sqlcmd &= " select @BatchNo,@dbid " & vbCrLf
        Sqlcmd &= " select @decSalesAmt " & vbCrLf
        ' Table 2 is the net of all rows in the batch except close and pending rows, that is,
        ' opening and added cash plus the negative expenses and bank-ins.
        Sqlcmd &= " select IsNull(SUM(chrtrnAmount),0) from VChrTrn where  MachineName=@MachineName and (chrtrnType<>2 and chrtrnType<>7)  and chrtrnBatch=@BatchNo " & vbCrLf
        Sqlcmd &= " select @trhhdridStart,@trhhdridEnd " & vbCrLf
        ' The result tables come back in this order: 0 batch and row id, 1 cash sales, 2 batch
        ' cash net, 3 range start and end, 4 this setting. The reads below depend on that order.
        Sqlcmd &= " SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.Common179_PrintEODRptDoorCharToPostchat

        ds = New DataSet
        Try
            mdWait(True)
            mdSqlComm.mdSQLFillData(Sqlcmd, ds, Nothing)
            ' A guard message comes back as a single String cell in table 0, and the function then
            ' exits returning False.
            If TypeOf ds.Tables(0).Rows(0)(0) Is String Then
                szErrMsg = ds.Tables(0).Rows(0)(0)
                Exit Function
            End If
        Catch ex As Exception
            szErrMsg = "Error : " & ex.Message
            Exit Function
        Finally
            mdWait(False)
        End Try

        ' _nWorkBatchNo receives the closed batch, while _nBatchNo is left as it was.
        _nChrtrndbid = ds.Tables(0).Rows(0)(1)
        _nWorkBatchNo = ds.Tables(0)(0).Item(0)
        _decTrnAmt = ds.Tables(1)(0).Item(0)
        _decChrAmt = ds.Tables(2)(0).Item(0)
        _decChrEndTrnIDStart = ds.Tables(3)(0).Item(0)
        _decChrEndTrnIDEnd = ds.Tables(3)(0).Item(1)

        ' The setting value itself is passed as the report type. A report goes out only when the
        ' value is positive and the printer object's EOD chat token is not empty.
        If ds.Tables(4).Rows.Count > 0 Then '------------Print Door Char at EOD Rpt
            If ds.Tables(4).Rows(0)(0) > 0 Then
                Dim _clsPrintPOS As New clsPrintPOS(enumSendPostchatType.PostchatOnly)

                If Not _clsPrintPOS._szChatAccTokenForEOD = "" Then
                    _clsPrintPOS.Rpt_SalesItemTrans_Chr(ds.Tables(4).Rows(0)(0), "", _nWorkBatchNo, -1, clsCommon.GetCashierMachineName(""), False, enumReceiptPaperType.UseDefault, "")
                End If
            End If
        End If

        bReturn = True

        Return bReturn
    End Function

    ''' <summary>
    ''' Shared, so it uses no cached instance state. It checks the last batch through
    ''' GetEODLastTransid and then a guarded script, inserts an EOD row into the highest batch and
    ''' clears the order tables. The first three early False returns leave szErrMsg untouched.
    ''' </summary>
    Public Shared Function SaveCloseEOD(ByVal _fParent As Object, Optional ByRef nBatchNo As Integer = 0, Optional ByRef nPntRptType As Integer = 0, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim ds As DataSet
        Dim bReturn As Boolean = False
        Dim bEOD As Boolean
        Dim nChrEndTrnIDStart As Integer
        Dim nChrEndTrnIDEnd As Integer

        ' Refuses when the last batch has no closed range yet or already holds its EOD row.
        If GetEODLastTransid(nChrEndTrnIDStart, nChrEndTrnIDEnd, bEOD) = False Then
            Return False
        End If
        If nChrEndTrnIDEnd = -1 Then
            Return False
        End If
        If bEOD Then
            Return False
        End If

        Dim Sqlcmd As String = ""
        Dim dbValue As String = ""
        Dim dbKey As String = ""
        Dim UpdString As String = ""

        Sqlcmd &= " declare @docUserNameid int " & vbCrLf
        Sqlcmd &= " declare @dbid int " & vbCrLf
        Sqlcmd &= " declare @BatchNo int " & vbCrLf
        Sqlcmd &= " declare @BatchNoTmp Datetime " & vbCrLf
        Sqlcmd &= " declare @trhhdridStart int " & vbCrLf
        Sqlcmd &= " declare @trhhdridEnd int " & vbCrLf
        Sqlcmd &= " declare @decSalesAmt money " & vbCrLf
        Sqlcmd &= " declare @docMachineNameid int " & vbCrLf
        Sqlcmd &= " declare @count int " & vbCrLf
        Sqlcmd &= " declare @trnhdrid int  " & vbCrLf
        Sqlcmd &= " declare @chrtrnLasttrnhdrid int " & vbCrLf
        Sqlcmd &= " declare @countChrClose int " & vbCrLf
        Sqlcmd &= " declare @countChrOpen int " & vbCrLf

        ' @count is reused here to hold the newest row's type, not a count.
        Sqlcmd &= " SET @count=(SELECT Top 1 chrtrnType FROM TChrTrn order by chrtrndbid desc)"
        Sqlcmd &= " if(@count=" & enumChrType.TypeEOD & ") begin  " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "AlreadyPerformEOD", "")) & "' RETURN END; " & vbCrLf
        Sqlcmd &= " set @BatchNo=(select MAX(chrtrnBatch) from TChrTrn)  " & vbCrLf
        Sqlcmd &= " if(@BatchNo is null) begin   " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierNotYetOpen", "")) & "' RETURN END " & vbCrLf
        ' Opens and closes are counted over the whole table, across every batch and machine, so
        ' one unclosed batch anywhere blocks EOD.
        Sqlcmd &= " select @countChrOpen=(select COUNT(*) from TChrTrn where chrtrnType=1);  " & vbCrLf
        Sqlcmd &= " select @countChrClose=(select COUNT(*) from TChrTrn where chrtrnType=2);  " & vbCrLf
        Sqlcmd &= " if(@countChrOpen <> @countChrClose) begin;   " & vbCrLf
        Sqlcmd &= " SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PleaseCloseTheAllCashier", "")) & "'; " & vbCrLf
        ' A second result set lists the rows of each batch that has exactly one open-or-close row,
        ' meaning an open without its close. The code below turns these rows into message lines.
        Sqlcmd &= " SELECT chrtrnCreateTime, chrtrnUserName, MachineName FROM VChrTrn WHERE chrtrnBatch IN (SELECT chrtrnBatch FROM TChrTrn WHERE chrtrnType IN (1,2) GROUP BY chrtrnBatch HAVING COUNT(*)=1); " & vbCrLf
        Sqlcmd &= " RETURN END; " & vbCrLf
        ' The EOD row inherits the newest cashier row's chrtrnLasttrnhdrid.
        Sqlcmd &= " set @chrtrnLasttrnhdrid=(select top 1 chrtrnLasttrnhdrid from VChrTrn  order by chrtrndbid desc);   " & vbCrLf
        Sqlcmd &= " set @count=(IsNull((SELECT count(*) from TOdrHdr where odrhdrFinish=0 ),0)); " & vbCrLf
        Sqlcmd &= " if(@count>0) begin  " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BillNotFinish", "")) & "'; RETURN END; " & vbCrLf
        Sqlcmd &= " Set @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)); " & vbCrLf
        Sqlcmd &= " SET @trnhdrid=@trnhdrid + 1; " & vbCrLf
        ' EOD requires that no transaction header exists beyond the newest cashier row. Example:
        ' if the last close was recorded at 420 but TTrnHdr reaches 423, the message is returned
        ' and no EOD row is written.
        Sqlcmd &= " if (@trnhdrid-1)<>@chrtrnLasttrnhdrid BEGIN  " & vbCrLf
        Sqlcmd &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "TransactionAfterEODAndNotOpenCashPleaseOpenCashierAgain", "")) & "'; RETURN END; " & vbCrLf
        Sqlcmd &= " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(Sqlcmd, "@docUserNameid", szUserName, False)
        clsDBExec.SQLGetDocName(Sqlcmd, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName), False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnCreateTime", "GetDate()", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnAmount", 0, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMemo", "", "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnLasttrnhdrid", "@chrtrnLasttrnhdrid", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnUserNameDocid", "@docUserNameid", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnMachineNameid", "@docMachineNameid", "|", True)
        ' The EOD row goes into the current highest batch rather than a new one.
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnBatch", "@BatchNo", "|", True)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnSyncFlag", 0, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "chrtrnType", enumChrType.TypeEOD, "|", False)
        mdDBUtil.mdDBInstString(dbKey, dbValue, "bchid", gnBchid, UpdString, False)
        mdSqlTSql.mdSQLTransInsert(Sqlcmd, "TChrTrn", dbKey, dbValue)
        Sqlcmd &= " select @dbid=CAST(@@IDENTITY  as int) " & vbCrLf
        Sqlcmd &= " COMMIT TRANSACTION " & vbCrLf
        ' Order headers and details are deleted after the commit, outside the transaction that
        ' records the EOD row.
        Sqlcmd &= " delete from TOdrHdr " & vbCrLf
        Sqlcmd &= " delete from TOdrDtl " & vbCrLf
        Sqlcmd &= " select @BatchNo,@dbid " & vbCrLf
        ' On success the result tables are: 0 batch and row id, 1 the EOD report type, 2 the
        ' setting used below for the chat report.
        Sqlcmd &= " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.Common127_EODPntRptType & "; "
        Sqlcmd &= " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.Common178_ShowLastCashOutRange & "; "

        ds = New DataSet
        Dim szErrMsg2 As String
        Dim bEODDone As Boolean = False
        Try
            mdSqlComm.mdSQLFillData(Sqlcmd, ds, Nothing)
            If TypeOf ds.Tables(0).Rows(0)(0) Is String Then
                szErrMsg2 = ds.Tables(0).Rows(0)(0)
                ' Exactly two tables means the unclosed-cashier listing came back; every other
                ' guard returns only the message table.
                If ds.Tables.Count = 2 Then
                    For Each dr As DataRow In ds.Tables(1).Rows
                        If Not szErrMsg2 = "" Then
                            szErrMsg2 &= vbCrLf
                        End If
                        ' Each listed row adds one line. It names the user when no machine name is
                        ' stored; otherwise it names the machine or the user depending on the
                        ' multi-cashier mode.
                        If dr("MachineName") = "" Then
                            szErrMsg2 += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(dr("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "by", "") & dr("chrtrnUserName")
                        Else
                            If clsCommon.MultiCashierType() = enumMultiCashierType.MachineName Then
                                szErrMsg2 += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(dr("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "OnMachineName", "") & dr("MachineName")
                            Else
                                szErrMsg2 += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(dr("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "ByUserName", "") & dr("chrtrnUserName")
                            End If
                        End If
                    Next
                End If
                szErrMsg = szErrMsg2
                Return bReturn
            End If
            ' nBatchNo is the batch the EOD row was written to; together with nPntRptType it is
            ' what PrintCashier_CloseEOD takes.
            nBatchNo = ds.Tables(0).Rows(0)(0) '-------- Previous
            nPntRptType = ds.Tables(1).Rows(0)(0)
            bEODDone = True

            '------------ Print Door Char at EOD Rpt
            If ds.Tables(2).Rows.Count > 0 Then
                If ds.Tables(2).Rows(0)(0) > 0 Then
                    Dim _clsPrintPOS As New clsPrintPOS(enumSendPostchatType.PostchatOnly)

                    If Not _clsPrintPOS._szChatAccTokenForEOD = "" Then
                        _clsPrintPOS.Rpt_SalesItemTrans_Chr(ds.Tables(2).Rows(0)(0), "", nBatchNo, -1, clsCommon.GetCashierMachineName(""), True, enumReceiptPaperType.UseDefault, "")
                    End If
                End If
            End If
        Catch ex As Exception
            ' Once the EOD is recorded, a failed chat send after it still reports success.
            If bEODDone = False Then
                szErrMsg = "Error : " & ex.Message
                Return bReturn
            End If
        End Try

        Return True
    End Function

    Public Sub mdWait(Optional ByVal bWait As Boolean = True)
    End Sub

    ''' <summary>
    ''' Prints the close or EOD report for a batch using the report types cached by LoadInfo;
    ''' without a prior LoadInfo both are 0. It always returns an empty string.
    ''' </summary>
    Public Function PrintCashier_Close(ByVal nBatchNo As Integer, ByVal bEOD As Boolean, Optional szUserName As String = "",
                                       Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String
        Dim szPntStr As String = ""
        Dim szDesc As String = ""
        ' Printing is skipped entirely for either of two key codes and for the POS_Eyewear startup
        ' type.
        If clsKeyCode.GetKeyCode() = "K3yHt6" Then
            Return szPntStr
        End If
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            Return szPntStr
        End If
        If gStartUpType = enumStartUpType.POS_Eyewear Then
            Return szPntStr
        End If
        Dim _clsPrintPOS As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)

        If bEOD Then
            _clsPrintPOS.Rpt_SalesItemTrans_Chr(_nEODPntRptType, szDesc, nBatchNo, -1, clsCommon.GetCashierMachineName(szUserName), bEOD, nPaperType, szBmpFile)
        Else
            _clsPrintPOS.Rpt_SalesItemTrans_Chr(_nCloseCashPntRptType, szDesc, nBatchNo, -1, clsCommon.GetCashierMachineName(szUserName), bEOD, nPaperType, szBmpFile)
        End If
        Return szPntStr
    End Function

    ''' <summary>
    ''' Shared EOD counterpart that takes the report type from the caller, such as the nPntRptType
    ''' returned by SaveCloseEOD. It always returns an empty string.
    ''' </summary>
    Public Shared Function PrintCashier_CloseEOD(ByVal nBatchNo As Integer, ByVal nPntRptType As Integer, Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String
        Dim szPntStr As String = ""
        Dim szDesc As String = ""
        Dim _clsPrintPOS As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)

        _clsPrintPOS.Rpt_SalesItemTrans_Chr(nPntRptType, szDesc, nBatchNo, -1, clsCommon.GetCashierMachineName(""), True, nPaperType, szBmpFile)

        Return szPntStr
    End Function


    ''' <summary>
    ''' Passes this instance and _nChrtrndbid, so the report concerns the row from the last
    ''' successful SaveOpen or SaveCloseChr on this object. It always returns an empty string.
    ''' </summary>
    Public Function PrintCashier(ByVal nBatchNo As Integer, ByVal ChrType As enumChrType, ByVal szCashierMachineName As String,
                                 Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String

        Dim szPntStr As String = ""
        Dim szDesc As String = ""
        Dim _clsPrintPOS As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)

        _clsPrintPOS.Rpt_Chr(Me, ChrType, szDesc, nBatchNo, szCashierMachineName, _nChrtrndbid, nPaperType, szBmpFile)

        Return szPntStr
    End Function

    ''' <summary>
    ''' Writes the text as single-byte ASCII. GetBytes replaces non-ASCII characters with '?', and
    ''' converting those pure ASCII bytes from UTF8 to ASCII leaves them unchanged.
    ''' </summary>
    Private Shared Sub WriteFileANSI(ByVal szFilename As String, ByVal szSourceString As String)
        Dim ascii As New System.Text.ASCIIEncoding()
        Dim utfEightBytes As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.UTF8, System.Text.Encoding.ASCII, ascii.GetBytes(szSourceString))

        Try
            ' An existing file is made writable and deleted first, because OpenWrite does not
            ' truncate; a shorter new text would otherwise leave old bytes at the end.
            If System.IO.File.Exists(szFilename) Then
                System.IO.File.SetAttributes(szFilename, IO.FileAttributes.Normal)
                System.IO.File.Delete(szFilename)
            End If


            Dim binaryWriter = System.IO.File.OpenWrite(szFilename)
            binaryWriter.Write(utfEightBytes, 0, utfEightBytes.Length)
            binaryWriter.Close()
        Catch ex As Exception
            ' Failures are logged, not rethrown, so the caller cannot tell a failed write from
            ' success.
            clsCommon.LogException("Export To PDF Error - ", ex)
        End Try
    End Sub
End Class
