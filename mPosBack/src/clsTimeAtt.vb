''' <summary>
''' Holds three SQL Server batch templates for writing a time-attendance entry, together with the
''' enum of entry types they record. Each template is filled with String.Format using the same eight
''' slots: user name, MAC, PC name, log type, punch type, reason, branch id and time text. Each
''' batch resolves those names to TDocName ids inside one transaction. It then inserts a TTmAttLog
''' row and selects 0, or selects a message string and writes no log row. The batches differ only in
''' when they refuse a repeated entry.
''' </summary>
Public Class clsTimeAtt
    ''' <summary>
    ''' Entry kinds written into tmattLogType through slot {3}. The scripts compare that slot only
    ''' against 1 when choosing between the "Already Clock In" and "Already Clock Out" messages, so
    ''' every other value gets the clock-out wording.
    ''' </summary>
    Public Enum enumType
        ''' <summary>
        ''' Zero matches the Axis script's fallback for a day with no entries, so when no row exists
        ''' that day, slot {3} = 0 there yields "Please Clock In First".
        ''' </summary>
        Non = 0
        TimeAttnClockIn = 1
        TimeAttnClockOut = 2
        Permission = 3
    End Enum

    ''' <summary>
    ''' Accepts a clock entry unless it repeats the user's most recent type within 12 hours. The
    ''' last type falls back to 2 when the user has no rows, so a first clock-out still goes through
    ''' the time check. Example: clock-in at 08:00, then another at 19:00; 08:00 + 12h = 20:00 is
    ''' not before 19:00, so "Already Clock In" is selected. At 21:00 the entry is logged. An empty
    ''' slot {7} uses the server's getdate(); otherwise the text is converted to datetime, and
    ''' unparseable text fails the batch.
    ''' </summary>
    Public Shared szSQL_TimeAttLog As String = <a><![CDATA[

declare @nDiff int
declare @szMAC nvarchar(250)
declare @szPCName nvarchar(250)
declare @docid1 int
declare @docid2 int
declare @docid3 int
declare @LogType int
declare @LastLogType int
declare @DoLog bit
declare @LastLogTime datetime
declare @UserName nvarchar(250)
declare @docid int
declare @tmattlogPunchType tinyint
declare @szReason nvarchar(250)
declare @bchid int
declare @docnameid int
declare @Logid int
declare @szTimeLog nvarchar(250)
declare @tmattlogTime datetime


select @UserName=N'{0}'
select @szMAC=N'{1}'
select @szPCName=N'{2}'
select @LogType={3}
select @tmattlogPunchType={4}
select @szReason=N'{5}'
select @bchid={6}
select @szTimeLog =N'{7}'

if(@szTimeLog = N'') begin
    set @tmattlogTime = getdate();
end else begin;
    set @tmattlogTime = @szTimeLog;
End;


--select @szMAC=N'rr'
--select @szPCName=N'tt'
--select @LogType=0

set @DoLog=0

begin transaction 



set @docid =(ISNULL((SELECT top 1 docnameid from TDocName where docName=@UserName and bchid=@bchid),0)) 
if @docid=0 begin
		set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
		Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@UserName,@bchid)
        SET @docid=@docnameid;
END


Set @LastLogType=ISNULL((select top 1 tmattLogType from VTmAttLog where UserName=@UserName and bchid=@bchid order by tmattlogid desc),2)
if(@LastLogType <> @LogType) begin
	set @DoLog=1
	
end else begin
	set @LastLogTime=(select top 1 tmattlogTime from VTmAttLog where UserName=@UserName and bchid=@bchid order by tmattlogid desc)
	if(DATEADD(hh,12, @LastLogTime) < @tmattlogTime) begin
		set @DoLog=1
	end else begin
		COMMIT TRANSACTION
		if(@LogType=1) begin
			select 'Already Clock In'
		end else begin
			select 'Already Clock Out'
		end
		
		return 
	end
end

if(@DoLog=1) begin

	SET @docid1=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szMAC AS varbinary(250)) AND docName=@szMAC AND bchid=@bchid),0)) 
	if @docid1=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szMAC,@bchid)
			SET @docid1=@docnameid;
	END
	SET @docid2=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szPCName AS varbinary(250)) AND docName=@szPCName AND bchid=@bchid),0)) 
	if @docid2=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szPCName,@bchid)
			SET @docid2=@docnameid;
	END
	SET @docid3=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szReason AS varbinary(250)) AND docName=@szReason AND bchid=@bchid),0)) 
	if @docid3=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szReason,@bchid)
			SET @docid3=@docnameid;
	END
    IF @bchid=9999 BEGIN
    
        set @Logid =(ISNULL((SELECT max(tmattlogid) from TTmAttLog where bchid=@bchid),0))+1;
	    Insert  TTmAttLog(tmattlogid,tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@Logid,@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

	END ELSE BEGIN

        Insert  TTmAttLog( tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

    END
end

COMMIT TRANSACTION
select 0



     ]]></a>.Value

    ''' <summary>
    ''' Uses the same slots and the same name-to-id steps as szSQL_TimeAttLog, but skips the
    ''' last-type and 12-hour checks. It therefore always inserts a row and selects 0, even for a
    ''' repeated type or a back-dated slot {7} time. A caller testing for a message string will
    ''' never see one from this batch.
    ''' </summary>
    Public Shared szSQL_TimeAttLogUserSet As String = <a><![CDATA[

declare @nDiff int
declare @szMAC nvarchar(250)
declare @szPCName nvarchar(250)
declare @docid1 int
declare @docid2 int
declare @docid3 int
declare @LogType int
declare @LastLogType int
declare @DoLog bit
declare @LastLogTime datetime
declare @UserName nvarchar(250)
declare @docid int
declare @tmattlogPunchType tinyint
declare @szReason nvarchar(250)
declare @bchid int
declare @docnameid int
declare @Logid int
declare @szTimeLog nvarchar(250)
declare @tmattlogTime datetime


select @UserName=N'{0}'
select @szMAC=N'{1}'
select @szPCName=N'{2}'
select @LogType={3}
select @tmattlogPunchType={4}
select @szReason=N'{5}'
select @bchid={6}
select @szTimeLog =N'{7}'

if(@szTimeLog = N'') begin
    set @tmattlogTime = getdate();
end else begin;
    set @tmattlogTime = @szTimeLog;
End;


--select @szMAC=N'rr'
--select @szPCName=N'tt'
--select @LogType=0

set @DoLog=0

begin transaction 



set @docid =(ISNULL((SELECT top 1 docnameid from TDocName where docName=@UserName and bchid=@bchid),0)) 
if @docid=0 begin
		set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
		Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@UserName,@bchid)
        SET @docid=@docnameid;
END



	SET @docid1=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szMAC AS varbinary(250)) AND docName=@szMAC AND bchid=@bchid),0)) 
	if @docid1=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szMAC,@bchid)
			SET @docid1=@docnameid;
	END
	SET @docid2=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szPCName AS varbinary(250)) AND docName=@szPCName AND bchid=@bchid),0)) 
	if @docid2=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szPCName,@bchid)
			SET @docid2=@docnameid;
	END
	SET @docid3=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szReason AS varbinary(250)) AND docName=@szReason AND bchid=@bchid),0)) 
	if @docid3=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szReason,@bchid)
			SET @docid3=@docnameid;
	END
    IF @bchid=9999 BEGIN
    
        set @Logid =(ISNULL((SELECT max(tmattlogid) from TTmAttLog where bchid=@bchid),0))+1;
	    Insert  TTmAttLog(tmattlogid,tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@Logid,@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

	END ELSE BEGIN

        Insert  TTmAttLog( tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

    END


COMMIT TRANSACTION
select 0



     ]]></a>.Value

    ''' <summary>
    ''' Looks only at rows whose date part equals the new entry's date, with a fallback of 0 when
    ''' there are none. The first entry of a day must be type 1, or "Please Clock In First" is
    ''' selected. After that, any repeat of the last type that day is refused however many hours
    ''' apart the two are. Example: in at 09:00 and out at 17:00 both succeed, and another out at
    ''' 18:00 gives "Already Clock Out". The next day, an out before any in gives "Please Clock In
    ''' First". A user-name row created earlier in the batch is kept because the transaction is
    ''' committed before the early return.
    ''' </summary>
    Public Shared szSQL_TimeAttLogForAxis As String = <a><![CDATA[

declare @nDiff int
declare @szMAC nvarchar(250)
declare @szPCName nvarchar(250)
declare @docid1 int
declare @docid2 int
declare @docid3 int
declare @LogType int
declare @LastLogType int
declare @DoLog bit
declare @LastLogTime datetime
declare @UserName nvarchar(250)
declare @docid int
declare @tmattlogPunchType tinyint
declare @szReason nvarchar(250)
declare @bchid int
declare @docnameid int
declare @Logid int
declare @szTimeLog nvarchar(250)
declare @tmattlogTime datetime


select @UserName=N'{0}'
select @szMAC=N'{1}'
select @szPCName=N'{2}'
select @LogType={3}
select @tmattlogPunchType={4}
select @szReason=N'{5}'
select @bchid={6}
select @szTimeLog =N'{7}'

if(@szTimeLog = N'') begin
    set @tmattlogTime = getdate();
end else begin;
    set @tmattlogTime = @szTimeLog;
End;



--select @szMAC=N'rr'
--select @szPCName=N'tt'
--select @LogType=0

set @DoLog=0

begin transaction 



set @docid =(ISNULL((SELECT top 1 docnameid from TDocName where docName=@UserName and bchid=@bchid),0)) 
if @docid=0 begin
		set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
		Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@UserName,@bchid)
        SET @docid=@docnameid;
END


Set @LastLogType=ISNULL((select top 1 tmattLogType from VTmAttLog where UserName=@UserName and Cast(tmattlogTime as Date)=Cast(@tmattlogTime as Date) and bchid=@bchid order by tmattlogid desc),0)
IF @LastLogType=0 Begin
    if(@LogType=1) begin
		set @DoLog=1
	end else begin
		COMMIT TRANSACTION
		select 'Please Clock In First'
        return
	end
end else begin
    if(@LastLogType <> @LogType) begin
	    set @DoLog=1
	end else begin
		COMMIT TRANSACTION
		if(@LogType=1) begin
			select 'Already Clock In'
		end else begin
			select 'Already Clock Out'
		end
		return 
	end
end

if(@DoLog=1) begin

	SET @docid1=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szMAC AS varbinary(250)) AND docName=@szMAC AND bchid=@bchid),0)) 
	if @docid1=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szMAC,@bchid)
			SET @docid1=@docnameid;
	END
	SET @docid2=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szPCName AS varbinary(250)) AND docName=@szPCName AND bchid=@bchid),0)) 
	if @docid2=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szPCName,@bchid)
			SET @docid2=@docnameid;
	END
	SET @docid3=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@szReason AS varbinary(250)) AND docName=@szReason AND bchid=@bchid),0)) 
	if @docid3=0 begin
			set @docnameid=(ISNULL((Select max(docnameid) From TDocName WITH (UPDLOCK, HOLDLOCK) where bchid=@bchid),0))+1;
			Insert  TDocName(docnameid, docName,bchid) Values(@docnameid,@szReason,@bchid)
			SET @docid3=@docnameid;
	END
    IF @bchid=9999 BEGIN
    
        set @Logid =(ISNULL((SELECT max(tmattlogid) from TTmAttLog where bchid=@bchid),0))+1;
	    Insert  TTmAttLog(tmattlogid,tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@Logid,@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

	END ELSE BEGIN

        Insert  TTmAttLog( tmattlogUserDocid,tmattlogTime,tmattLogType,tmattlogMACDocid,tmattlogPCNameDocid,tmattlogPunchType,tmattlogReasonDocid,bchid) 
					VALUES(@docid,@tmattlogTime,@LogType,@docid1,@docid2,@tmattlogPunchType,@docid3,@bchid)

    END
end

COMMIT TRANSACTION
select 0



     ]]></a>.Value
End Class
