' Saves an order into the database in one generated T-SQL batch and, on a Send, also splits its
' lines that have no print header yet into kitchen print headers. subSendSaveOrder first validates
' and reprices the client's header and detail DataTables (time-window prices, an optional
' phone-number discount, line, tax and service-charge amounts). It then builds the batch: it takes
' an application lock inside a transaction, checks that the order and its saved lines still match
' the database, deletes and re-inserts the client's detail rows, and inserts or updates the
' header. Any check that fails rolls back and selects a single message, so the reply is read as
' failure or success by its number of result sets. On success the header, detail and row-version
' tables are refilled from the server's reply, and new print header ids are appended to the
' caller's list.
Imports System.Text

Partial Public Class clsDBExec

#Region "Manual PDA/Mobile devices Order"

    ''' <summary>
    ''' Returns True when the batch commits, or when there is nothing to save (no header id and no
    ''' lines). Returns False with szErr set when a check fails. Exceptions from the database call
    ''' or from reading the reply are rethrown, wrapped with szCmd and a line number. dtOdrHdr must
    ''' hold at least one row, since only Rows(0) is read. A detail row with odrdtlid 0 is treated
    ''' as a new line throughout. szCmd is compared with "Send" and "Order", and only "Send" runs
    ''' the kitchen-print script.
    ''' </summary>
    Private Shared Function subSendSaveOrder(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByVal dtOdrDtlRowVersion As DataTable _
                                             , ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer)) As Boolean

        Dim blnAddPayDetail As Boolean
        ' Starts True and is cleared when a Send contains a line that is already on a kitchen
        ' print (pnthdrid above 0) and is not kitchen-ended. When the add-on button setting is
        ' off, it decides blnDoNotPrintKtn after the detail loop.
        Dim blnOrder As Boolean
        ' Becomes the header's odrhdrKtnDtlJump flag and picks the print header type handed to the
        ' kitchen script: 6 when True, 1 when False.
        Dim blnDoNotPrintKtn As Boolean
        ' Set per line: True when the kitchen-print script should pick the line up, in which case
        ' its pnthdrid and pntdtlIndex are written from script variables instead of from the row.
        Dim blnAddOn As Boolean

        Dim dsData As New DataSet
        Dim blnRet As Boolean = False
        ' Set per new line: True when at least one price mapping for its menu item carries a time
        ' window, which makes the time check mandatory for that line.
        Dim blnTransType As Boolean

        Dim tmItemTime As DateTime
        Dim dtItmPrice As DataTable
        Dim tmMnPriceTimeFrom As Date
        Dim tmMnPriceTimeTo As Date
        Dim szConcate As String
        Dim szSQL As String
        Dim odrHdrID As Integer
        Dim enumCstSchTypeSvr As enumTCstSchType
        Dim enumCstSchTypeClt As enumTCstSchType
        Dim dtTmp As DataTable

        Dim drDtl As DataRow
        Dim szOdrdtlDesp3 As String

        Dim drDtlPrp As DataRow
        Dim SQL As String
        Dim intTable As Integer
        Dim lstOdrDtlPrp As List(Of String)
        Dim drItmPrice As DataRow
        Dim drDtlOC As DataRow
        ' Working unit price used to rebuild odrdtlLineAmt: price plus property add amount, then
        ' raised or lowered by odrdtlPropMinusPercent.
        Dim dcItmPriceTmp As Decimal
        Dim sb As StringBuilder

        Dim enmModuleType As enumModuleType
        Dim blncStype As Boolean
        Dim szPrpPrefix As String
        Dim szAddOnMenuButtonName As String
        Dim inti As Integer

        Dim xe As XElement
        ' The kitchen-print T-SQL sits in a CDATA block so quotes and newlines stay unescaped.
        ' Only its {0} (order number) and {1} (print header type) slots are filled by
        ' String.Format, so it must contain no other brace characters. The script collects the
        ' order's lines that have no print header (pnthdrid 0 or NULL) and odrdtlKtnEnd 0. Item
        ' lines come first, then lines that have only a kitchen id; those get sort key 9999 and so
        ' follow lower-keyed lines of the same kitchen. Line types 1, 4 and 5 then take sort key,
        ' split flag and kitchen name from TMnItem, and lines whose kitchen name ends up empty are
        ' dropped.
        xe = <a>
                 <![CDATA[

 DECLARE @PntHdrTbl TABLE (ktnid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int )
 DECLARE @PntIndex TABLE (rowno int, odrdtlid int, ktnid int,stoitmid int, mnitmid int, mnitmSortKtn int,mnitmKtnRcpSplit int
						,odrdtlPrice money,odrdtlQty float,odrdtlTakeAway bit,mnitmKtnName nvarchar(4000),mnitmName nvarchar(250),mnitmOdrName nvarchar(250), nLineType int
                        ,pntdtlPropAddAmt money ,pntdtlPropMinusAmt money,pntdtlPropMinusPercent float,pntdtlLineAmt money ) 
 --DECLARE @PntAry TABLE (ktnid int, odrdtlid int,mnitmSortKtn int,mnitmKtnRcpSplit int )

 declare @odrdtlid int
 declare @prevktnid int
 declare @ktnDocid int
 declare @itmSplit int
 declare @odrdtlPrice money
 declare @odrdtlQty float
 declare @odrdtlTakeAway bit
 declare @pnthdrType int
 declare @pnthdrOrderNo	nvarchar(100)
 declare @ItmName nvarchar(4000)
 declare @ktnFormat int
 declare @OpenItemPntKtnSplit int


 declare @pntdtlPropAddAmt money 
 declare @pntdtlPropMinusAmt money
 declare @pntdtlPropMinusPercent float
 declare @pntdtlLineAmt money

 
 --set @hdrid=15856
 -- set @docUserNameid=5
 ---
 SET @ktnFormat = (select  comInt32 from TCommon where comid=17)
 SET @OpenItemPntKtnSplit = (select  comInt32 from TCommon where comid=5)
 
 Insert @PntIndex(odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmKtnRcpSplit,mnitmKtnName,mnitmOdrName,nLineType,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt) 
 (select odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,@OpenItemPntKtnSplit,odrdtlDesp1,odrdtlDesp1,odrdtlLineType,odrdtlPropAddAmt,odrdtlPropMinusAmt,odrdtlPropMinusPercent,odrdtlLineAmt from [VOdrDtl] where odrhdrid=@hdrid and (mnitmid>0 or stoitmid>0) 
 and (pnthdrid=0 or pnthdrid is null) and odrdtlKtnEnd=0)

-- insert into TElog( elogTime,elogInt01,elogInt02,elogInt03,elogMsg) select GetDate(),@OpenItemPntKtnSplit , 1 ,odrdtlid,mnitmKtnName from @PntIndex

 
  Insert @PntIndex(odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmSortKtn,mnitmKtnRcpSplit,mnitmKtnName,mnitmOdrName,nLineType,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt) 
 (select odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,9999,@OpenItemPntKtnSplit,odrdtlDesp1,odrdtlDesp1,odrdtlLineType,odrdtlPropAddAmt,odrdtlPropMinusAmt,odrdtlPropMinusPercent,odrdtlLineAmt from [VOdrDtl] 
 where odrhdrid=@hdrid and (mnitmid=0 and stoitmid=0 and ktnid>0)  and (pnthdrid=0 or pnthdrid is null) and odrdtlKtnEnd=0);

-- insert into TElog( elogTime,elogInt01,elogInt02,elogInt03,elogMsg) select GetDate(),nLineType , 2  ,odrdtlid,mnitmKtnName from @PntIndex





 update @PntIndex set mnitmSortKtn=mc.mnitmSortKtn,mnitmKtnRcpSplit=mc.mnitmKtnRcpSplit,mnitmKtnName=mc.mnitmKtnName,mnitmName=mc.mnitmName FROM 
 @PntIndex tdt INNER JOIN     TMnItem mc ON     tdt.mnitmid = mc.mnitmid where tdt.nLineType=1 or tdt.nLineType=4 or tdt.nLineType=5 ; --Not implement, or Cmd item

delete @PntIndex where mnitmKtnName=N'';

update @PntIndex set mnitmKtnName=mnitmOdrName where mnitmOdrName<>mnitmName;

 update @PntIndex set mnitmSortKtn=mc.stoitmIndex,mnitmKtnRcpSplit=0,mnitmKtnName=mc.stoitmKtnName FROM 
 @PntIndex tdt INNER JOIN     TStoItmAcc mc ON     tdt.stoitmid = mc.stoitmid where tdt.nLineType=2;

-- insert into TElog( elogTime,elogInt01,elogInt02,elogInt03,elogMsg) select GetDate(),nLineType  , 3 ,odrdtlid,mnitmKtnName from @PntIndex



 --INSERT INTO zTestTable (odrdtlid, ktnid,stoitmid,mnitmid,mnitmSortKtn,mnitmKtnRcpSplit,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmKtnName,nLineType)
 --SELECT odrdtlid, ktnid,stoitmid,mnitmid,mnitmSortKtn,mnitmKtnRcpSplit,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmKtnName,nLineType
 --FROM @PntIndex



 


 
 SET @pnthdrOrderNo=N'{0}';
 SET @pnthdrType={1};
 SET @prevktnid=-1;


---------------------------------------------------------


 --DECLARE odrDtlidCursor CURSOR FOR select odrdtlid from @PntIndex order by mnitmSortKtn,mnitmKtnRcpSplit
 --OPEN odrDtlidCursor  FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid   
 --WHILE @@FETCH_STATUS = 0 BEGIN

	-- select @ktnid=(select ktnid from @PntIndex where odrdtlid=@odrdtlid)

	-- INSERT INTO @PntAry (ktnid,odrdtlid,mnitmSortKtn,mnitmKtnRcpSplit) VALUES (@ktnid,@odrdtlid,(select mnitmSortKtn from @PntIndex where odrdtlid=@odrdtlid),(select mnitmKtnRcpSplit from @PntIndex where odrdtlid=@odrdtlid))
	--FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid END
 --CLOSE odrDtlidCursor DEALLOCATE odrDtlidCursor 



---------------------------------------------------------------

 WITH cte As (SELECT rowno, ROW_NUMBER() OVER (ORDER BY ktnid,mnitmSortKtn,mnitmKtnRcpSplit) AS RN FROM @PntIndex)
 UPDATE cte SET rowno=RN

 SET @NumberRecords = (SELECT COUNT(*) FROM @PntIndex)
 SET @RowCount = 1

 WHILE @RowCount <= @NumberRecords
 BEGIN
 -- compare if not same prev kitchen or compare if split item
 -- if need split
 --   get hdr new id
 --   add pnt hdr
 --   close hdr
 -- Add dtl
 -- 	
	select @odrdtlid=(select odrdtlid from @PntIndex where rowno=@RowCount)
	select @ktnid=(select ktnid from @PntIndex where odrdtlid=@odrdtlid)

    if((@ktnFormat & 0x00000010)<>0) begin
        if(LEFT(@pnthdrOrderNo,2)=N'TA') begin
            SET @itmSplit=0
        END ELSE BEGIN
	         select @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where odrdtlid=@odrdtlid)
        END
    END ELSE BEGIN
	    select @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where odrdtlid=@odrdtlid)
    END

	select @odrdtlPrice=(select odrdtlPrice from @PntIndex where odrdtlid=@odrdtlid)
	select @odrdtlQty=(select odrdtlQty from @PntIndex where odrdtlid=@odrdtlid)
	select @odrdtlTakeAway=(select odrdtlTakeAway from @PntIndex where odrdtlid=@odrdtlid)
	select @ItmName=(select mnitmKtnName from @PntIndex where odrdtlid=@odrdtlid)

	select @pntdtlPropAddAmt=(select pntdtlPropAddAmt from @PntIndex where odrdtlid=@odrdtlid)
	select @pntdtlPropMinusAmt=(select pntdtlPropMinusAmt from @PntIndex where odrdtlid=@odrdtlid)
	select @pntdtlPropMinusPercent=(select pntdtlPropMinusPercent from @PntIndex where odrdtlid=@odrdtlid)
	select @pntdtlLineAmt=(select pntdtlLineAmt from @PntIndex where odrdtlid=@odrdtlid)

	 

	if(@ktnid <> @prevktnid) or @itmSplit=1 begin
		set @pntdtlIndex=1
		set @prevktnid=@ktnid
		select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0))
		select @pnthdrid=@pnthdrid + 1

		select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr),0))
		select @pnthdrIndex=@pnthdrIndex + 1
		
		SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid)
        SET @ktnDocid=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(4000))=CAST(@KtnName AS varbinary(4000)) AND docName=@KtnName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) 
        if @ktnDocid=0 begin 
        SET @ktnDocid=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1
        IF @ktnDocid=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
        INSERT TDocName(docnameid,docName,bchid) Values(@ktnDocid,@KtnName,(ISNULL((Select bchid From TCompany),0)));
        IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
        END 

		INSERT INTO @PntHdrIDTbl (Pnthdrid) VALUES (@pnthdrid)
		Insert TPntHdr(pnthdrid,pnthdrKtnNameid,pnthdrIndex,ktnid,pnthdrCreateTime,pnthdrCreateUserDocid,pnthdrType,pnthdrRefpnthdrid,pnthdrOrderNo,pnthdrktnSeq,pnthdrPax,bchid,pnthdrTableMemoDocid)
			VALUES(@pnthdrid,@ktnDocid,@pnthdrIndex,@ktnid,GETDATE(),@docUserNameid,@pnthdrType,0,@pnthdrOrderNo,@odrhdrKtnSeq,@odrhdrPax,@bchid,@docTableMemoid)
	End
	 
    SET @docid1=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@ItmName AS varbinary(250)) AND docName=@ItmName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) 
    if @docid1=0 begin 
    SET @docid1=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1
    IF @docid1=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
    INSERT TDocName(docnameid,docName,bchid) Values(@docid1,@ItmName,(ISNULL((Select bchid From TCompany),0)));
    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
    END 
		 
	set @docid2=(select docid2 from @PntOdrDtlMapTbl where dtlid=@odrdtlid)
	set @docid3=(select docid3 from @PntOdrDtlMapTbl where dtlid=@odrdtlid)
	 
	Insert TPntDtl(pnthdrid,pntdtlIndex,pntdtlDesp1id,pntdtlDesp2id,pntdtlDesp3id,pntdtlPrice,pntdtlQty,pntdtlTakeAway,pnthdrRefpntdtlIndex,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt,bchid)
			VALUES(@pnthdrid,@pntdtlIndex,@docid1,@docid2,@docid3,@odrdtlPrice,@odrdtlQty,@odrdtlTakeAway,0,@pntdtlPropAddAmt,@pntdtlPropMinusAmt,@pntdtlPropMinusPercent,@pntdtlLineAmt,@bchid)
	update TOdrDtl SET pntdtlIndex=@pntdtlIndex,pnthdrid=@pnthdrid,odrdtlKtnTime=GetDate() Where odrdtlid=@odrdtlid
	 

	select @pntdtlIndex=(@pntdtlIndex+1)

	SET @RowCount = @RowCount + 1
 END

