''' <summary>
''' Tracks each cashier shift (a "batch") through the rows it writes to TChrTrn and reads back
''' through VChrTrn, filtered by the cashier machine name. The shift moves through not initialised,
''' open, pending close, closed and end of day. Every method builds one T-SQL batch as a string,
''' runs it with mdSqlComm.mdSQLFillData and reads the results by table and column position. On
''' success the first cell holds data; on a failed check it holds a localized message string, and
''' the caller tells the two apart with TypeOf. LoadInfo (called by GetCashierSales) caches the
''' newest transaction header id, the batch number and the print report types in fields that
''' SaveOpen and PrintCashier_Close then use, so it must run before them. SaveOpen and SaveCloseChr
''' fill _nChrtrndbid and the totals that the printing methods use afterwards.
''' </summary>
Public Class clsChrCtrl
#Region "Declaration"
    ''' <summary>
    ''' Highest TTrnHdr id at the last LoadInfo call, or 0 when the table is empty; SaveOpen stamps
    ''' it as chrtrnLasttrnhdrid and GetCashierSales uses it as the upper bound of the sales range.
    ''' </summary>
    Dim _trnhdrid As Integer = 0
    ''' <summary>
    ''' Batch of this machine's newest cashier row as loaded by LoadInfo (0 when the machine has
    ''' none); SaveOpen replaces it with the batch it just wrote, and non-opening SaveOpen types
    ''' reuse it.
    ''' </summary>
    Public _nBatchNo As Integer = 0
    ''' <summary>
    ''' Identity of the row written by the last successful SaveOpen or SaveCloseChr; PrintCashier
    ''' passes it to the report.
    ''' </summary>
    Public _nChrtrndbid As Integer = 0
    ''' <summary>
    ''' LastType code (0 to 3, same numbering as enumChrStatus) from the last LoadInfo call.
    ''' </summary>
    Dim _nLastType As Integer = 0
    ''' <summary>
    ''' Batch number that SaveCloseChr actually closed, which may be an older pending batch rather
    ''' than _nBatchNo.
    ''' </summary>
    Public _nWorkBatchNo As Integer = 0
    ''' <summary>
    ''' Report type numbers read from TCommon by LoadInfo; PrintCashier_Close picks the EOD one or
    ''' the close-cash one depending on its bEOD argument.
    ''' </summary>
    Public _nCloseCashPntRptType As Integer
    Public _nEODPntRptType As Integer
    ''' <summary>
    ''' Lowest opening-row and highest closing-row chrtrnLasttrnhdrid of the batch closed by
    ''' SaveCloseChr; they bound the transaction headers that belong to that shift.
    ''' </summary>
    Public _decChrEndTrnIDStart As Integer = 0
    Public _decChrEndTrnIDEnd As Integer = 0

    ''' <summary>
    ''' The save methods take their own _fParent parameter, which hides this field inside them.
    ''' </summary>
    Public _fParent As Object
    ''' <summary>
    ''' Cash payment total of the closed batch's transaction range, set by SaveCloseChr.
    ''' </summary>
    Public _decTrnAmt As Decimal
    ''' <summary>
    ''' Sum of the closed batch's cashier amounts other than close and pending rows, set by
    ''' SaveCloseChr; expenses and bank-in count as negative.
    ''' </summary>
    Public _decChrAmt As Decimal

    ''' <summary>
    ''' Values match the LastType codes computed by SQL_ChrStatus, so that column is returned
    ''' directly as this enum.
    ''' </summary>
    Public Enum enumChrStatus
        ChrNotInit = 0
        ChrNotOpen = 1
        ChrAlreadyOpen = 2
        ChrPendingClose = 3
    End Enum
#End Region

#Region "SQL"
    ''' <summary>
    ''' {0} takes a machine name already escaped with mdSQLMkStr. LastType is 0 when the machine has
    ''' no rows. It is 3 when any type-7 row exists for the machine in any batch, and this check
    ''' wins over the newest row. Otherwise it follows the newest row of the newest batch: null, 6
    ''' or 2 give 1, and anything else gives 2. For example, a newest row of type 1 gives 2. The
    ''' unfinished-bill count and the max trnhdrid are not filtered by machine.
    ''' </summary>
    Shared SQL_ChrStatus As String = <a><![CDATA[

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
    ''' {0} is a transaction header id and {1} an escaped machine name. The status is 1 when some
    ''' type-2 row of that machine has chrtrnLasttrnhdrid at or above the id. For example, a close
    ''' stamped 120 gives 1 for id 100 and 0 for id 130.
    ''' </summary>
    Shared SQL_IsChrStatusClosed As String = <a><![CDATA[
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
    ''' Works over all machines with no name filter. IsEOD is 1 when TChrTrn is empty or the highest
    ''' batch has exactly one type-6 row, and then both ids stay -1. Otherwise, with one opening,
    ''' start is that opening's id and end is the close's id, or -1 if the batch has no close (or
    ''' more than one). With several openings, equal open and close counts give min opening to max
    ''' close: openings 100 and 150 with closes 140 and 200 give 100..200. Unequal counts leave end
    ''' at -1.
    ''' </summary>
    Shared SQL_GetChrLastTransID As String = <a><![CDATA[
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
#End Region
    ''' <summary>
    ''' An empty user name lets GetCashierMachineName pick the default machine. The SQL always ends
    ''' with a single-row scalar select, so row 0 is always present.
    ''' </summary>
    Public Shared Function GetCashierStatus(Optional ByVal szUserName As String = "") As enumChrStatus
        Dim odtTrn As New DataTable
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)))

        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        Return odtTrn(0).Item("LastType")

    End Function

    ''' <summary>
    ''' Same query as the function overload, but also returns the unfinished order count, which
    ''' covers every machine rather than only this one.
    ''' </summary>
    Public Shared Sub GetCashierStatus(ByRef ChrStatus As enumChrStatus, ByRef UnfinishBill As Integer, Optional ByVal szUserName As String = "")
        Dim odtTrn As New DataTable
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)))

        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        ChrStatus = odtTrn(0).Item("LastType")
        UnfinishBill = odtTrn(0).Item("UnfinishBill")

    End Sub

    ''' <summary>
    ''' Returns -1 for LastType 0 or 1. For 2 (open) and 3 (pending close) it returns the newest
    ''' batch number, so a pending-close machine still reports a batch.
    ''' </summary>
    Public Shared Function GetOpenBatchNo() As Integer
        Dim odtTrn As New DataTable
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName()))

        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        If odtTrn(0).Item("LastType") = 0 Or odtTrn(0).Item("LastType") = 1 Then Return -1
        Return odtTrn(0).Item("BatchNo")
    End Function
    ''' <summary>
    ''' True when this machine closed a shift at or after the given transaction header id, per
    ''' SQL_IsChrStatusClosed.
    ''' </summary>
    Public Shared Function IsClosed(ByVal trnhdrid As Integer) As Boolean
        Dim odtTrn As New DataTable
        Dim szSQL As String = String.Format(SQL_IsChrStatusClosed, trnhdrid, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName()))

        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        If odtTrn(0).Item(0) <> 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns True only when the machine's newest batch has an opening (type 1) row whose creation
    ''' date equals the database server's current date. It returns False when the machine has no
    ''' rows or the opening was on another day.
    ''' </summary>
    Public Shared Function IsClosedBatch() As Boolean
        Dim szSQL As String = String.Format(<a><![CDATA[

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

            ]]></a>.Value, mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName()))
        Dim odtTrn As New DataTable
        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        If odtTrn(0).Item(0) <> 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Appends two TCommon lookups to SQL_ChrStatus so a single round trip yields three tables:
    ''' status, close-cash report type and EOD report type, read in that order. It reads the first
    ''' row of each table and returns True in every path that completes.
    ''' </summary>
    Public Function LoadInfo(ByVal szMachineName As String) As Boolean
        Dim odstChr As New DataSet
        Dim szSQL As String = String.Format(SQL_ChrStatus, mdDBUtil.mdSQLMkStr(szMachineName))

        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumTCommon.CloseCashPntRptType & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumTCommon.EODPntRptType & "; "

        mdSqlComm.mdSQLFillData(szSQL, odstChr)
        _trnhdrid = odstChr.Tables(0)(0)("trnhdrid")
        _nLastType = odstChr.Tables(0)(0)("LastType")
        _nBatchNo = odstChr.Tables(0)(0)("BatchNo")

        _nCloseCashPntRptType = odstChr.Tables(1)(0)(0)
        _nEODPntRptType = odstChr.Tables(2)(0)(0)

        Return True
    End Function

    ''' <summary>
    ''' Returns False only when the batch is not at end of day and no start id could be found. When
    ''' IsEOD is set it returns True with both ids still -1, so callers must check bEOD.
    ''' SaveCloseEOD relies on this.
    ''' </summary>
    Public Shared Function GetEODLastTransid(ByRef nChrEndTrnIDStart As Integer, ByRef nChrEndTrnIDEnd As Integer, ByRef bEOD As Boolean) As Boolean
        Dim odtTrn As New DataTable
        Dim szSQL As String = String.Format(SQL_GetChrLastTransID)

        mdSqlComm.mdSQLFillData(szSQL, odtTrn)
        ' IsEOD is a bit column, so any nonzero value means end of day.
        bEOD = If(odtTrn(0).Item("IsEOD") = 0, False, True)
        If bEOD = False AndAlso odtTrn(0).Item("trnStartid") = -1 Then Return False
        nChrEndTrnIDStart = odtTrn(0).Item("trnStartid")
        nChrEndTrnIDEnd = odtTrn(0).Item("trnLastid")
        Return True

    End Function

    ''' <summary>
    ''' Calls LoadInfo first so that _nBatchNo and _trnhdrid describe this machine's current batch.
    ''' It returns cash sales plus opening and additional cash plus expenses and bank-in. Expenses
    ''' and bank-in are stored negative by SaveOpen, so adding them subtracts: sales 500, open 100
    ''' and expense -30 give 570.
    ''' </summary>
    Public Function GetCashierSales(Optional ByVal szUserName As String = "") As Decimal
        Call LoadInfo(clsCommon.GetCashierMachineName(szUserName))

        Dim szSQL As String = ""
        Dim odstCash As New DataSet
        Dim szMachineName As String = mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName))

        szSQL &= " Declare @trhhdridStart int" & vbCrLf
        szSQL &= " Declare @trhhdridEnd int" & vbCrLf
        szSQL &= " Declare @TotalSales money" & vbCrLf
        szSQL &= " Declare @TotalOpenCash money" & vbCrLf
        szSQL &= " Declare @TotalExpenses money" & vbCrLf
        ' Start of the range is the opening row's stamped header id. If the batch has no opening
        ' row this is NULL, the range test matches nothing and TotalSales falls back to 0.
        szSQL &= " SET @trhhdridStart = (select chrtrnLasttrnhdrid from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=1 and chrtrnBatch=" & _nBatchNo & ") " & vbCrLf
        szSQL &= " SET @trhhdridEnd = (" & _trnhdrid & ") " & vbCrLf
        ' This select produces the first result set, so the sum computed at the end lands in
        ' Tables(1), which is what the return reads.
        szSQL &= " select comInt32 from TCommon where comid=" & mdConst.enumTCommon.DisplayTotalCashSalesInClosingCash & vbCrLf
        ' Counts only cash payments with header ids after the opening stamp, up to the cached max,
        ' leaving out header types 4 and 8.
        szSQL &= " SET @TotalSales = IsNull((select SUM(trnpymAmt) from VTrnPym where MachineName=N'" & szMachineName & "' and trnpymType=" & mdConst.enumPymType.Cash & " and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd and trnhdrType<>4 and trnhdrType<>8),0) " & vbCrLf
        szSQL &= " SET @TotalOpenCash = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & mdConst.enumChrType.TypeOpen & " Or chrtrnType=" & mdConst.enumChrType.TypeAdditionalCash & ") and chrtrnBatch=" & _nBatchNo & "),0)" & vbCrLf
        szSQL &= " SET @TotalExpenses = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & mdConst.enumChrType.TypeExpenses & " Or chrtrnType=" & mdConst.enumChrType.TypeBankIn & ") and chrtrnBatch=" & _nBatchNo & "),0)" & vbCrLf
        szSQL &= " select @TotalSales + @TotalOpenCash + @TotalExpenses" & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, odstCash)
        Return mdUtil.mdVal(odstCash.Tables(1)(0)(0))

    End Function

    ''' <summary>
    ''' Writes an opening, additional cash, expense, bank-in or pending-close row inside one
    ''' transaction. On success it returns True and stores the batch and row identity. A failed
    ''' check returns the message in szErrMsg.
    ''' </summary>
    Public Function SaveOpen(ByVal _fParent As Object, ByVal decAmt As Decimal, ByVal szMemo As String, _
                             ByVal lstCashCount As List(Of Integer), ByVal nType As mdConst.enumChrType, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim decChrAmt As Decimal = decAmt
        Dim bSaveSuccess As Boolean = False

        ' Opening, additional cash and pending close keep the amount positive; expenses and
        ' bank-in are stored negated; any other type is stored as given.
        If nType = mdConst.enumChrType.TypeOpen Or nType = mdConst.enumChrType.TypeAdditionalCash Or nType = mdConst.enumChrType.TypePendingClose Then
        ElseIf nType = mdConst.enumChrType.TypeExpenses Or nType = mdConst.enumChrType.TypeBankIn Then
            decChrAmt = -decChrAmt
        End If

        Dim szFields As String = ""
        Dim szUpdItem As String = ""
        Dim szValues As String = ""
        Dim szSQL As String = ""
        Dim dtData As DataTable

        szSQL &= " declare @docUserNameid int " & vbCrLf
        szSQL &= " declare @dbid int " & vbCrLf
        szSQL &= " declare @TmpInt int " & vbCrLf
        szSQL &= " declare @BatchNo int " & vbCrLf
        szSQL &= " declare @PendingBatchNo int " & vbCrLf
        szSQL &= " declare @EODNo int " & vbCrLf
        szSQL &= " declare @OtherBatchNo int " & vbCrLf
        szSQL &= " declare @DateClose Datetime " & vbCrLf
        szSQL &= " declare @docMachineNameid int " & vbCrLf
        szSQL &= " declare @MachineName nvarchar(250) " & vbCrLf
        szSQL &= " Set @MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)) & "'; " & vbCrLf

        ' An opening takes a new batch number one above the highest batch of every machine. A
        ' pending close does the same and also finds the machine's newest opening batch, stopping
        ' with a message before the transaction begins if there is none. All other types reuse the
        ' cached _nBatchNo, so LoadInfo must have run.
        If nType = mdConst.enumChrType.TypeOpen Then
            szSQL &= " set @BatchNo=ISNULL((select max(chrtrnBatch) from TChrTrn),0)+1; " & vbCrLf
        ElseIf nType = mdConst.enumChrType.TypePendingClose Then
            szSQL &= " set @BatchNo=ISNULL((select max(chrtrnBatch) from TChrTrn),0)+1; " & vbCrLf
            szSQL &= " set @PendingBatchNo=(SELECT TOP 1 chrtrnBatch from VChrTrn where MachineName=@MachineName AND chrtrnType=1 order by chrtrndbid desc); " & vbCrLf
            szSQL &= " IF @PendingBatchNo is null BEGIN SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CannotFindFirstCashierBatchNo")) & "' RETURN END " & vbCrLf
        Else
            szSQL &= " set @BatchNo=(" & _nBatchNo & "); " & vbCrLf
        End If
        ' The transaction starts only after the early RETURN checks, so the message path never
        ' leaves a transaction open.
        szSQL &= " begin transaction " & vbCrLf
        ' The user falls back to mdConst.glUsrName when none is passed; the user and machine ids
        ' go into the declared variables the inserts refer to.
        clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", If(szUserName = "", mdConst.glUsrName, szUserName))
        clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName))

        ' A pending close writes two rows: this zero-amount pending row in the machine's previous
        ' opening batch, then the main row below as an opening in the new batch carrying the
        ' amount.
        If nType = mdConst.enumChrType.TypePendingClose Then
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnCreateTime", "GetDate()", , True)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnAmount", 0)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMemo", "")
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnLasttrnhdrid", _trnhdrid)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnUserNameDocid", "@docUserNameid", , True)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnBatch", "@PendingBatchNo", , True)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMachineNameid", "@docMachineNameid", , True)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnSyncFlag", 0)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnType", mdConst.enumChrType.TypePendingClose)
            Call mdDBUtil.mdDBInstString(szFields, szValues, "bchid", mdConst.gnBchid, szUpdItem) ' only reserve this field for insert only

            Call mdSqlTSql.mdSQLTransInsert(szSQL, "TChrTrn", szFields, szValues)
            ' The lists are cleared so the main row's insert starts from an empty column list.
            szFields = ""
            szValues = ""
        End If

        ' The main row is stamped with the cached _trnhdrid; later sales totals count only headers
        ' above this value.
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnCreateTime", "GetDate()", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnAmount", decChrAmt)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMemo", szMemo)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnLasttrnhdrid", _trnhdrid)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnUserNameDocid", "@docUserNameid", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnBatch", "@BatchNo", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMachineNameid", "@docMachineNameid", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnSyncFlag", 0)
        Call mdDBUtil.mdDBInstString(szFields, szValues, "bchid", mdConst.gnBchid, szUpdItem) ' only reserve this field for insert only

        ' The second row of a pending close is stored as an opening, so the new batch has the
        ' type-1 row that the status and sales queries look for.
        If nType = mdConst.enumChrType.TypePendingClose Then
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnType", mdConst.enumChrType.TypeOpen)
        Else
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnType", nType)
        End If

        ' When a list is passed it needs at least 12 entries, mapped in order from the smallest to
        ' the largest denomination column. Nothing leaves those columns out of the insert
        ' entirely.
        If Not lstCashCount Is Nothing Then
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d01", lstCashCount(0))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d05", lstCashCount(1))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d10", lstCashCount(2))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d20", lstCashCount(3))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d50", lstCashCount(4))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn1d00", lstCashCount(5))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn2d00", lstCashCount(6))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn5d00", lstCashCount(7))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn10d00", lstCashCount(8))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn20d00", lstCashCount(9))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn50d00", lstCashCount(10))
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn100d00", lstCashCount(11))
        End If
        Call mdSqlTSql.mdSQLTransInsert(szSQL, "TChrTrn", szFields, szValues)

        ' @@IDENTITY reads the last insert, which is the main row even in the two-row pending
        ' case.
        szSQL &= " select @dbid=CAST(@@IDENTITY  as int) " & vbCrLf

        szSQL &= " COMMIT TRANSACTION " & vbCrLf

        ' On success this returns batch and identity; the early-return path instead returns a
        ' single string cell, which the TypeOf check below detects.
        szSQL &= " select @BatchNo,@dbid " & vbCrLf

        Call mdUtil.mdWait(True)
        dtData = New DataTable
        Try
            mdSqlComm.mdSQLFillData(szSQL, dtData)
            ' An Integer first cell means the batch ran to the end; anything else is the message
            ' text.
            If TypeOf dtData.Rows(0)(0) Is Integer Then

                ' After a pending close this becomes the new batch, not the pending one.
                _nBatchNo = dtData.Rows(0)(0)
                _nChrtrndbid = dtData.Rows(0)(1)

                bSaveSuccess = True
            Else
                szErrMsg = dtData.Rows(0)(0)
            End If

        Catch ex As Exception
            ' Exceptions are only passed back through szErrMsg and nothing is shown; mdWait(False)
            ' below runs in both cases because it sits after the Try.
            szErrMsg = ex.Message
        End Try

        Call mdUtil.mdWait(False)
        Return bSaveSuccess
    End Function

    ''' <summary>
    ''' Closes the machine's shift, either by turning its pending row into a close row or by
    ''' inserting a new close row. It then returns the totals used by the close report.
    ''' </summary>
    Public Function SaveCloseChr(ByVal _fParent As Object, ByVal decAmt As Decimal, ByVal szMemo As String, _
                             ByVal lstCashCount As List(Of Integer), ByVal nType As mdConst.enumChrType, ByVal bEOD As Boolean, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim decChrAmt As Decimal
        Dim bSaveSuccess As Boolean = False
        Dim dsData As DataSet

        decChrAmt = decAmt
        ' Only TypeClose is accepted, and its amount is stored negated. Any other type shows an
        ' internal error and Exit Function returns False.
        If nType = mdConst.enumChrType.TypeClose Then
            decChrAmt = -decChrAmt
        Else
            szErrMsg = mdTools.mdGetLangString("Global", "InternalError")
            ShowMsg(_fParent, szErrMsg)
            Exit Function
        End If

        Dim szFields As String = ""
        Dim szUpdItem As String = ""
        Dim szValues As String = ""
        Dim szSQL As String = ""


        szSQL &= " declare @docUserNameid int " & vbCrLf
        szSQL &= " declare @dbid int " & vbCrLf
        szSQL &= " declare @BatchNo int " & vbCrLf
        szSQL &= " declare @BatchNoTmp Datetime " & vbCrLf
        szSQL &= " declare @trhhdridStart int " & vbCrLf
        szSQL &= " declare @trhhdridEnd int " & vbCrLf
        szSQL &= " declare @decSalesAmt money " & vbCrLf
        szSQL &= " declare @docMachineNameid int " & vbCrLf
        szSQL &= " declare @count int " & vbCrLf
        szSQL &= " declare @chrtrndbid int " & vbCrLf
        szSQL &= " declare @MachineName nvarchar(250) " & vbCrLf
        szSQL &= " Set @MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)) & "'; " & vbCrLf
        ' By default the close covers every header up to the current maximum id.
        szSQL &= " Set @trhhdridEnd=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)) " & vbCrLf
        ' A type-7 row for this machine means a pending close exists. The close then targets that
        ' row's batch and header stamp, and the row is updated rather than inserted.
        szSQL &= " set @chrtrndbid=(select chrtrndbid from VChrTrn where MachineName=@MachineName and chrtrnType=7)  " & vbCrLf
        szSQL &= " if(@chrtrndbid is not null) begin;   " & vbCrLf

        ' During end of day a pending row stops the close with a message, so EOD cannot close a
        ' pending shift.
        If bEOD Then
            szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PleaseCloseFirstCashBeforeEOD")) & "';  Return; " & vbCrLf
        End If
        szSQL &= " set @BatchNo=(select chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrndbid=@chrtrndbid)  " & vbCrLf
        szSQL &= " Set @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where MachineName=@MachineName and chrtrndbid=@chrtrndbid) " & vbCrLf
        ' @BatchNoTmp is only tested for NULL, to detect that the batch already has a close row.
        szSQL &= " set @BatchNoTmp=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrnBatch=@BatchNo and (chrtrnType=2) )   " & vbCrLf
        szSQL &= " if(@BatchNoTmp is not null) begin  " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierAlreadyClose")) & "' RETURN END " & vbCrLf
        szSQL &= " end else begin; " & vbCrLf
        ' With no pending row, the machine's newest batch is closed. No rows at all, or a batch
        ' that already has a close row, return a message.
        szSQL &= " set @BatchNo=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName order by chrtrndbid desc)  " & vbCrLf
        szSQL &= " if(@BatchNo is null) begin   " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierNotYetOpen")) & "' RETURN END " & vbCrLf
        szSQL &= " else begin   " & vbCrLf
        szSQL &= " set @BatchNoTmp=(select top 1 chrtrnBatch from VChrTrn where MachineName=@MachineName and chrtrnBatch=@BatchNo and (chrtrnType=2) )   " & vbCrLf
        szSQL &= " if(@BatchNoTmp is not null) begin  " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierAlreadyClose")) & "' RETURN END " & vbCrLf
        szSQL &= " end; " & vbCrLf
        ' For end of day, any unfinished order on any machine also blocks the close.
        If bEOD Then
            szSQL &= " set @count=(IsNull((SELECT count(*) from TOdrHdr where odrhdrFinish=0 ),0)); " & vbCrLf
            szSQL &= " if(@count>0) begin  " & vbCrLf
            szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BillNotFinish")) & "'; RETURN END; " & vbCrLf
        End If

        szSQL &= " end; " & vbCrLf

        szSQL &= " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", If(szUserName = "", mdConst.glUsrName, szUserName))
        clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName))

        ' The update list szUpdItem is built alongside the insert columns. Batch and sync flag are
        ' left out of it, so updating a pending row keeps its own batch and flag.
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnCreateTime", "GetDate()", szUpdItem, True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnAmount", decChrAmt, szUpdItem)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMemo", szMemo, szUpdItem)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnLasttrnhdrid", "@trhhdridEnd", szUpdItem, True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnUserNameDocid", "@docUserNameid", szUpdItem, True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMachineNameid", "@docMachineNameid", szUpdItem, True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnBatch", "@BatchNo", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "bchid", mdConst.gnBchid, szUpdItem)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnSyncFlag", 0)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnType", mdConst.enumChrType.TypeClose, szUpdItem)

        ' Without a list the twelve denomination columns are written as 0, which also clears them
        ' when a pending row is updated.
        If Not lstCashCount Is Nothing Then
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d01", lstCashCount(0), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d05", lstCashCount(1), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d10", lstCashCount(2), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d20", lstCashCount(3), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d50", lstCashCount(4), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn1d00", lstCashCount(5), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn2d00", lstCashCount(6), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn5d00", lstCashCount(7), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn10d00", lstCashCount(8), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn20d00", lstCashCount(9), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn50d00", lstCashCount(10), szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn100d00", lstCashCount(11), szUpdItem)

        Else

            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d01", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d05", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d10", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d20", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn0d50", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn1d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn2d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn5d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn10d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn20d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn50d00", 0, szUpdItem)
            mdDBUtil.mdDBInstString(szFields, szValues, "chrtrn100d00", 0, szUpdItem)

        End If


        ' The same @chrtrndbid test picks update or insert, and @dbid ends up as the affected
        ' row's identity either way.
        szSQL &= " if(@chrtrndbid is not null) begin;   " & vbCrLf
        Call mdSqlTSql.mdSQLTransSet(szSQL, "TChrTrn", szUpdItem, "chrtrndbid=@chrtrndbid")
        szSQL &= " select @dbid=@chrtrndbid; " & vbCrLf
        szSQL &= " end else begin; " & vbCrLf

        Call mdSqlTSql.mdSQLTransInsert(szSQL, "TChrTrn", szFields, szValues)
        szSQL &= " select @dbid=CAST(@@IDENTITY  as int); " & vbCrLf
        szSQL &= " end; " & vbCrLf

        ' Totals are computed after the commit. The range runs from the batch's lowest opening
        ' stamp to its highest close or pending stamp, and cash sales are taken strictly above the
        ' start up to the end, with header types 4 and 8 left out.
        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        szSQL &= " SET @trhhdridStart=(select MIN(chrtrnLasttrnhdrid) from VChrTrn where MachineName=@MachineName and chrtrnType=1 and chrtrnBatch=@BatchNo) " & vbCrLf
        szSQL &= " SET @trhhdridEnd=(select MAX(chrtrnLasttrnhdrid) from VChrTrn where MachineName=@MachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo) " & vbCrLf
        szSQL &= " SET @decSalesAmt=(select IsNull(SUM(trnpymAmt),0) from VTrnPym where MachineName=@MachineName  and trnpymType=" & mdConst.enumPymType.Cash & " and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd  and trnhdrType<>4 and trnhdrType<>8 ) " & vbCrLf
        ' Result sets in order: 0 batch and identity, 1 cash sales, 2 cashier amount sum, 3 header
        ' id range, 4 chat report type.
        szSQL &= " select @BatchNo,@dbid " & vbCrLf
        szSQL &= " select @decSalesAmt " & vbCrLf
        ' Sums every row of the batch except close and pending ones. For example, open 100 and
        ' expense -20 give 80.
        szSQL &= " select IsNull(SUM(chrtrnAmount),0) from VChrTrn where  MachineName=@MachineName and (chrtrnType<>2 and chrtrnType<>7)  and chrtrnBatch=@BatchNo " & vbCrLf
        szSQL &= " select @trhhdridStart,@trhhdridEnd " & vbCrLf
        szSQL &= " SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumTCommon.CloseCashPntRptTypeForPostchat

        dsData = New DataSet

        Try
            mdUtil.mdWait(True)
            mdSqlComm.mdSQLFillData(szSQL, dsData)
            ' A string in the first cell is a failed check. It is shown and the method returns
            ' False, leaving the fields untouched.
            If TypeOf dsData.Tables(0).Rows(0)(0) Is String Then
                szErrMsg = dsData.Tables(0).Rows(0)(0)
                ShowMsg(_fParent, szErrMsg)
                Exit Function
            End If
        Catch ex As Exception
            szErrMsg = "Error : " & ex.Message
            ShowMsg(_fParent, szErrMsg)
            Exit Function
        Finally
            mdUtil.mdWait(False)
        End Try

        ' These fields are set only on the success path and feed the close-report printing.
        _nChrtrndbid = dsData.Tables(0).Rows(0)(1)
        _nWorkBatchNo = dsData.Tables(0)(0)(0)
        _decTrnAmt = dsData.Tables(1)(0)(0)
        _decChrAmt = dsData.Tables(2)(0)(0)
        _decChrEndTrnIDStart = dsData.Tables(3)(0)(0)
        _decChrEndTrnIDEnd = dsData.Tables(3)(0)(1)

        ' Tables(4) is empty when TCommon has no such row. A positive report type sends the report
        ' through a chat-only clsPrintPOS, but only if its EOD access token is set.
        If dsData.Tables(4).Rows.Count > 0 _
            AndAlso dsData.Tables(4).Rows(0)(0) > 0 Then
            Dim cPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.PostchatOnly)
            If cPrintPOS._szChatAccTokenForEOD <> "" Then
                Call cPrintPOS.Rpt_SalesItemTrans_Chr(dsData.Tables(4).Rows(0)(0), "", _nWorkBatchNo, -1, clsCommon.GetCashierMachineName(""), False)
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Writes an end-of-day row for the latest batch across all machines after checking that every
    ''' cashier is closed. It then clears the orders and returns the batch and EOD report type.
    ''' </summary>
    Public Shared Function SaveCloseEOD(ByVal _fParent As Object, Optional ByRef nBatchNo As Integer = 0, Optional ByRef nPntRptType As Integer = 0, Optional ByVal szUserName As String = "", Optional ByRef szErrMsg As String = "") As Boolean
        Dim bSaveSuccess As Boolean = False

        Dim dsData As DataSet

        Dim nChrEndTrnID As Integer
        Dim nChrEndTrnIDEnd As Integer
        Dim bEOD As Boolean

        ' Returns False with no message when no start id was found, when the last batch is missing
        ' a close, or when end of day is already recorded. For example, one opening and zero
        ' closes give end -1.
        If Not GetEODLastTransid(nChrEndTrnID, nChrEndTrnIDEnd, bEOD) Then Return False
        If nChrEndTrnIDEnd = -1 Then Return False
        If bEOD Then Return False

        Dim szFields As String = ""
        Dim szUpdItem As String = ""
        Dim szValues As String = ""
        Dim szSQL As String = ""


        szSQL &= " declare @docUserNameid int " & vbCrLf
        szSQL &= " declare @dbid int " & vbCrLf
        szSQL &= " declare @BatchNo int " & vbCrLf
        szSQL &= " declare @BatchNoTmp Datetime " & vbCrLf
        szSQL &= " declare @trhhdridStart int " & vbCrLf
        szSQL &= " declare @trhhdridEnd int " & vbCrLf
        szSQL &= " declare @decSalesAmt money " & vbCrLf
        szSQL &= " declare @docMachineNameid int " & vbCrLf
        szSQL &= " declare @count int " & vbCrLf
        szSQL &= " declare @trnhdrid int  " & vbCrLf
        szSQL &= " declare @chrtrnLasttrnhdrid int " & vbCrLf
        szSQL &= " declare @countChrClose int " & vbCrLf
        szSQL &= " declare @countChrOpen int " & vbCrLf
        ' @count briefly holds the newest row's type, across all machines. If that row is already
        ' an EOD row, EOD stops here.
        szSQL &= " SET @count=(SELECT Top 1 chrtrnType FROM TChrTrn order by chrtrndbid desc)"
        szSQL &= " if(@count=" & mdConst.enumChrType.TypeEOD & ") begin  " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "AlreadyPerformEOD")) & "' RETURN END; " & vbCrLf
        ' The EOD row goes into the highest batch number of any machine; no rows at all means no
        ' cashier was ever opened.
        szSQL &= " set @BatchNo=(select MAX(chrtrnBatch) from TChrTrn)  " & vbCrLf
        szSQL &= " if(@BatchNo is null) begin   " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "CashierNotYetOpen")) & "' RETURN END " & vbCrLf
        ' Counts openings and closes over all time and all machines. A mismatch returns the
        ' message plus a second result set listing the rows of batches that have only one of the
        ' two, which the loop below formats.
        szSQL &= " select @countChrOpen=(select COUNT(*) from TChrTrn where chrtrnType=1);  " & vbCrLf
        szSQL &= " select @countChrClose=(select COUNT(*) from TChrTrn where chrtrnType=2);  " & vbCrLf
        szSQL &= " if(@countChrOpen <> @countChrClose) begin;   " & vbCrLf
        szSQL &= " SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PleaseCloseTheAllCashier")) & "'; " & vbCrLf
        szSQL &= " SELECT chrtrnCreateTime, chrtrnUserName, MachineName FROM VChrTrn WHERE chrtrnBatch IN (SELECT chrtrnBatch FROM TChrTrn WHERE chrtrnType IN (1,2) GROUP BY chrtrnBatch HAVING COUNT(*)=1); " & vbCrLf
        szSQL &= " RETURN END; " & vbCrLf
        ' Compares the header id stamped on the newest cashier row with the current highest header
        ' id. For example, 200 against 205 means sales were recorded after the last shift row, so
        ' EOD is refused.
        szSQL &= " set @chrtrnLasttrnhdrid=(select top 1 chrtrnLasttrnhdrid from VChrTrn  order by chrtrndbid desc);   " & vbCrLf
        szSQL &= " set @count=(IsNull((SELECT count(*) from TOdrHdr where odrhdrFinish=0 ),0)); " & vbCrLf
        szSQL &= " if(@count>0) begin  " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "BillNotFinish")) & "'; RETURN END; " & vbCrLf
        szSQL &= " Set @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)); " & vbCrLf
        ' The +1 here and the -1 in the test cancel, so the comparison is against the plain
        ' maximum.
        szSQL &= " SET @trnhdrid=@trnhdrid + 1; " & vbCrLf
        szSQL &= " if (@trnhdrid-1)<>@chrtrnLasttrnhdrid BEGIN  " & vbCrLf
        szSQL &= " select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "TransactionAfterEODAndNotOpenCashPleaseOpenCashierAgain")) & "'; RETURN END; " & vbCrLf
        ' Checks are done; the EOD row carries amount 0 and the newest row's header stamp.
        szSQL &= " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", If(szUserName = "", mdConst.glUsrName, szUserName))
        clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(szUserName))

        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnCreateTime", "GetDate()", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnAmount", 0)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMemo", "")
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnLasttrnhdrid", "@chrtrnLasttrnhdrid", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnUserNameDocid", "@docUserNameid", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnMachineNameid", "@docMachineNameid", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnBatch", "@BatchNo", , True)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnSyncFlag", 0)
        mdDBUtil.mdDBInstString(szFields, szValues, "chrtrnType", mdConst.enumChrType.TypeEOD)
        Call mdDBUtil.mdDBInstString(szFields, szValues, "bchid", mdConst.gnBchid, szUpdItem) ' only reserve this field for insert only

        Call mdSqlTSql.mdSQLTransInsert(szSQL, "TChrTrn", szFields, szValues)

        szSQL &= " select @dbid=CAST(@@IDENTITY  as int) " & vbCrLf

        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        ' These run after the commit and remove all order header and detail rows, but only once
        ' every check above has passed.
        szSQL &= " delete from TOdrHdr " & vbCrLf
        szSQL &= " delete from TOdrDtl " & vbCrLf
        szSQL &= " select @BatchNo,@dbid " & vbCrLf

        ' Success yields three tables: 0 batch and identity, 1 EOD print type, 2 chat print type.
        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumTCommon.EODPntRptType & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & mdConst.enumTCommon.EODPntRptTypeForPostchat & "; "

        dsData = New DataSet
        Dim bEODDone As Boolean = False

        Try
            mdUtil.mdWait(True)
            mdSqlComm.mdSQLFillData(szSQL, dsData)
            If TypeOf dsData.Tables(0).Rows(0)(0) Is String Then
                szErrMsg = dsData.Tables(0).Rows(0)(0)

                ' Only the unclosed-cashier message comes with a second table. Each listed row
                ' adds a line naming the user or the machine, depending on whether a machine name
                ' is stored and on the multi-cashier mode.
                If dsData.Tables.Count = 2 Then
                    For Each drRow As DataRow In dsData.Tables(1).Rows
                        If szErrMsg <> "" Then szErrMsg &= vbCrLf
                        If drRow("MachineName") = "" Then
                            szErrMsg += mdTools.mdGetLangString("Global", "DateOpenCash") & Format(drRow("chrtrnCreateTime"), mdConst.gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "by") & drRow("chrtrnUserName")
                        ElseIf clsCommon.MultiCashierType() = mdConst.enumMultiCashierType.MachineName Then
                            szErrMsg += mdTools.mdGetLangString("Global", "DateOpenCash") & Format(drRow("chrtrnCreateTime"), mdConst.gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "OnMachineName") & drRow("MachineName")
                        Else
                            szErrMsg += mdTools.mdGetLangString("Global", "DateOpenCash") & Format(drRow("chrtrnCreateTime"), mdConst.gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "ByUserName") & drRow("chrtrnUserName")
                        End If
                    Next
                End If

                ShowMsg(_fParent, szErrMsg)
                Exit Function
            End If
            ' bEODDone is set before the optional chat, export and backup steps, so a failure in
            ' any of them goes to the logging branch below.
            nBatchNo = dsData.Tables(0).Rows(0)(0)
            nPntRptType = dsData.Tables(1).Rows(0)(0)
            bEODDone = True

            ' As in SaveCloseChr, the chat report is sent only for a positive type and a non-empty
            ' access token.
            If dsData.Tables(2).Rows.Count > 0 _
                AndAlso dsData.Tables(2).Rows(0)(0) > 0 Then
                Dim cPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.PostchatOnly)
                If cPrintPOS._szChatAccTokenForEOD <> "" Then
                    cPrintPOS.Rpt_SalesItemTrans_Chr(dsData.Tables(2).Rows(0)(0), "", nBatchNo, -1, clsCommon.GetCashierMachineName(""), True)
                End If
            End If

            DoEODTasks(dsData)

        Catch ex As Exception
            ' Once the EOD is recorded, a failed print, export or backup after it is logged and the
            ' EOD still reports success.
            If bEODDone Then
                clsCommon.LogException("SaveCloseEOD", ex)
            Else
                szErrMsg = "Error : " & ex.Message
                ShowMsg(_fParent, szErrMsg)
                Exit Function
            End If
        Finally
            mdUtil.mdWait(False)
        End Try


        Return True
    End Function



    ''' <summary>
    ''' The POS program shows messages and runs the EOD export, print and backup (clsChrCtrl.DialogsAndEOD.vb); the web
    ''' service builds this class without them and returns the message in szErrMsg.
    ''' </summary>
    Partial Private Shared Sub ShowMsg(ByVal fParent As Object, ByVal szMsg As String)
    End Sub
    Partial Private Shared Sub DoEODTasks(ByVal dsData As DataSet)
    End Sub
    Partial Private Sub PrintEODReport(ByVal nBatchNo As Integer)
    End Sub

#Region "Printing"
    ''' <summary>
    ''' Uses the report types cached by LoadInfo, so it must run after LoadInfo; bEOD picks the EOD
    ''' type or the close-cash type. One key code value prints nothing here; another, or the eyewear
    ''' startup type, goes to PrintEODReport. szRef is never assigned, so the result is always an
    ''' empty string.
    ''' </summary>
    Public Function PrintCashier_Close(ByVal nBatchNo As Integer, ByVal bEOD As Boolean, Optional ByVal szUserName As String = "", Optional ByVal nPaperType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String
        Dim szRef As String = ""
        Dim szPntRef As String = ""
        Dim nPntRptType As Integer

        If clsKeyCode.GetKeyCode() = "K3yHt6" Then
        ElseIf clsKeyCode.GetKeyCode() = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
            PrintEODReport(nBatchNo)
        Else
            Dim _cPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
            If bEOD Then
                nPntRptType = _nEODPntRptType
            Else
                nPntRptType = _nCloseCashPntRptType
            End If
            _cPrintPOS.Rpt_SalesItemTrans_Chr(nPntRptType, szPntRef, nBatchNo, -1, clsCommon.GetCashierMachineName(szUserName), bEOD, nPaperType, szBmpFile)
        End If

        Return szRef

    End Function
    ''' <summary>
    ''' Needs no instance state: the report type is passed in, for example the nPntRptType that
    ''' SaveCloseEOD returns. It always prints as end of day for the default cashier machine.
    ''' </summary>
    Public Shared Function PrintCashier_CloseEOD(ByVal nBatchNo As Integer, ByVal nPntRptType As Integer, Optional ByVal nPaperType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String
        Dim szRef As String = ""
        Dim szPntRef As String = ""


        Dim _cPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
        _cPrintPOS.Rpt_SalesItemTrans_Chr(nPntRptType, szPntRef, nBatchNo, -1, clsCommon.GetCashierMachineName(), True, nPaperType, szBmpFile)

        Return szRef

    End Function
    ''' <summary>
    ''' Passes this instance and _nChrtrndbid to the report, so it belongs after a successful
    ''' SaveOpen or SaveCloseChr. The returned string is always empty.
    ''' </summary>
    Public Function PrintCashier(ByVal nBatchNo As Integer, ByVal ChrType As mdConst.enumChrType, ByVal szCashierMachineName As String, Optional ByVal nPaperType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "") As String
        Dim szRef As String = ""
        Dim szPntRef As String = ""

        Dim _cPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
        _cPrintPOS.Rpt_Chr(Me, ChrType, szPntRef, nBatchNo, szCashierMachineName, _nChrtrndbid, nPaperType, szBmpFile)

        Return szRef

    End Function
#End Region

End Class