---------------------------------------------------------------

----DECLARE odrDtlidCursor CURSOR FOR select odrdtlid from @PntIndex order by mnitmSortKtn,mnitmKtnRcpSplit
-- DECLARE odrDtlidCursor CURSOR FOR select odrdtlid from @PntAry order by ktnid,mnitmSortKtn,mnitmKtnRcpSplit

-- OPEN odrDtlidCursor  FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid   
-- WHILE @@FETCH_STATUS = 0 BEGIN
-- ------------
-- -- compare if not same prev kitchen or compare if split item
-- -- if need split
-- --   get hdr new id
-- --   add pnt hdr
-- --   close hdr
-- -- Add dtl
-- -- 

	 
--	 select @ktnid=(select ktnid from @PntIndex where odrdtlid=@odrdtlid)

--    if((@ktnFormat & 0x00000001)<>0) begin
--        if(LEFT(@pnthdrOrderNo,2)=N'TA') begin
--            SET @itmSplit=0
--        END ELSE BEGIN
--	         select @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where odrdtlid=@odrdtlid)
--        END

--    END ELSE BEGIN
--	    select @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where odrdtlid=@odrdtlid)

--    END
--	 select @odrdtlPrice=(select odrdtlPrice from @PntIndex where odrdtlid=@odrdtlid)
--	 select @odrdtlQty=(select odrdtlQty from @PntIndex where odrdtlid=@odrdtlid)
--	 select @odrdtlTakeAway=(select odrdtlTakeAway from @PntIndex where odrdtlid=@odrdtlid)
--	 select @ItmName=(select mnitmKtnName from @PntIndex where odrdtlid=@odrdtlid)

--	 select @pntdtlPropAddAmt=(select pntdtlPropAddAmt from @PntIndex where odrdtlid=@odrdtlid)
--	 select @pntdtlPropMinusAmt=(select pntdtlPropMinusAmt from @PntIndex where odrdtlid=@odrdtlid)
--	 select @pntdtlPropMinusPercent=(select pntdtlPropMinusPercent from @PntIndex where odrdtlid=@odrdtlid)
--	 select @pntdtlLineAmt=(select pntdtlLineAmt from @PntIndex where odrdtlid=@odrdtlid)

	 

--	 if(@ktnid <> @prevktnid) or @itmSplit=1 begin
--		set @pntdtlIndex=1
--		set @prevktnid=@ktnid
--		select @pnthdrid=(ISNULL((Select max(pnthdrid) From TPntHdr),0))
--		select @pnthdrid=@pnthdrid + 1

--		select @pnthdrIndex=(ISNULL((Select max(pnthdrIndex) From TPntHdr),0))
--		select @pnthdrIndex=@pnthdrIndex + 1
		
--		SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid)
--        SET @ktnDocid=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(4000))=CAST(@KtnName AS varbinary(4000)) AND docName=@KtnName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) 
--        if @ktnDocid=0 begin 
--        SET @ktnDocid=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1
--        IF @ktnDocid=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
--        INSERT TDocName(docnameid,docName,bchid) Values(@ktnDocid,@KtnName,(ISNULL((Select bchid From TCompany),0)));
--        IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
--        END 

--		INSERT INTO @PntHdrIDTbl (Pnthdrid) VALUES (@pnthdrid)
--		Insert TPntHdr(pnthdrid,pnthdrKtnNameid,pnthdrIndex,ktnid,pnthdrCreateTime,pnthdrCreateUserDocid,pnthdrType,pnthdrRefpnthdrid,pnthdrOrderNo,pnthdrktnSeq,pnthdrPax,bchid,pnthdrTableMemoDocid)
--			VALUES(@pnthdrid,@ktnDocid,@pnthdrIndex,@ktnid,GETDATE(),@docUserNameid,@pnthdrType,0,@pnthdrOrderNo,@odrhdrKtnSeq,@odrhdrPax,@bchid,@docTableMemoid)
--	 End
	 
--    SET @docid1=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@ItmName AS varbinary(250)) AND docName=@ItmName AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) 
--    if @docid1=0 begin 
--    SET @docid1=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1
--    IF @docid1=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
--    INSERT TDocName(docnameid,docName,bchid) Values(@docid1,@ItmName,(ISNULL((Select bchid From TCompany),0)));
--    IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;
--    END 
		 
--	 set @docid2=(select docid2 from @PntOdrDtlMapTbl where dtlid=@odrdtlid)
--	 set @docid3=(select docid3 from @PntOdrDtlMapTbl where dtlid=@odrdtlid)
	 
--	 Insert TPntDtl(pnthdrid,pntdtlIndex,pntdtlDesp1id,pntdtlDesp2id,pntdtlDesp3id,pntdtlPrice,pntdtlQty,pntdtlTakeAway,pnthdrRefpntdtlIndex,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt,bchid)
--			VALUES(@pnthdrid,@pntdtlIndex,@docid1,@docid2,@docid3,@odrdtlPrice,@odrdtlQty,@odrdtlTakeAway,0,@pntdtlPropAddAmt,@pntdtlPropMinusAmt,@pntdtlPropMinusPercent,@pntdtlLineAmt,@bchid)
--	 update TOdrDtl SET pntdtlIndex=@pntdtlIndex,pnthdrid=@pnthdrid,odrdtlKtnTime=GetDate() Where odrdtlid=@odrdtlid
	 

--	 select @pntdtlIndex=(@pntdtlIndex+1)

--	 ---
	
--   ------------
--	FETCH NEXT FROM odrDtlidCursor INTO @odrdtlid END
-- CLOSE odrDtlidCursor DEALLOCATE odrDtlidCursor 

     ]]>
             </a>
        ' The script does not stand alone. It reads @hdrid, @NumberRecords, @RowCount, @ktnid,
        ' @pnthdrid, @pnthdrIndex, @pntdtlIndex, @KtnName, @docid1 to @docid3, @docUserNameid,
        ' @odrhdrKtnSeq, @odrhdrPax, @bchid, @docTableMemoid, @PntOdrDtlMapTbl and @PntHdrIDTbl,
        ' all declared in the batch built below. It can therefore only be appended after those
        ' declarations and after the detail inserts it reads back through VOdrDtl.
        szSQL = xe.Value

        blnOrder = True
        ' Starts False and is set by any line whose odrdtlDesp2 contains the add-on button name,
        ' unless the registry check after the detail loop replaces it.
        blnDoNotPrintKtn = False


        ' An order with an empty order number is logged and refused before any database work,
        ' because a new order relies on that number to find an open header.
        If dtOdrHdr.Rows(0).Item("odrhdrOrderNo") = "" Then
            clsCommon.LogException("Error SendSaveOrder: odrhdrOrderNo=0", Nothing)
            Return False
        End If

        ' Stops before any repricing or database work when ChkIsError rejects the detail table;
        ' szErr is handed on to it.
        If Not ChkIsError(dtOdrDtl, szErr, False) Then
            Return False
        End If

        ' Under this key code, PaxArrange and DupProp run on the same tables before anything below
        ' reads them. Their Boolean results are ignored, so only the changes they make to the
        ' tables matter here.
        If clsKeyCode.GetKeyCode() = "K3yHt6" Then
            PaxArrange(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
            DupProp(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
        End If


        ' An odrhdrid of 0 marks a header that is not saved yet. The batch then looks up an open
        ' header with the same order number, or numbers a new one.
        odrHdrID = CInt(dtOdrHdr.Rows(0).Item("odrhdrid"))

        '-------------------------------------check price time frame--------------------------------------------
        '-------------------------------------------------------------------------------------------------------
        szConcate = ""
        ' Builds an OR filter over every line's mnitmid; for example, lines with items 5 and 8
        ' give 'mnitmid=5 OR mnitmid=8', and duplicates are simply repeated. With no lines, the
        ' filter becomes 1=0 so the query stays valid and returns nothing.
        For Each drItmPrice In dtOdrDtl.Rows
            If szConcate <> "" Then szConcate = szConcate & " OR "
            szConcate = szConcate & "mnitmid=" & drItmPrice("mnitmid")
        Next
        If szConcate = "" Then szConcate = "1=0"

        ' Read from the local machine registry, with <Add On> as the default. A line whose
        ' odrdtlDesp2 contains this text sets blnDoNotPrintKtn.
        szAddOnMenuButtonName = mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonName", "<Add On>")

        Dim strAddOn As String
        ' Three queries go in one round trip, so dsData receives three tables in order: the price
        ' mappings for the listed items, the TCommon comid 134 string used as the property prefix,
        ' and the TCommon comid 53 integer read as module-type flags.
        strAddOn = " Select * from VMapItmPrice Where " & szConcate & "; "

        strAddOn = strAddOn & " Select comString  from TCommon where comid=" & 134 & "; "
        strAddOn = strAddOn & " Select comInt32 from TCommon where  comid=" & 53 & ";"
        mdSqlComm.mdSQLFillData(strAddOn, dsData, Nothing)

        dtItmPrice = dsData.Tables(0)
        blnAddPayDetail = False
        blnTransType = False

        ' Both reads take Rows(0), so the TCommon rows 134 and 53 must exist, or this throws
        ' outside any Try block.
        szPrpPrefix = CStr(dsData.Tables(1).Rows(0).Item(0))
        enmModuleType = dsData.Tables(2).Rows(0).Item(0)

        ' Without the AdvanceRestaurantFeature flag, an order number containing a comma is
        ' refused. With the flag, such a number is allowed and later gives a new header its own
        ' table group number.
        If (enmModuleType And enumModuleType.AdvanceRestaurantFeature) = 0 Then
            If dtOdrHdr.Rows(0).Item("odrhdrOrderNo").Contains(",") Then
                szErr = mdTools.mdGetLangString("Global", "CannotUse", "") & ", ."
                Return False
            End If
        End If

        ' Only the time of day comes from mdConst.mdGetTime, and the date is pinned to 1 January
        ' 2000. Date.Compare weighs the whole date and time, so a window bound compares by time
        ' alone only when it carries that same date.
        tmItemTime = New DateTime(2000, 1, 1, mdConst.mdGetTime().Hour, mdConst.mdGetTime().Minute, mdConst.mdGetTime().Second)

        ' Only new lines (odrdtlid 0) are repriced; saved lines keep the price they were sent
        ' with.
        For Each drDtl In dtOdrDtl.Rows
            If drDtl("odrdtlid") <> 0 Then Continue For
            blnTransType = False
            ' Once any mapping for the item has a window, mappings without one are ignored in the
            ' pass below. The line is then refused when no window covers the current time.
            For inti = 0 To dtItmPrice.Rows.Count - 1
                If drDtl.Item("mnitmid") = dtItmPrice.Rows(inti).Item("mnitmid") Then
                    If dtItmPrice.Rows(inti).Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                        blnTransType = True
                        Exit For
                    End If
                End If
            Next

            If blnTransType = True Then
                blnAddPayDetail = False

                ' Takes the first windowed mapping whose window holds the current time. The bounds
                ' are exclusive: at exactly 11:00, a window of 11:00 to 14:00 does not match.
                For inti = 0 To dtItmPrice.Rows.Count - 1
                    If drDtl.Item("mnitmid") = dtItmPrice.Rows(inti).Item("mnitmid") Then
                        If dtItmPrice.Rows(inti).Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                            tmMnPriceTimeFrom = dtItmPrice.Rows(inti).Item("mnPriceTimeFrom")
                            tmMnPriceTimeTo = dtItmPrice.Rows(inti).Item("mnPriceTimeTo")
                            ' From later than To means the window wraps past midnight. For 22:00
                            ' to 02:00, 23:30 passes the first test and 01:00 the second, while
                            ' 12:00 fails both.
                            If Date.Compare(tmMnPriceTimeFrom, tmMnPriceTimeTo) > 0 Then 'Time frame crosses midnight
                                If Date.Compare(tmItemTime, tmMnPriceTimeFrom) > 0 Or Date.Compare(tmItemTime, tmMnPriceTimeTo) < 0 Then
                                    blnAddPayDetail = True
                                End If
                            Else 'Normal
                                ' In a window that does not wrap, both tests must hold; for
                                ' example, 12:30 falls inside 11:00 to 14:00.
                                If Date.Compare(tmItemTime, tmMnPriceTimeFrom) > 0 And Date.Compare(tmItemTime, tmMnPriceTimeTo) < 0 Then
                                    blnAddPayDetail = True
                                End If
                            End If
                        End If

                        ' The matching mapping supplies the price, and its price name goes to
                        ' odrdtlDesp3, which is later saved as the line's third description.
                        If blnAddPayDetail = True Then
                            drDtl("odrdtlPrice") = dtItmPrice.Rows(inti).Item("mapItmPricePrice")
                            drDtl("odrdtlDesp3") = dtItmPrice.Rows(inti).Item("mnPriceName")

                            ' The line amount is (price + add amount), adjusted by the percent,
                            ' times quantity. Price 10, add 2 and percent 5 give 12.6, and
                            ' quantity 3 gives 37.8. A negative percent lowers the price by that
                            ' share instead.
                            dcItmPriceTmp = drDtl.Item("odrdtlPrice") + drDtl.Item("odrdtlPropAddAmt")
                            If drDtl("odrdtlPropMinusPercent") > 0 Then
                                dcItmPriceTmp = dcItmPriceTmp + (dcItmPriceTmp / 100 * drDtl.Item("odrdtlPropMinusPercent"))
                            ElseIf drDtl("odrdtlPropMinusPercent") < 0 Then
                                dcItmPriceTmp = dcItmPriceTmp - (dcItmPriceTmp / 100 * -drDtl.Item("odrdtlPropMinusPercent"))
                            End If
                            drDtl("odrdtlLineAmt") = mdUtil.mdVal(CDec(dcItmPriceTmp * drDtl.Item("odrdtlQty")))
                            ' Tax and service charge are taken on the line amount and rounded to 4
                            ' places; for example, 6 percent of 37.8 is 2.268.
                            drDtl("odrdtlSSTAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdUtil.mdVal(drDtl.Item("odrdtlSSTPercent")) / 100, 4)
                            drDtl("odrdtlSvcChgAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdUtil.mdVal(drDtl.Item("odrdtlSvcChgPercent")) / 100, 4)

                            Exit For
                        End If
                    End If

                Next

                ' No windowed mapping covered the current time, so the whole save is refused, with
                ' the message naming the line by odrdtlDesp1.
                If blnAddPayDetail = False Then
                    szErr = "'" & drDtl.Item("odrdtlDesp1") & "'" & mdTools.mdGetLangString("Global", "TimeCannotOrder", "")
                    Return False
                End If
            End If
        Next


        szOdrdtlDesp3 = ""
        lstOdrDtlPrp = New List(Of String)
        ' PropStringGetTableProp is given each line's odrdtlDesp2, the shared list and the prefix.
        ' Whatever it puts in the list is joined below into one memo text for the header.
        For Each drDtlPrp In dtOdrDtl.Rows
            PropStringGetTableProp(drDtlPrp.Item("odrdtlDesp2"), lstOdrDtlPrp, szPrpPrefix)
        Next

        szOdrdtlDesp3 = ""
        ' Substring drops the first prefix-length characters of each entry, so an entry shorter
        ' than the prefix would throw. With prefix T:, the entries T:Window and T:VIP join to
        ' 'Window, VIP'.
        For i = 0 To lstOdrDtlPrp.Count - 1
            If szOdrdtlDesp3 <> "" Then szOdrdtlDesp3 = szOdrdtlDesp3 & ", "
            szOdrdtlDesp3 = szOdrdtlDesp3 & lstOdrDtlPrp(i).Substring(szPrpPrefix.Length, lstOdrDtlPrp(i).Length - szPrpPrefix.Length)
        Next

        ' A fresh DataSet keeps the main batch's result sets as its only tables, because the reply
        ' handling counts them and reads them by position.
        dsData = New DataSet
        ' Every line gets odrdtlPK from one random base plus its row position, so the lines of one
        ' save carry consecutive values. The upper bound &H7EFFFFFF leaves room for 16,777,216
        ' rows before the Integer overflows.
        intTable = clsUtil.GetRandom(10, &H7EFFFFFF)
        For i = 0 To dtOdrDtl.Rows.Count - 1
            drDtlPrp = dtOdrDtl.Rows(i)
            drDtlPrp("odrdtlPK") = intTable + i
        Next

        ' Under this key code, a customer search type on the order can turn on a fixed 10 percent
        ' discount per line. For a saved order the server's stored type is read; the client's type
        ' is used when its header carries the column.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            blncStype = True

            Dim dtCstSchType3 As New DataTable

            If dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then  ' Modify
                ' This query runs right away, outside the batch, and dtCstSchType3(0) expects the
                ' header row to still exist.
                mdSQLFillData("SELECT odrhdrCstSchType FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid"), dtCstSchType3, Nothing)
                enumCstSchTypeSvr = dtCstSchType3(0).Item(0)
            Else
                enumCstSchTypeSvr = enumTCstSchType.Non
            End If

            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                enumCstSchTypeClt = CInt(mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")))
            Else
                ' Without the column, the client's type is taken to be the stored one.
                enumCstSchTypeClt = enumCstSchTypeSvr
            End If

            ' When neither side has a search type, lines keep their current percent and amounts.
            If enumCstSchTypeSvr = enumTCstSchType.Non AndAlso enumCstSchTypeClt = enumTCstSchType.Non Then
                blncStype = False
            End If

            If blncStype = True Then

                For Each drDtl In dtOdrDtl.Rows

                    ' Only a phone-number search type can give the discount, and only on items
                    ' that IsEntitleDiscount accepts. Every other line has its percent reset to 0,
                    ' which also clears any percent the client had set.
                    If enumCstSchTypeClt = enumTCstSchType.PhoneNum Then

                        If IsEntitleDiscount(CInt(drDtl.Item("mnitmid")), CInt(drDtl.Item("stoitmid"))) Then
                            drDtl.Item("odrdtlPropMinusPercent") = -10
                        Else
                            drDtl.Item("odrdtlPropMinusPercent") = 0
                        End If
                    Else
                        drDtl.Item("odrdtlPropMinusPercent") = 0

                    End If

                    ' Amounts are recomputed for every line, saved ones included. Price 20 with
                    ' add 0 and percent -10 gives 18, so quantity 2 gives a line amount of 36.
                    dcItmPriceTmp = drDtl.Item("odrdtlPrice") + drDtl.Item("odrdtlPropAddAmt")

                    If drDtl("odrdtlPropMinusPercent") > 0 Then
                        dcItmPriceTmp = dcItmPriceTmp + (dcItmPriceTmp / 100 * drDtl.Item("odrdtlPropMinusPercent"))
                    ElseIf drDtl("odrdtlPropMinusPercent") < 0 Then
                        dcItmPriceTmp = dcItmPriceTmp - (dcItmPriceTmp / 100 * -drDtl.Item("odrdtlPropMinusPercent"))
                    End If

                    drDtl("odrdtlLineAmt") = mdUtil.mdVal(CDec(dcItmPriceTmp * drDtl.Item("odrdtlQty")))
                    drDtl("odrdtlSSTAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdUtil.mdVal(drDtl.Item("odrdtlSSTPercent")) / 100, 4)
                    drDtl("odrdtlSvcChgAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdUtil.mdVal(drDtl.Item("odrdtlSvcChgPercent")) / 100, 4)

                Next

            End If

        End If

        ' Uses the client's pnthdrid values; for saved lines these are refreshed from TOdrDtl only
        ' later, while the batch is being built.
        For Each drDtl In dtOdrDtl.Rows
            If szCmd = "Send" AndAlso Not IsDBNull(drDtl.Item("pnthdrid")) AndAlso drDtl.Item("pnthdrid") > 0 AndAlso drDtl.Item("odrdtlKtnEnd") = 0 Then
                blnOrder = False
                Exit For
            End If
        Next

        ' A new order with no lines has nothing to write, so this returns True without contacting
        ' the database.
        If odrHdrID = 0 AndAlso dtOdrDtl.Rows.Count = 0 Then
            Return True
        End If

        Dim sb1 As StringBuilder
        Dim sb1Items As StringBuilder
        Dim sb1Values As StringBuilder

        sb1 = New StringBuilder
        sb1Items = New StringBuilder
        sb1Values = New StringBuilder
        sb = New StringBuilder

        Try

            ' These declarations are shared by the statements built below and by the kitchen-print
            ' script appended on a Send, which declares only its own working tables and variables.
            sb.AppendLine(" declare @Count int ")
            sb.AppendLine(" declare @dtlid int ")
            sb.AppendLine(" declare @hdrid int ")
            sb.AppendLine(" declare @odrdtlBillNo int ")
            sb.AppendLine(" declare @docid1 int ")
            sb.AppendLine(" declare @docid2 int ")
            sb.AppendLine(" declare @docid3 int ")
            sb.AppendLine(" declare @docKtnNameid int ")
            sb.AppendLine(" declare @pnthdrid int ")
            sb.AppendLine(" declare @pnthdrIndex int ")
            sb.AppendLine(" declare @pntdtlIndex int ")
            sb.AppendLine(" declare @ktnid int ")
            sb.AppendLine(" declare @docUserNameid int ")
            sb.AppendLine(" declare @docBillUserid int ")
            sb.AppendLine(" declare @docUserNameDtlid int ")

            sb.AppendLine(" declare @DtlRowCount int ")
            sb.AppendLine(" declare @odrhdrKtnSeq int ")

            sb.AppendLine(" DECLARE @tmpBit bit ")
            sb.AppendLine(" DECLARE @OldHdr bit ")

            sb.AppendLine(" declare @KtnName nvarchar(4000) ")
            sb.AppendLine(" declare @odrhdrPax int ")

            sb.AppendLine(" declare @docRdmPhoneNumberid int ")
            sb.AppendLine(" declare @docTableMemoid int ")

            sb.AppendLine(" declare @trndtlPropAddAmt money ")
            sb.AppendLine(" declare @trndtlPropMinusAmt money ")
            sb.AppendLine(" declare @trndtlPropMinusPercent money ")
            sb.AppendLine(" declare @trndtlLineAmt money ")
            sb.AppendLine(" declare @bchid int ")
            sb.AppendLine(" declare @TblGrp int ")

            sb.AppendLine(" DECLARE @NumberRecords int ")
            sb.AppendLine(" DECLARE @RowCount int ")
            ' Maps each line's id to its three description document ids, so the kitchen script
            ' reuses docid2 and docid3 as resolved for that line.
            sb.AppendLine(" DECLARE @PntOdrDtlMapTbl TABLE (dtlid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int , docid1 int,docid2 int,docid3 int) ")
            ' Collects the print header ids created by the kitchen script. It is selected as the
            ' third result set and copied into lstPntHdrid.
            sb.AppendLine(" DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) ")


            ' bchid is read from TCompany, defaulting to 0 when no row exists, and is stamped on
            ' the headers and lines inserted by this batch.
            sb.AppendLine(" select @bchid=(ISNULL((Select bchid From TCompany),0)) ")

            sb.AppendLine(" begin transaction ")
            ' The exclusive application lock is owned by the transaction, so COMMIT or ROLLBACK
            ' releases it. Callers taking the same mutexSQL resource run one at a time, which the
            ' max-plus-one id allocations below rely on.
            sb.AppendLine(" DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
            ' sp_getapplock returns a negative value when the lock is not granted within 10000 ms.
            ' The batch then rolls back and selects the FailNeedRefresh message.
            sb.AppendLine(" IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")

            If odrHdrID = 0 Then
                ' For a new order, an open header with the same order number is reused, so the
                ' lines join it. Two or more open headers with that number is an error, and none
                ' means a new header.
                sb.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(CStr(dtOdrHdr.Rows(0).Item("odrhdrOrderNo"))) & "') ")
                sb.AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                sb.AppendLine(" if @Count=1  begin ")
                sb.AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(CStr(dtOdrHdr.Rows(0).Item("odrhdrOrderNo"))) & "') ")
                sb.AppendLine(" end else begin ")
                sb.AppendLine(" select @hdrid=0 ")
                sb.AppendLine(" end  ")
            Else
                ' For a saved order, the header must still be open; if it was finished or removed
                ' in the meantime, the batch rolls back with a refresh message.
                sb.AppendLine(" select @hdrid=(" & odrHdrID & ") ")
                sb.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrid= @hdrid and odrhdrFinish=0) ")
                sb.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 1")) & "' RETURN END ")

                ' Retail start-up types skip the per-line comparison below.
                If gStartUpType <> enumStartUpType.POS_RetailBarcode And gStartUpType <> enumStartUpType.POS_RetailNoInventory _
                    And gStartUpType <> enumStartUpType.POS_Eyewear And gStartUpType <> enumStartUpType.POS_RetailTouchScreen _
                    And gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then

                    For Each drDtl In dtOdrDtl.Rows
                        ' Pay-discount lines are neither refreshed nor compared.
                        If drDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then Continue For


                        ' Each saved line is compared with the database: price, paid quantity,
                        ' quantity and the three descriptions must all still match. Otherwise the
                        ' batch rolls back asking for a refresh, so changes made since the client
                        ' loaded the order are not overwritten.
                        If drDtl.Item("odrdtlid") > 0 Then

                            dtTmp = New DataTable

                            ' This lookup runs immediately, outside the transaction, and copies
                            ' the current pnthdrid into the row. That value decides blnAddOn and
                            ' the pnthdrid written back for the line.
                            SQL = " Select pnthdrid from TOdrDtl Where odrdtlid=" & drDtl.Item("odrdtlid") & "; "
                            mdSQLFillData(SQL, dtTmp, Nothing)
                            If dtTmp.Rows.Count <> 0 Then
                                drDtl.Item("pnthdrid") = dtTmp(0)(0)
                            End If

                            sb.AppendLine(" select @Count=(Select count(*) From VOdrDtl Where odrdtlid=" & drDtl.Item("odrdtlid"))

                            sb.AppendLine("   and odrdtlPrice=" & mdUtil.mdVal(drDtl.Item("odrdtlPrice")) & " ")
                            sb.AppendLine("   and odrdtlQtyPaid=" & mdUtil.mdVal(drDtl.Item("odrdtlQtyPaid")) & " ")
                            sb.AppendLine("   and odrdtlQty=" & mdUtil.mdVal(drDtl.Item("odrdtlQty")) & " ")

                            sb.AppendLine("   and odrdtlDesp1=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp1")) & "' ")
                            sb.AppendLine("   and odrdtlDesp2=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp2")) & "' ")
                            sb.AppendLine("   and odrdtlDesp3=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp3")) & "') ")
                            sb.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 2")) & "' RETURN END ")
                        End If
                    Next
                End If

            End If

            ' An existing header keeps its kitchen sequence, and its new lines get the next bill
            ' number within it; lines already billed 1 to 3 mean the new ones get bill 4. A new
            ' header takes the highest odrhdrid plus one and bill number 1.
            sb.AppendLine(" if @hdrid>0  begin ")
            sb.AppendLine(" select @odrhdrKtnSeq=(Select isnull(odrhdrKtnSeq,0) From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid) ")
            sb.AppendLine(" select @odrdtlBillNo=(ISNULL((Select max(odrdtlBillNo) From TOdrDtl where OdrHdrid=@hdrid),0)) ")
            sb.AppendLine(" select @odrdtlBillNo=@odrdtlBillNo + 1 ")
            sb.AppendLine(" select @OldHdr=1 ")
            sb.AppendLine(" end else begin ")
            sb.AppendLine(" select @odrhdrKtnSeq=0 ")
            sb.AppendLine(" select @odrdtlBillNo=1 ")
            sb.AppendLine(" select @OldHdr=0 ")
            sb.AppendLine(" select @hdrid=(ISNULL((Select max(odrhdrid) From TOdrHdr),0)) ")
            sb.AppendLine(" select @hdrid=@hdrid + 1 ")
            sb.AppendLine(" end  ")
            ' A header with no kitchen sequence yet takes the highest sequence across all headers
            ' plus one.
            sb.AppendLine(" if @odrhdrKtnSeq=0  begin ")
            sb.AppendLine(" select @odrhdrKtnSeq=(ISNULL((Select max(odrhdrKtnSeq) From TOdrHdr),0)) ")
            sb.AppendLine(" select @odrhdrKtnSeq=@odrhdrKtnSeq + 1 ")
            sb.AppendLine(" end  ")

            ' New lines take ids from the highest odrdtlid plus one, for example 101 and then 102
            ' when the highest is 100. The id is advanced after each new line's insert.
            sb.AppendLine(" select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0)) ")
            sb.AppendLine(" select @dtlid=@dtlid + 1 ")

            ' On a Send, when no open header exists at all, the sequence restarts at 1, overriding
            ' the value chosen just above.
            If szCmd = "Send" Then
                sb.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0) ")
                sb.AppendLine(" if @Count=0 BEGIN  ")
                sb.AppendLine(" select @odrhdrKtnSeq=1 ")
                sb.AppendLine(" END ")
            End If

            ' SQLGetDocName receives the batch, a variable name and a text. The variables it fills
            ' serve as document ids for the table memo, the sending user and the bill user.
            SQLGetDocName(sb, "@docTableMemoid", szOdrdtlDesp3, False)
            SQLGetDocName(sb, "@docUserNameid", szUserName, False)
            SQLGetDocName(sb, "@docBillUserid", CStr(dtOdrHdr.Rows(0).Item("BillUserName")), False)


            ' Every client line's id goes into the delete filter, and each line is re-inserted
            ' below, so saved lines are rewritten in full. New lines have id 0 and match nothing,
            ' and with no lines the filter is 1=0.
            szConcate = ""
            For Each drDtlOC In dtOdrDtl.Rows
                If szConcate <> "" Then szConcate = szConcate & " OR "
                szConcate = szConcate & "odrdtlid=" & drDtlOC.Item("odrdtlid")
            Next
            If szConcate = "" Then szConcate = "1=0"
            mdSQLTransDelete(sb, "TOdrDtl", szConcate)

            Dim HasPosProcWebSvcID As Boolean = False

            For Each drDtl In dtOdrDtl.Rows

                ' Runs after the delete, so a saved line's id that is still visible among open
                ' orders belongs to another order. The DtlIdDuplicate marker is recognised when
                ' the reply is read, and the case is then logged in detail.
                If drDtl.Item("odrdtlid") > 0 Then
                    sb.AppendLine(" select @Count=(Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlid=" & drDtl.Item("odrdtlid") & ") ")
                    sb.AppendLine(" if @Count>0 BEGIN ROLLBACK TRANSACTION select N'DtlIdDuplicate' RETURN END ")
                End If

                ' A line whose menu item or stock item has been deactivated stops the whole save,
                ' with a message naming the line.
                If drDtl.Item("mnitmid") > 0 Then

                    sb.AppendLine(" select @Count=(Select count(*) From TMnItem Where mnitmActive=1 and mnitmid=" & drDtl.Item("mnitmid") & ") ")
                    sb.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(String.Format(mdGetLangString("Global", "ItemNotActive", ""), drDtl.Item("odrdtlDesp1"))) & "' RETURN END ")
                ElseIf drDtl.Item("stoitmid") > 0 Then
                    sb.AppendLine(" select @Count=(Select count(*) From TStoItmAcc Where stoitmActive=1 and stoitmid=" & drDtl.Item("stoitmid") & ") ")
                    sb.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(String.Format(mdGetLangString("Global", "ItemNotActive", ""), drDtl.Item("odrdtlDesp1"))) & "' RETURN END ")
                End If

                HasPosProcWebSvcID = False
                ' A new line carrying a web key is inserted only when no open order already has
                ' that key, so a repeated web submission adds nothing. The BEGIN opened here is
                ' closed after the insert and the id increment, so both are skipped together.
                If drDtl.Item("odrdtlid") = 0 AndAlso drDtl.Item("odrdtlPKWeb") IsNot DBNull.Value AndAlso drDtl.Item("odrdtlPKWeb") <> 0 Then
                    HasPosProcWebSvcID = True
                    sb.AppendLine(" select @Count=(Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlPKWeb=" & drDtl.Item("odrdtlPKWeb") & ") ")
                    sb.AppendLine(" if @Count=0 BEGIN  ")
                End If


                ' A line goes to the kitchen print only when the command is not Order, the line
                ' has an item or kitchen, it has no print header yet and its odrdtlKtnEnd is 0.
                If szCmd = "Order" OrElse (drDtl.Item("mnitmid") = 0 AndAlso drDtl.Item("stoitmid") = 0 AndAlso drDtl.Item("ktnid") = 0) Then
                    blnAddOn = False
                Else
                    If IsDBNull(drDtl.Item("pnthdrid")) OrElse drDtl.Item("pnthdrid") = 0 Then
                        If drDtl.Item("odrdtlKtnEnd") = 0 Then
                            blnAddOn = True
                        Else
                            blnAddOn = False
                        End If
                    Else
                        blnAddOn = False
                    End If
                End If

                sb1 = New StringBuilder
                sb1Items = New StringBuilder
                sb1Values = New StringBuilder

                ' These document ids are resolved again for each line, and @PntOdrDtlMapTbl
                ' records the values current for that line.
                SQLGetDocName(sb, "@docid1", CStr(drDtl.Item("odrdtlDesp1")), False)
                SQLGetDocName(sb, "@docid2", CStr(drDtl.Item("odrdtlDesp2")), False)
                SQLGetDocName(sb, "@docid3", CStr(drDtl.Item("odrdtlDesp3")), False)

                ' Once set, the flag stays True for the rest of the loop, but it can still be
                ' replaced after the loop when the add-on button setting is off.
                If blnDoNotPrintKtn = False Then
                    If CStr(drDtl.Item("odrdtlDesp2")).Contains(szAddOnMenuButtonName) Then
                        blnDoNotPrintKtn = True
                    End If
                End If

                SQLGetDocName(sb, "@docUserNameDtlid", CStr(drDtl.Item("odrdtlCreateUser")), False)

                SQLGetDocName(sb, "@docRdmPhoneNumberid", CStr(drDtl.Item("odrdtlRdmPhoneNumber")), False)

                ' @ktnid is resolved in SQL when the line has no kitchen: from the menu item if
                ' mnitmid is positive, otherwise from the stock item, and 0 when neither lookup
                ' finds one. A line with no item and no kitchen gets 0.
                If drDtl.Item("mnitmid") = 0 AndAlso drDtl.Item("stoitmid") = 0 AndAlso drDtl.Item("ktnid") = 0 Then
                    sb.AppendLine(" select @ktnid=0 ")
                ElseIf drDtl.Item("ktnid") = 0 Then
                    sb.AppendLine(" if (" & drDtl.Item("mnitmid") & " >0) BEGIN ")
                    sb.AppendLine(" select @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=" & drDtl.Item("mnitmid") & "),0)) ")
                    sb.AppendLine(" END ELSE if (" & drDtl.Item("stoitmid") & " >0) BEGIN ")
                    sb.AppendLine(" select @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=" & drDtl.Item("stoitmid") & "),0)) ")
                    sb.AppendLine(" END  ")
                Else
                    sb.AppendLine(" select @ktnid=" & drDtl.Item("ktnid") & " ")
                End If

                sb1 = New StringBuilder
                sb1Items = New StringBuilder
                sb1Values = New StringBuilder

                ' @pnthdrid and @pntdtlIndex are passed as expressions, and nothing has assigned
                ' them yet, so kitchen-bound lines are inserted with NULL. The kitchen script
                ' selects exactly such lines (pnthdrid 0 or NULL) and then writes the real values
                ' into TOdrDtl.
                If blnAddOn = True Then
                    mdDBInstString(sb1, sb1Items, "pnthdrid", "@pnthdrid", sb1Values, True)
                    mdDBInstString(sb1, sb1Items, "pntdtlIndex", "@pntdtlIndex", sb1Values, True)
                Else
                    mdDBInstString(sb1, sb1Items, "pnthdrid", drDtl.Item("pnthdrid"), sb1Values, False)
                    mdDBInstString(sb1, sb1Items, "pntdtlIndex", drDtl.Item("pntdtlIndex"), sb1Values, False)
                End If

                ' A new line must arrive with odrdtlCreateUserDocid 0. Otherwise the save is
                ' abandoned through ExitFunc before the batch is sent, returning False with the
                ' ErrorUserName message.
                If drDtl.Item("odrdtlid") = 0 Then

                    If drDtl.Item("odrdtlCreateUserDocid") <> 0 Then
                        szErr = mdGetLangString("Global", "ErrorUserName", "")
                        blnRet = False
                        GoTo ExitFunc
                    End If

                    ' New lines take the next allocated id and record their description ids for
                    ' the kitchen script.
                    mdDBInstString(sb1, sb1Items, "odrdtlCreateUserDocid", "@docUserNameDtlid", sb1Values, True)
                    mdDBInstString(sb1, sb1Items, "odrdtlid", "@dtlid", sb1Values, True)

                    sb.AppendLine(" Insert @PntOdrDtlMapTbl(dtlid , docid1 ,docid2 ,docid3) VALUES(@dtlid,@docid1,@docid2,@docid3)  ")
                Else
                    If drDtl.Item("odrdtlCreateUserDocid") = 0 Then
                    End If
                    ' Saved lines keep their id, and their creator document id is resolved again
                    ' from odrdtlCreateUser.
                    mdDBInstString(sb1, sb1Items, "odrdtlCreateUserDocid", "@docUserNameDtlid", sb1Values, True)
                    mdDBInstString(sb1, sb1Items, "odrdtlid", drDtl.Item("odrdtlid"), sb1Values, False)
                    sb.AppendLine(" Insert @PntOdrDtlMapTbl(dtlid, docid1 ,docid2 ,docid3) VALUES(" & drDtl.Item("odrdtlid") & ",@docid1,@docid2,@docid3)  ")
                End If
                mdDBInstString(sb1, sb1Items, "odrhdrid", "@hdrid", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrdtlDesp1id", "@docid1", sb1Values, True)
                mdDBInstString(sb1, sb1Items, "odrdtlDesp2id", "@docid2", sb1Values, True)
                mdDBInstString(sb1, sb1Items, "odrdtlDesp3id", "@docid3", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrdtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrdtlRdmPoint", drDtl.Item("odrdtlRdmPoint"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlRdmMbinfid", drDtl.Item("odrdtlRdmMbinfid"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlRdmPsvid", drDtl.Item("odrdtlRdmPsvid"), sb1Values, False)

                mdDBInstString(sb1, sb1Items, "odrdtlIsSvcChg", drDtl.Item("odrdtlIsSvcChg"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlIsGovTax", drDtl.Item("odrdtlIsGovTax"), sb1Values, False)

                ' A line with bill number 0 takes this save's @odrdtlBillNo; a nonzero number is
                ' kept.
                If drDtl.Item("odrdtlBillNo") = 0 Then
                    mdDBInstString(sb1, sb1Items, "odrdtlBillNo", "@odrdtlBillNo", sb1Values, True)
                Else
                    mdDBInstString(sb1, sb1Items, "odrdtlBillNo", drDtl.Item("odrdtlBillNo"), sb1Values, False)
                End If
                mdDBInstString(sb1, sb1Items, "odrdtlQty", drDtl.Item("odrdtlQty"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlPrice", drDtl.Item("odrdtlPrice"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlTakeAway", drDtl.Item("odrdtlTakeAway"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlKtnEnd", drDtl.Item("odrdtlKtnEnd"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "catitmid", If(IsDBNull(drDtl.Item("catitmid")), 0, drDtl.Item("catitmid")), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSpCat", drDtl.Item("odrdtlSpCat"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlcatMaxPrice", If(IsDBNull(drDtl.Item("odrdtlcatMaxPrice")), 0, drDtl.Item("odrdtlcatMaxPrice")), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlKtnPrepared", drDtl.Item("odrdtlKtnPrepared"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlPropMinusPercent", drDtl.Item("odrdtlPropMinusPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlPropAddAmt", drDtl.Item("odrdtlPropAddAmt"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlPropMinusAmt", drDtl.Item("odrdtlPropMinusAmt"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlLineAmt", drDtl.Item("odrdtlLineAmt"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlPK", drDtl.Item("odrdtlPK"), sb1Values, False)

                mdDBInstString(sb1, sb1Items, "odrdtlLineType", drDtl.Item("odrdtlLineType"), sb1Values, False)

                If drDtl.Item("odrdtlPKWeb") Is DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrdtlPKWeb", 0, sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrdtlPKWeb", drDtl.Item("odrdtlPKWeb"), sb1Values, False)
                End If

                If dtOdrDtl.Columns.Contains("odrdtlInt1") Then
                    mdDBInstString(sb1, sb1Items, "odrdtlInt1", drDtl.Item("odrdtlInt1"), sb1Values, False)
                End If
                ' A missing kitchen time is stamped with the server time only for kitchen-bound
                ' lines; for other lines the column is left out of the insert.
                If drDtl.Item("odrdtlKtnTime") Is DBNull.Value Then
                    If blnAddOn Then
                        mdDBInstString(sb1, sb1Items, "odrdtlKtnTime", "GetDate()", sb1Values, True)
                    End If
                Else
                    mdDBInstString(sb1, sb1Items, "odrdtlKtnTime", drDtl.Item("odrdtlKtnTime"), sb1Values, False)
                End If
                If drDtl.Item("odrdtlCreateTime") Is DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrdtlCreateTime", "GetDate()", sb1Values, True)
                Else
                    mdDBInstString(sb1, sb1Items, "odrdtlCreateTime", drDtl.Item("odrdtlCreateTime"), sb1Values, False)
                End If
                mdDBInstString(sb1, sb1Items, "odrdtlQtyPaid", drDtl.Item("odrdtlQtyPaid"), sb1Values, False)

                mdDBInstString(sb1, sb1Items, "ktnid", "@ktnid", sb1Values, True)
                ' The index written here is replaced after the loop, when every line of the header
                ' gets an odrdtlIndex equal to its odrdtlid.
                mdDBInstString(sb1, sb1Items, "odrdtlIndex", "1", sb1Values, False)
                mdDBInstString(sb1, sb1Items, "mnitmid", drDtl.Item("mnitmid"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "stoitmid", drDtl.Item("stoitmid"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlCmbGp", drDtl.Item("odrdtlCmbGp"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlCmbParent", drDtl.Item("odrdtlCmbParent"), sb1Values, False)

                If drDtl.Item("odrdtlDuration") Is DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrdtlDuration", 0, sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrdtlDuration", drDtl.Item("odrdtlDuration"), sb1Values, False)
                End If

                mdDBInstString(sb1, sb1Items, "odrdtlSvcChgPercent", drDtl.Item("odrdtlSvcChgPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSvcChgAmt", drDtl.Item("odrdtlSvcChgAmt"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSSTCode", drDtl.Item("odrdtlSSTCode"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSSTPercent", drDtl.Item("odrdtlSSTPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSSTAmt", drDtl.Item("odrdtlSSTAmt"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSvcTaxPercent", drDtl.Item("odrdtlSvcTaxPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrdtlSvcTaxAmt", drDtl.Item("odrdtlSvcTaxAmt"), sb1Values, False)

                mdDBInstString(sb1, sb1Items, "bchid", "@bchid", sb1Values, True)
                mdSQLTransInsert(sb, "TOdrDtl", sb1, sb1Items)

                ' Only new lines use up an id.
                If drDtl.Item("odrdtlid") = 0 Then
                    sb.AppendLine(" select @dtlid=@dtlid + 1 ")
                End If

                ' Closes the web-key check opened for this line, so the whole line block is
                ' conditional.
                If HasPosProcWebSvcID Then
                    sb.AppendLine(" END ")
                End If

            Next

            ' With the add-on button setting at 0, the flag no longer depends on the lines'
            ' descriptions. It is True exactly when a Send included a line already on a kitchen
            ' print that is not ended.
            If mdRegGetLocalMachineString("AddOnMenuButtonActive", "0") = "0" Then
                blnDoNotPrintKtn = Not blnOrder
            End If

            If dtOdrDtl.Rows.Count = 0 Then 'Table may not have Order Details if Order Cleared
                ' The delete targets @hdrid, so for a new order number that matched no open
                ' header, no row exists and nothing is removed.
                mdSQLTransDelete(sb, "TOdrHdr", "odrhdrid=@hdrid")
            Else
                ' Line order follows id order, which the detail result set uses when it sorts by
                ' odrdtlIndex.
                sb.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")

                ' For an existing header that still has lines, odrhdrFinish becomes 1 only when
                ' every line is fully paid. With 3 lines, all 3 having odrdtlQtyPaid equal to
                ' odrdtlQty gives 1, while 2 of 3 gives 0. When no lines remain, the header is not
                ' updated.
                sb.AppendLine(" if @OldHdr=1  begin ")
                sb.AppendLine(" SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=@hdrid); ")
                sb.AppendLine(" if @DtlRowCount>0 BEGIN  ")
                sb.AppendLine(" SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=@hdrid) = @DtlRowCount) THEN  1 ELSE 0 end); ")


                sb1 = New StringBuilder
                sb1Items = New StringBuilder
                sb1Values = New StringBuilder
                mdDBInstString(sb1, sb1Items, "odrhdrPntBill", 0, sb1Values, False)

                mdDBInstString(sb1, sb1Items, "odrhdrKtnSeq", "@odrhdrKtnSeq", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "cstid", dtOdrHdr.Rows(0).Item("cstid"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrFinish", "@tmpBit", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrhdrBillUserDocid", "@docBillUserid", sb1Values, True)

                ' The header records the kitchen-print flag decided above, as 1 or 0.
                mdDBInstString(sb1, sb1Items, "odrhdrKtnDtlJump", If(blnDoNotPrintKtn, "1", "0"), sb1Values, False)

                mdDBInstString(sb1, sb1Items, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), sb1Values, False)

                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") Then

                    ' A NULL deposit reference is written as the literal NULL expression, so the
                    ' column is cleared rather than left unchanged.
                    If dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") Is DBNull.Value Then
                        mdDBInstString(sb1, sb1Items, "odrhdrDpstRefid", "NULL", sb1Values, True)
                    Else
                        mdDBInstString(sb1, sb1Items, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), sb1Values, False)
                    End If

                End If

                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), sb1Values, False)
                End If

                ' The search type comes from the header column when present, otherwise from the
                ' value derived under the key code, and otherwise it is 0.
                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), sb1Values, False)
                Else
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then
                        mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", CInt(enumCstSchTypeClt), sb1Values, False)
                    Else
                        mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", 0, sb1Values, False)
                    End If
                End If


                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") Is DBNull.Value Then
                        mdDBInstString(sb1, sb1Items, "odrhdrEodrRefid", "NULL", sb1Values, True)
                    Else
                        mdDBInstString(sb1, sb1Items, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), sb1Values, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrhdrDvAddr", "", sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrhdrDvMemo", "", sb1Values, False)
                End If

                sb.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")
                mdSQLTransSet(sb, "TOdrHdr", sb1Values, "odrhdrid=@hdrid")

                sb.AppendLine(" end ")
                sb.AppendLine(" end else begin ")
                sb1 = New StringBuilder
                sb1Items = New StringBuilder
                sb1Values = New StringBuilder

                ' A comma in the order number gives the new header the next table group among open
                ' headers; for example, 5 when the highest open group is 4. Other orders use group
                ' 0.
                If dtOdrHdr.Rows(0).Item("odrhdrOrderNo").ToString.Contains(",") Then
                    sb.AppendLine(" select @TblGrp=(ISNULL((Select max(odrhdrTblGrp) From TOdrHdr WHERE odrhdrFinish=0),0)) ")
                    sb.AppendLine(" select @TblGrp=@TblGrp + 1 ")
                Else
                    sb.AppendLine(" select @TblGrp=(0)")
                End If

                mdDBInstString(sb1, sb1Items, "odrhdrid", "@hdrid", sb1Values, True)
                mdDBInstString(sb1, sb1Items, "odrhdrOrderNo", dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrFinish", 0, sb1Values, False)
                ' A header without a time takes the server time at insert.
                If dtOdrHdr.Rows(0).Item("odrhdrTime") Is DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrhdrTime", "GetDate()", sb1Values, True)
                Else
                    mdDBInstString(sb1, sb1Items, "odrhdrTime", dtOdrHdr.Rows(0).Item("odrhdrTime"), sb1Values, False)
                End If
                mdDBInstString(sb1, sb1Items, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), sb1Values, False)


                mdDBInstString(sb1, sb1Items, "odrhdrCreateUserDocid", "@docUserNameid", sb1Values, True)
                mdDBInstString(sb1, sb1Items, "odrhdrKtnSeq", "@odrhdrKtnSeq", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrhdrBillUserDocid", "@docBillUserid", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "odrhdrTblGrp", "@TblGrp", sb1Values, True)

                mdDBInstString(sb1, sb1Items, "cstid", dtOdrHdr.Rows(0).Item("cstid"), sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrPntBill", 0, sb1Values, False)
                mdDBInstString(sb1, sb1Items, "odrhdrKtnDtlJump", If(blnDoNotPrintKtn, "1", "0"), sb1Values, False)

                If dtOdrHdr.Columns.Contains("odrhdrDiscountAmtBeforeTax") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax"), sb1Values, False)
                    mdDBInstString(sb1, sb1Items, "odrhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax"), sb1Values, False)

                    mdDBInstString(sb1, sb1Items, "odrhdrMinusAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax"), sb1Values, False)
                    mdDBInstString(sb1, sb1Items, "odrhdrMinusAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax"), sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrMoney1") AndAlso dtOdrHdr.Rows(0).Item("odrhdrMoney1") IsNot DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrhdrMoney1", dtOdrHdr.Rows(0).Item("odrhdrMoney1"), sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") IsNot DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(sb1, sb1Items, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), sb1Values, False)
                Else
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then
                        mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", CInt(enumCstSchTypeClt), sb1Values, False)
                    Else
                        mdDBInstString(sb1, sb1Items, "odrhdrCstSchType", 0, sb1Values, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                    ' On insert, a NULL e-order reference is simply left out, unlike the update
                    ' path, which writes NULL.
                    If dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value Then
                        mdDBInstString(sb1, sb1Items, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), sb1Values, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrhdrDvAddr", "", sb1Values, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(sb1, sb1Items, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), sb1Values, False)
                Else
                    mdDBInstString(sb1, sb1Items, "odrhdrDvMemo", "", sb1Values, False)
                End If

                mdDBInstString(sb1, sb1Items, "bchid", "@bchid", sb1Values, True)

                mdSQLTransInsert(sb, "TOdrHdr", sb1, sb1Items)

                sb.AppendLine(" end  ")
            End If


            ' Only a Send runs the kitchen-print script. Inside it, kitchen and item names are
            ' matched in TDocName as varbinary as well as text, so names differing only in case
            ' get separate entries. A missing name is added with the branch's highest docnameid
            ' plus one, and a failure there rolls back and selects -1, which then arrives as
            ' szErr.
            If szCmd = "Send" Then
                ' The kitchen script copies @odrhdrPax into each print header it creates, so it is
                ' assigned here for that script.
                sb.AppendLine(" SET @odrhdrPax=" & dtOdrHdr.Rows(0).Item("odrhdrPax"))
                ' The script numbers its lines by kitchen, sort key and split flag and walks them
                ' in that order. It opens a new TPntHdr (id and index each highest plus one) when
                ' the kitchen changes or the split flag is 1; kitchens 2, 2, 3 with no splits give
                ' two headers, with detail indexes 1, 2 and 1. When bit 0x10 of the TCommon comid
                ' 17 value is set and the order number starts with TA, the split flag counts as 0.
                sb.AppendLine(String.Format(szSQL, mdSQLMkStr(CStr(dtOdrHdr.Rows(0).Item("odrhdrOrderNo"))), If(blnDoNotPrintKtn, 6, 1)))
            End If

            ' The three selects run after the commit, so they return committed data: the header
            ' with its row version as bigint, the lines with the menu sort key ordered by
            ' odrdtlIndex, and the print header ids.
            sb.AppendLine(" COMMIT TRANSACTION ")

            sb.AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=@hdrid ")
            sb.AppendLine(" Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64, mnitmSortRcp from VOdrDtl LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid where odrhdrid=@hdrid order by odrdtlIndex ")

            sb.AppendLine(" Select *  from @PntHdrIDTbl ")


            ' The elapsed time of the whole batch round trip is logged for each call that gets a
            ' reply.
            Dim startDate As DateTime = Now
            mdSQLFillData(sb.ToString(), dsData, Nothing)

            Dim timeLen As TimeSpan = Now - startDate

            Call clsCommon.LogException("-----SendSaveOrder---TotalMilliseconds--- : " & timeLen.TotalMilliseconds & " ", Nothing)

        Catch ex As Exception
            ' The rethrown message carries the command and the line number of the innermost frame,
            ' which is 0 when no debug symbols are available. The original exception is kept as
            ' the inner exception.
            Dim st As New StackTrace(ex, True)
            Throw New Exception("SendSaveOrder - mdSQLFillData-" & szCmd & "- Line: " & st.GetFrame(0).GetFileLineNumber().ToString() & " - " & ex.Message, ex)
        End Try

        Try

            ' A reply with exactly one table comes from a RETURN after ROLLBACK, and its single
            ' value is the message; the success path yields three tables.
            If dsData.Tables.Count = 1 Then
                szErr = CStr(dsData.Tables(0).Rows(0)(0))
                If szErr = "DtlIdDuplicate" Then
                    szErr = mdGetLangString("Global", "DtlIdDuplicate", "")
                    Dim sw2 As New System.IO.StringWriter
                    Dim logText2 As String

                    ' The log holds the command, the user, both client tables and the full
                    ' generated script, so the duplicate can be traced.
                    logText2 = "Duplicate Order Detail ID : szCmd=" & szCmd & ", szUserName=" & szUserName & vbNewLine & vbNewLine
                    dtOdrHdr.WriteXml(sw2, XmlWriteMode.IgnoreSchema)
                    logText2 = logText2 & "dtOdrHdr : " & sw2.ToString & vbNewLine & vbNewLine
                    logText2 = logText2 & "------------------------------------------------" & vbNewLine & vbNewLine

                    sw2 = New System.IO.StringWriter
                    dtOdrDtl.WriteXml(sw2, XmlWriteMode.IgnoreSchema)
                    logText2 = logText2 & "dtOdrDtl : " & sw2.ToString & vbNewLine & vbNewLine
                    logText2 = logText2 & "------------------------------------------------" & vbNewLine & vbNewLine
                    logText2 = logText2 & "Script : " & sb.ToString & vbNewLine & vbNewLine
                    logText2 = logText2 & "------------------------------------------------" & vbNewLine & vbNewLine
                    clsCommon.LogException(logText2, Nothing)
                End If
                Return False
            Else
                ' These header values are saved before Clear and restored after the merge, so the
                ' server's row cannot lose or replace them.
                Dim blnSplitBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrSplitBill")), False, dtOdrHdr.Rows(0).Item("odrhdrSplitBill"))
                Dim blnMultiTableBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill"))
                Dim szCstDispName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("cstDispName")), "", dtOdrHdr.Rows(0).Item("cstDispName"))
                Dim szBillUserName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("BillUserName")), "", dtOdrHdr.Rows(0).Item("BillUserName"))
                Dim szCreateUserName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("CreateUserName")), "", dtOdrHdr.Rows(0).Item("CreateUserName"))
                Dim szTableNo As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("TableNo")), "", dtOdrHdr.Rows(0).Item("TableNo"))

                dtOdrHdr.Clear()
                ' Merging with MissingSchemaAction.Ignore keeps only the columns the client table
                ' already has, and the server's header becomes Rows(0).
                dtOdrHdr.Merge(dsData.Tables(0), False, MissingSchemaAction.Ignore)
                dtOdrHdr.Rows(0).Item("odrhdrSplitBill") = blnSplitBill
                dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill") = blnMultiTableBill
                dtOdrHdr.Rows(0).Item("cstDispName") = szCstDispName
                dtOdrHdr.Rows(0).Item("BillUserName") = szBillUserName
                dtOdrHdr.Rows(0).Item("CreateUserName") = szCreateUserName
                dtOdrHdr.Rows(0).Item("TableNo") = szTableNo

                ' The e-order follow-up runs only after the order is saved, and a failure is
                ' logged and swallowed so the save still reports success. An end flag of 1 sets
                ' the end date; otherwise the reference is linked to the table number and header
                ' id.
                If (dtOdrHdr.Columns.Contains("odrhdrEodrRefid")) AndAlso (dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value) AndAlso (dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "") Then
                    Try
                        If mdUtil.mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 1 Then
                            clsApiSvc.SetTrnHdrDate(CStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")), enumEOrder_SetTransDate.EndDate)
                        Else
                            clsApiSvc.SetHdrRefId(CStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")), szTableNo, CInt(dtOdrHdr.Rows(0).Item("odrhdrid")))
                        End If
                    Catch ex As Exception
                        clsCommon.LogException("subSendSaveOrder.SetHdrRefId.Error : ", ex)
                    End Try
                End If

                ' Both detail tables are refilled from the same result set, so dtOdrDtlRowVersion
                ' holds a second copy of the server's lines with their row versions.
                dtOdrDtl.Clear()
                dtOdrDtl.Merge(dsData.Tables(1), True, MissingSchemaAction.Ignore)

                dtOdrDtlRowVersion.Clear()
                dtOdrDtlRowVersion.Merge(dsData.Tables(1), True, MissingSchemaAction.Ignore)


                ' Ids are appended, so entries the caller already had in the list are kept.
                For PntIdColumn = 0 To dsData.Tables(2).Rows.Count - 1
                    lstPntHdrid.Add(CInt(dsData.Tables(2).Rows(PntIdColumn)(0)))
                Next

                Return True
            End If

        Catch ex As Exception
            Dim st As New StackTrace(ex, True)
            Throw New Exception("SendSaveOrder - Data set -" & szCmd & "- Line: " & st.GetFrame(0).GetFileLineNumber().ToString() & " - " & ex.Message, ex)
        End Try

' Reached only by the GoTo for a new line that has a creator document id, with blnRet still False.
ExitFunc:
        Return blnRet
    End Function


#End Region

End Class
