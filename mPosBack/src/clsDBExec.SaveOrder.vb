' Saves one point-of-sale order, its header and detail lines, through a single generated T-SQL
' batch, and for the Send command also splits unprinted lines into kitchen print headers.
' subSendSaveOrder first validates and reprices the in-memory rows: time-windowed menu prices, and
' customer scheme discounts under one key code. It then builds the batch in sbDec in this order:
' an application lock, header lookup or allocation, delete-and-reinsert of every detail row, a
' header update or insert, and for Send the kitchen template from the XML literal. The batch
' either rolls back and returns one message table, or commits and returns the header, the details
' and the new print header ids. Those results replace the contents of the caller's tables and are
' appended to lstPntHdrid, so the caller ends up holding the stored state, row versions included.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports Newtonsoft
Imports mPOSApi
Imports DevExpress.XtraPrinting
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraSpreadsheet.Model
Imports System.Text
Imports System.IO

Partial Public Class clsDBExec

    ''' <summary>ORDER ITEMS TO KITCHEN SPLIT</summary><remarks>
    ''' ORDER ITEMS TO KITCHEN SPLIT</remarks>
    Private Shared Function subSendSaveOrder(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByVal dtOdrDtlRowVersion As DataTable, ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer)) As Boolean
        ' szCmd "Send" adds kitchen routing, and "Order" never queues a line for the kitchen.
        ' dtOdrHdr is read from row 0 only, szErr carries the message for most False returns, and
        ' lstPntHdrid is appended to but never cleared. dtOdrDtlRowVersion is passed ByVal, but it
        ' is a DataTable reference, so its contents are still replaced at the end.
        Dim byenumTCstSchTypeCustomer As enumTCstSchType
        ' Ends up in odrhdrKtnDtlJump as "1" or "0", and for Send it chooses print header type 6
        ' instead of 1. It is reset to False before any use.
        Dim bKtnPrepared As Boolean = True
        ' Cleared when a Send batch contains a line that already sits on a print header and is not
        ' marked kitchen-ended.
        Dim bSend As Boolean = True
        Dim dtmAddOn, dtmStrTime, dtmEndTime As DateTime
        Dim sbHdr, sbDtl, sbCmd As System.Text.StringBuilder
        Dim tb As DataTable
        Dim iModuleNo As enumModuleType
        Dim lngHdrid As Integer
        Dim bSchDiscount As Boolean
        Dim byenumTCstSchType As enumTCstSchType
        Dim bHasContent As Boolean
        ' Text read from TCommon comid 134. Table-property entries are shortened by its length
        ' when the table memo is built.
        Dim szMultiTableName As String = ""
        ' Holds the kitchen template text. String.Format fills {0} with the order number and {1}
        ' with the print header type. When bit 0x10 of TCommon comid 17 is set, an order number
        ' starting with TA forces the split flag to 0, so those lines share one header per
        ' kitchen. Each kitchen name and line name is resolved to a TDocName id by exact byte
        ' match within the branch; when no match exists, a row is added with MAX+1.
        Dim szCrspApi As String
        Dim szTblName As String
        ' Every @PntIndex row starts with the split flag from TCommon comid 5. Only the menu-line
        ' and stock-line updates in the template overwrite it, so lines they do not match keep
        ' that setting.
        Dim xel As XElement
        Dim s As DataSet
        Dim bSplitBill, bMultiTableBill As Boolean
        Dim szCardNo, szBillUserName, szHdrCreateUserName, szTableNo As String
        ' Kitchen-routing T-SQL that is appended only for Send. It uses variables the generated
        ' script declares first (@hdrid, @ktnid, @pnthdrid, @pntdtlIndex, @RowCount,
        ' @NumberRecords, @docid1 to @docid3, @bchid, @PntHdrIDTbl, @PntOdrDtlMapTbl), so it must
        ' come after those declarations and after the detail inserts. It gathers this order's
        ' unprinted lines (pnthdrid 0 or NULL, odrdtlKtnEnd 0) into @PntIndex: item lines first,
        ' then open lines that have no menu or stock item but do have a kitchen. Those open lines
        ' get sort key 9999, which places them after the items of the same kitchen.
        xel = <a><![CDATA[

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

     ]]></a>

        ' Inside the template, menu lines (types 1, 4, 5) take sort key, split flag and kitchen
        ' name from TMnItem, and are dropped when that kitchen name is empty. An order name that
        ' differs from the menu name replaces the kitchen name, and stock lines (type 2) use
        ' TStoItmAcc. Rows are numbered by kitchen, sort key and split flag, then walked in that
        ' order; a new TPntHdr starts when the kitchen changes or the split flag is 1. Example:
        ' kitchen 1 lines A and B (split 0) plus kitchen 2 line C give header H1 with indexes 1
        ' and 2, and header H2 with index 1.
        szCrspApi = xel.Value

        bSend = True
        bKtnPrepared = False
        ' s first receives the price lookup and is replaced by a new DataSet before the main batch
        ' runs.
        s = New DataSet()
        bHasContent = False
        ' An empty order number stops the save before any SQL runs. Only a log entry is written,
        ' and szErr is left as the caller passed it.
        If dtOdrHdr.Rows(0)("odrhdrOrderNo") = "" Then
            clsCommon.LogException("Error SendSaveOrder: odrhdrOrderNo=0", Nothing)
            Return False
        End If

        ' When ChkIsError returns False for the detail rows, the save stops here and nothing is
        ' sent to the database.
        If Not ChkIsError(dtOdrDtl, szErr, False) Then
            Return False
        End If

        ' Under this key code, PaxArrange and DupProp receive the same arguments before any other
        ' step reads the tables. Everything below therefore works on the tables as those calls
        ' leave them.
        If clsKeyCode.GetKeyCode = "K3yHt6" Then
            PaxArrange(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
            DupProp(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
        End If

        ' Zero means no header id is known yet. The script then looks for an open header with the
        ' same order number before allocating a new one.
        lngHdrid = dtOdrHdr.Rows(0)("odrhdrid")

        Dim szWhereClause As String = ""
        ' Builds an OR list of menu ids for the price lookup. For example, rows with mnitmid 12
        ' and 40 give "mnitmid=12 OR mnitmid=40".
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
            If Not szWhereClause = "" Then
                szWhereClause = szWhereClause & " OR "
            End If
            szWhereClause = szWhereClause + ("mnitmid=" & CLng(dr("mnitmid")))
        Next
        ' With no rows, the clause becomes the always-false "1=0", so the statement stays valid
        ' and returns an empty price table.
        If szWhereClause = "" Then
            szWhereClause = "1=0"
        End If

        Dim strSS As String
        Dim szAddOnBtnName As String = mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonName", "<Add On>")
        ' One round trip returns three result sets, read by position: Tables(0) holds the price
        ' mappings, Tables(1) the multi-table name text (comid 134), and Tables(2) the module
        ' flags (comid 53). Both TCommon rows must exist, because Rows(0) is read unconditionally.
        strSS = " Select * from VMapItmPrice Where " & szWhereClause & "; "
        strSS = strSS & " Select comString  from TCommon where comid=" & 134 & "; "
        strSS = strSS & " Select comInt32 from TCommon where  comid=" & 53 & ";"
        mdSQLFillData(strSS, s, Nothing)
        tb = s.Tables(0)

        bSchDiscount = False
        Dim IsSvcChgDate As Boolean = False
        szMultiTableName = CStr(s.Tables(1).Rows(0)(0))
        iModuleNo = CType(s.Tables(2).Rows(0)(0), enumModuleType)

        ' Without the AdvanceRestaurantFeature flag, an order number containing a comma is
        ' refused. Such order numbers are the ones that get a new odrhdrTblGrp value when a header
        ' is created.
        If ((iModuleNo And enumModuleType.AdvanceRestaurantFeature) = 0) Then
            If dtOdrHdr.Rows(0)("odrhdrOrderNo").Contains(",") Then
                szErr = mdGetLangString("Global", "CannotUse", "") & ", ."
                Return False
            End If
        End If

        ' Current time of day pinned to 1 Jan 2000, so only hour, minute and second vary when it
        ' is compared with mnPriceTimeFrom and mnPriceTimeTo below.
        dtmAddOn = New DateTime(2000, 1, 1, mdGetTime().Hour, mdGetTime().Minute, mdGetTime().Second)

        ' Only new lines (odrdtlid 0) are repriced; existing lines keep the price they were saved
        ' with.
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
            If dr("odrdtlid") <> 0 Then
                Continue For
            End If
            IsSvcChgDate = False
            ' A line counts as time-restricted when any price mapping row for its menu item has a
            ' start time.
            For z As Integer = 0 To tb.Rows.Count - 1
                If dr("mnitmid") = tb.Rows(z)("mnitmid") Then
                    If Not tb.Rows(z)("mnPriceTimeFrom") Is DBNull.Value Then
                        IsSvcChgDate = True
                        Exit For
                    End If
                End If
            Next
            If IsSvcChgDate Then
                bSchDiscount = False
                ' Takes the first mapping row of this item whose window contains the current time,
                ' then stops scanning.
                For z As Integer = 0 To tb.Rows.Count - 1
                    Dim byTmp As Decimal

                    If dr("mnitmid") = tb.Rows(z)("mnitmid") Then
                        If Not tb.Rows(z)("mnPriceTimeFrom") Is DBNull.Value Then
                            dtmStrTime = tb.Rows(z)("mnPriceTimeFrom")
                            dtmEndTime = tb.Rows(z)("mnPriceTimeTo")

                            ' A start later than the end means the window crosses midnight: 22:00
                            ' to 02:00 matches 23:30 (after the start) and 01:00 (before the end),
                            ' but not 12:00. Otherwise both bounds are exclusive, so 11:00 to
                            ' 14:00 does not match at exactly 11:00.
                            If dtmStrTime > dtmEndTime Then
                                If dtmAddOn > dtmStrTime Or dtmAddOn < dtmEndTime Then
                                    bSchDiscount = True
                                End If
                            Else
                                If dtmAddOn > dtmStrTime And dtmAddOn < dtmEndTime Then
                                    bSchDiscount = True
                                End If
                            End If
                        End If

                        ' Line amount is (price + add amount) × (1 + percent / 100) × quantity,
                        ' and both percent branches reduce to that factor. Example: price 10, add
                        ' 2, percent -10 and qty 3 give 12 − 1.2 = 10.8, then 32.4. With a 6
                        ' percent SST, the SST amount is 1.944, rounded to 4 places.
                        If bSchDiscount Then
                            dr("odrdtlPrice") = (tb.Rows(z)("mapItmPricePrice")) 'mnitmPrice
                            dr("odrdtlDesp3") = (tb.Rows(z)("mnPriceName"))

                            byTmp = dr("odrdtlPrice") + dr("odrdtlPropAddAmt")

                            If dr("odrdtlPropMinusPercent") > 0 Then
                                byTmp = byTmp + (byTmp / 100 * dr("odrdtlPropMinusPercent"))
                            ElseIf dr("odrdtlPropMinusPercent") < 0 Then
                                byTmp = byTmp - (byTmp / 100 * (-dr("odrdtlPropMinusPercent")))
                            End If
                            dr("odrdtlLineAmt") = (mdUtil.mdVal(CDec(byTmp * (dr("odrdtlQty")))))
                            dr("odrdtlSSTAmt") = clsCommon.Round(dr("odrdtlLineAmt") * mdVal(dr("odrdtlSSTPercent")) / 100, 4)
                            dr("odrdtlSvcChgAmt") = clsCommon.Round(dr("odrdtlLineAmt") * mdVal(dr("odrdtlSvcChgPercent")) / 100, 4)
                            Exit For
                        End If
                    End If
                Next

                ' A time-restricted line with no matching window fails the whole save, with the
                ' line name in the message.
                If Not bSchDiscount Then
                    szErr = "'" & dr("odrdtlDesp1") & "'" & mdGetLangString("Global", "TimeCannotOrder", "")
                    Return False
                End If
            End If
        Next

        Dim szPropAddImage As String = ""

        ' PropStringGetTableProp gathers entries from each line's odrdtlDesp2 into TblProp.
        Dim TblProp As List(Of String) = New List(Of String)
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
            PropStringGetTableProp(dr("odrdtlDesp2"), TblProp, szMultiTableName)
        Next
        szPropAddImage = ""
        For i As Integer = 0 To TblProp.Count - 1
            If Not szPropAddImage = "" Then
                szPropAddImage = szPropAddImage & ", "
            End If
            ' Each entry loses its first szMultiTableName.Length characters, and the remainders
            ' are joined with ", ". For example, a 2-character prefix on "T:5" and "T:6" gives "5,
            ' 6", and each entry must be at least that long. The result becomes the table memo
            ' name stored through @docTableMemoid.
            szPropAddImage = szPropAddImage & TblProp(i).Substring(szMultiTableName.Length, TblProp(i).Length - szMultiTableName.Length)
        Next

        ' A fresh DataSet makes the main batch's results land at Tables(0) to Tables(2), without
        ' the price lookup tables ahead of them.
        s = New DataSet()

        Dim iPKBase As Integer
        ' Each line gets odrdtlPK = base + row index; for example, base 500 gives 500, 501 and 502
        ' for three lines. The upper bound sits 16,777,216 below Int32.MaxValue, so base plus
        ' index stays within Int32 for any table smaller than that.
        iPKBase = clsUtil.GetRandom(10, 2130706431)
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
            dr("odrdtlPK") = iPKBase + i
        Next

        'Check Scheme Type
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            ' Under this key code, bSchDiscount is reused to mean "apply the customer scheme". The
            ' stored and requested scheme types decide below whether every line is repriced.
            bSchDiscount = True
            Dim dtSch As New DataTable
            ' An existing header contributes its stored scheme type from TOdrHdr; a new header
            ' starts as Non.
            If dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                mdSQLFillData("SELECT odrhdrCstSchType FROM TOdrHdr WHERE odrhdrid=" & CLng(dtOdrHdr.Rows(0)("odrhdrid")), dtSch, Nothing)
                byenumTCstSchType = dtSch(0)(0)
            Else
                'Set Default SchType
                byenumTCstSchType = enumTCstSchType.Non
            End If
            ' A header table that carries odrhdrCstSchType supplies the requested type; otherwise
            ' the stored type is kept.
            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                'Creating Order
                byenumTCstSchTypeCustomer = mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType"))
            Else
                'Update Order
                byenumTCstSchTypeCustomer = byenumTCstSchType
            End If

            ' Repricing is skipped only when both types are Non. Switching from a scheme back to
            ' Non still reprices every line with percent 0.
            If byenumTCstSchType = enumTCstSchType.Non AndAlso byenumTCstSchTypeCustomer = enumTCstSchType.Non Then
                bSchDiscount = False
            End If
            If bSchDiscount Then
                For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
                    'Specific Customer Type Discount (Hotel)
                    If byenumTCstSchTypeCustomer = enumTCstSchType.PhoneNum Then
                        ' Every line's percent is overwritten, including a time-window price set
                        ' above. It becomes -10 for lines that IsEntitleDiscount accepts under the
                        ' PhoneNum type, and 0 for all others.
                        If IsEntitleDiscount(dr("mnitmid"), dr("stoitmid")) Then
                            dr("odrdtlPropMinusPercent") = -10
                        Else
                            dr("odrdtlPropMinusPercent") = 0 'For Item Normal Price
                        End If
                    Else
                        dr("odrdtlPropMinusPercent") = 0
                    End If

                    Dim byTmp As Decimal
                    ' Same formula as the time-window pricing. For example, price 20, add 0,
                    ' percent -10 and qty 2 give 18 × 2 = 36.
                    byTmp = dr("odrdtlPrice") + dr("odrdtlPropAddAmt")

                    If dr("odrdtlPropMinusPercent") > 0 Then
                        byTmp = byTmp + (byTmp / 100 * dr("odrdtlPropMinusPercent"))
                    ElseIf dr("odrdtlPropMinusPercent") < 0 Then
                        byTmp = byTmp - (byTmp / 100 * (-dr("odrdtlPropMinusPercent")))
                    End If

                    dr("odrdtlLineAmt") = (mdUtil.mdVal(CDec(byTmp * (dr("odrdtlQty")))))
                    dr("odrdtlSSTAmt") = clsCommon.Round(dr("odrdtlLineAmt") * mdVal(dr("odrdtlSSTPercent")) / 100, 4)
                    dr("odrdtlSvcChgAmt") = clsCommon.Round(dr("odrdtlLineAmt") * mdVal(dr("odrdtlSvcChgPercent")) / 100, 4) 'ServiceCharge
                Next
            End If
        End If

        ' For Send, a line already linked to a print header (pnthdrid > 0) and not kitchen-ended
        ' clears bSend. This later feeds bKtnPrepared when the add-on button setting is "0".
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
            If (szCmd = "Send" AndAlso (Not IsDBNull(dr("pnthdrid"))) AndAlso dr("pnthdrid") > 0 AndAlso dr("odrdtlKtnEnd") = 0) Then
                bSend = False
                Exit For
            End If
        Next

        'If no HdrId = 0 and no Dtl then Do Nothing
        If lngHdrid = 0 AndAlso dtOdrDtl.Rows.Count = 0 Then
            ' An unsaved order with no lines needs no SQL. True is returned with the tables, szErr
            ' and lstPntHdrid left as they were.
            Return True
        End If

        sbHdr = New System.Text.StringBuilder()

        sbDtl = New System.Text.StringBuilder()
        sbCmd = New System.Text.StringBuilder()
        Dim sbDec As Text.StringBuilder = New Text.StringBuilder
        ' Per-line flag, separate from bKtnPrepared. It is True when the line should be left for
        ' the kitchen template to pick up.
        Dim byKtnPreapared As Boolean
        Try
            With sbDec
                ' These variables are shared by the whole batch, including the kitchen template
                ' appended at the end, which uses them without declaring them.
                .AppendLine(" declare @Count int ")
                .AppendLine(" declare @dtlid int ")
                .AppendLine(" declare @hdrid int ")
                .AppendLine(" declare @odrdtlBillNo int ")
                .AppendLine(" declare @docid1 int ")
                .AppendLine(" declare @docid2 int ")
                .AppendLine(" declare @docid3 int ")
                .AppendLine(" declare @docKtnNameid int ")

                .AppendLine(" declare @pnthdrid int ")
                .AppendLine(" declare @pnthdrIndex int ")
                .AppendLine(" declare @pntdtlIndex int ")
                .AppendLine(" declare @ktnid int ")
                .AppendLine(" declare @docUserNameid int ")
                .AppendLine(" declare @docBillUserid int ")
                .AppendLine(" declare @docUserNameDtlid int ")
                .AppendLine(" declare @DtlRowCount int ")
                .AppendLine(" declare @odrhdrKtnSeq int ")
                .AppendLine(" DECLARE @tmpBit bit ")
                .AppendLine(" DECLARE @OldHdr bit ")
                .AppendLine(" declare @KtnName nvarchar(4000) ")
                .AppendLine(" declare @odrhdrPax int ")
                .AppendLine(" declare @docRdmPhoneNumberid int ")
                .AppendLine(" declare @docTableMemoid int ")

                .AppendLine(" declare @trndtlPropAddAmt money ")
                .AppendLine(" declare @trndtlPropMinusAmt money ")
                .AppendLine(" declare @trndtlPropMinusPercent money ")
                .AppendLine(" declare @trndtlLineAmt money ")
                .AppendLine(" declare @bchid int ")
                .AppendLine(" declare @TblGrp int ")
                .AppendLine(" DECLARE @NumberRecords int ")
                .AppendLine(" DECLARE @RowCount int ")
                ' Filled for each detail line with its final odrdtlid and its description doc ids;
                ' the template reads docid2 and docid3 from it for each TPntDtl row. @PntHdrIDTbl
                ' collects the print header ids the template creates and is returned as the third
                ' result.
                .AppendLine(" DECLARE @PntOdrDtlMapTbl TABLE (dtlid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int , docid1 int,docid2 int,docid3 int) ")
                .AppendLine(" DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) ")
                ' Branch id from TCompany, or 0 when there is none, stamped on every inserted row.
                .AppendLine(" select @bchid=(ISNULL((Select bchid From TCompany),0)) ")

                ' Failure protocol for the whole batch: each check does a ROLLBACK, selects one
                ' message string and RETURNs, so the client gets exactly one result table. Success
                ' commits and returns three.
                .AppendLine(" begin transaction ")
                .AppendLine(" declare @LockResult int ")
                ' Takes an exclusive, transaction-owned lock on one fixed resource name, waiting
                ' up to 10 seconds. Every batch built here takes it, so two such batches cannot
                ' interleave their MAX()+1 id allocations. A negative result means the lock was
                ' not granted.
                .AppendLine(" EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
                .AppendLine(" if @LockResult < 0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
                If lngHdrid = 0 Then
                    ' For a new order, an open header with the same order number is reused, and
                    ' the lines are merged into it. Two or more open headers with that number stop
                    ' the save.
                    .AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString()) & "') ")
                    .AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                    .AppendLine(" if @Count=1  begin ")
                    .AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString()) & "') ")
                    .AppendLine(" end else begin ")
                    .AppendLine(" select @hdrid=0 ")
                    .AppendLine(" end  ")
                Else
                    ' For a known header, the save stops if the header no longer exists or has
                    ' already been finished.
                    .AppendLine(" select @hdrid=(" & lngHdrid & ") ")
                    .AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrid= @hdrid and odrhdrFinish=0) ")
                    .AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 1")) & "' RETURN END ")
                    'Check Dtl Qty Dtl Paid Qty
                    If Not ((gStartUpType = enumStartUpType.POS_RetailBarcode) OrElse (gStartUpType = enumStartUpType.POS_RetailNoInventory) OrElse (gStartUpType = enumStartUpType.POS_Eyewear) OrElse (gStartUpType = enumStartUpType.POS_RetailTouchScreen) OrElse (gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory)) Then
                        ' Outside the listed retail start-up types, each existing line is checked
                        ' against the database before it is overwritten. Pay-discount lines are
                        ' skipped.
                        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                            Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
                            If dr("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then
                                'PayDiscount that always deducts from the bill by system.
                                Continue For
                            End If
                            If dr("odrdtlid") > 0 Then
                                Dim tbPnthdrid As New DataTable
                                ' Reads the line's current pnthdrid directly, outside the batch.
                                ' The kitchen decision below then uses the stored print state
                                ' rather than the caller's copy.
                                strSS = " Select pnthdrid from TOdrDtl Where odrdtlid=" & CLng(dr("odrdtlid")) & "; "
                                mdSQLFillData(strSS, tbPnthdrid, Nothing)
                                If Not tbPnthdrid.Rows.Count = 0 Then
                                    dr("pnthdrid") = tbPnthdrid(0)(0)
                                End If
                                ' The batch stops unless the stored line still has the same price,
                                ' paid quantity, quantity and three descriptions as the caller's
                                ' copy.
                                .AppendLine(" select @Count=(Select count(*) From VOdrDtl Where odrdtlid=" & CLng(dr("odrdtlid")))
                                .AppendLine("   and odrdtlPrice=" & mdVal(dr("odrdtlPrice")) & " ")
                                .AppendLine("   and odrdtlQtyPaid=" & mdVal(dr("odrdtlQtyPaid")) & " ")
                                .AppendLine("   and odrdtlQty=" & mdVal(dr("odrdtlQty")) & " ")
                                .AppendLine("   and odrdtlDesp1=N'" & mdSQLMkStr(dr("odrdtlDesp1")) & "' ")
                                .AppendLine("   and odrdtlDesp2=N'" & mdSQLMkStr(dr("odrdtlDesp2")) & "' ")
                                .AppendLine("   and odrdtlDesp3=N'" & mdSQLMkStr(dr("odrdtlDesp3")) & "') ")

                                .AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 2")) & "' RETURN END ")
                            End If
                        Next
                    End If
                End If
                .AppendLine(" if @hdrid>0  begin ")
                ' An existing header keeps its kitchen sequence, and new lines without a bill
                ' number take the next one for this header. For example, stored numbers 1 and 2
                ' give 3.
                .AppendLine(" select @odrhdrKtnSeq=(Select isnull(odrhdrKtnSeq,0) From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid) ")

                .AppendLine(" select @odrdtlBillNo=(ISNULL((Select max(odrdtlBillNo) From TOdrDtl where OdrHdrid=@hdrid),0)) ")
                .AppendLine(" select @odrdtlBillNo=@odrdtlBillNo + 1 ")
                .AppendLine(" select @OldHdr=1 ")
                .AppendLine(" end else begin ")
                .AppendLine(" select @odrhdrKtnSeq=0 ")
                .AppendLine(" select @odrdtlBillNo=1 ")
                .AppendLine(" select @OldHdr=0 ")
                ' A new header's id is the table-wide MAX(odrhdrid) + 1, and its first bill number
                ' is 1.
                .AppendLine(" select @hdrid=(ISNULL((Select max(odrhdrid) From TOdrHdr),0)) ")
                .AppendLine(" select @hdrid=@hdrid + 1 ")
                .AppendLine(" end  ")
                ' A header without a sequence yet takes the global MAX(odrhdrKtnSeq) + 1.
                .AppendLine(" if @odrhdrKtnSeq=0  begin ")
                .AppendLine(" select @odrhdrKtnSeq=(ISNULL((Select max(odrhdrKtnSeq) From TOdrHdr),0)) ")
                .AppendLine(" select @odrhdrKtnSeq=@odrhdrKtnSeq + 1 ")
                .AppendLine(" end  ")

                ' New lines take ids from MAX(odrdtlid) + 1 upwards, one step per inserted new
                ' line.
                .AppendLine(" select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0)) ")
                .AppendLine(" select @dtlid=@dtlid + 1 ")

                If szCmd = "Send" Then
                    ' For Send, when no open header exists, the sequence restarts at 1 and
                    ' overrides the MAX + 1 above. An existing open header makes this count at
                    ' least 1, so only a new header can be reset.
                    .AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0) ")
                    .AppendLine(" if @Count=0 BEGIN  ")
                    .AppendLine(" select @odrhdrKtnSeq=1 ")
                    .AppendLine(" END ")
                End If

                ' Each call adds SQL to sbDec that sets the named variable from the given text.
                ' The variables are later stored in the header's Docid columns.
                SQLGetDocName(sbDec, "@docTableMemoid", szPropAddImage, False)
                SQLGetDocName(sbDec, "@docUserNameid", szUserName, False)
                SQLGetDocName(sbDec, "@docBillUserid", dtOdrHdr.Rows(0)("BillUserName"), False)

                szWhereClause = ""
                ' Collects the ids of all incoming lines; new lines contribute "odrdtlid=0".
                For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
                    If Not szWhereClause = "" Then
                        szWhereClause = szWhereClause & " OR "
                    End If
                    szWhereClause = szWhereClause + ("odrdtlid=" & CLng(dr("odrdtlid")))
                Next
                If szWhereClause = "" Then
                    szWhereClause = "1=0"
                End If
                ' Saving is delete-and-reinsert: every incoming line is removed here and written
                ' again by the loop below, inside the same transaction.
                mdSQLTransDelete(sbDec, "TOdrDtl", szWhereClause)

                Dim bNewItem As Boolean = False
                For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    Dim dr As DataRow : dr = dtOdrDtl.Rows(i)
                    bNewItem = False

                    If dr("odrdtlid") > 0 Then
                        ' After the delete, an existing id that is still found on an open order
                        ' was inserted again earlier in this batch. Example: two incoming lines
                        ' both have odrdtlid 57. The first is reinserted, the second finds count
                        ' 1, and the batch returns DtlIdDuplicate.
                        .AppendLine(" select @Count=(Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlid=" & CLng(dr("odrdtlid")) & ") ")
                        .AppendLine(" if @Count>0 BEGIN ROLLBACK TRANSACTION select N'DtlIdDuplicate' RETURN END ")
                    End If
                    If dr("mnitmid") > 0 Then
                        ' A line whose menu or stock item is no longer active stops the save, with
                        ' the line name in the message.
                        .AppendLine(" select @Count=(Select count(*) From TMnItem Where mnitmActive=1 and mnitmid=" & CLng(dr("mnitmid")) & ") ")
                        .AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(String.Format(mdGetLangString("Global", "ItemNotActive", ""), dr("odrdtlDesp1"))) & "' RETURN END ")
                    ElseIf dr("stoitmid") > 0 Then
                        .AppendLine(" select @Count=(Select count(*) From TStoItmAcc Where stoitmActive=1 and stoitmid=" & CLng(dr("stoitmid")) & ") ")
                        .AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(String.Format(mdGetLangString("Global", "ItemNotActive", ""), dr("odrdtlDesp1"))) & "' RETURN END ")
                    End If
                    'MEMBER - BEGIN - to get pnthdrid from order and update to pos
                    If dr("odrdtlid") = 0 AndAlso Not dr("odrdtlPKWeb") Is DBNull.Value AndAlso dr("odrdtlPKWeb") <> 0 Then
                        ' A new line with a web key is inserted only if no open order already has
                        ' that odrdtlPKWeb, so resubmitting the same web line does not duplicate
                        ' it. The IF opened here is closed after the insert and the @dtlid step.
                        bNewItem = True
                        .AppendLine(" select @Count=(Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlPKWeb=" & CLng(dr("odrdtlPKWeb")) & ") ")
                        .AppendLine(" if @Count=0 BEGIN  ")
                    End If

                    ' A line is queued for the kitchen only when the command is not Order, the
                    ' line has an item or kitchen, it is not yet on a print header, and it is not
                    ' kitchen-ended.
                    If szCmd = "Order" OrElse (dr("mnitmid") = 0 AndAlso dr("stoitmid") = 0 AndAlso dr("ktnid") = 0) Then
                        byKtnPreapared = False
                    ElseIf (IsDBNull(dr("pnthdrid"))) OrElse (dr("pnthdrid") = 0) Then
                        If dr("odrdtlKtnEnd") = 0 Then
                            byKtnPreapared = True
                        Else
                            byKtnPreapared = False
                        End If
                    Else
                        byKtnPreapared = False
                    End If

                    sbHdr = New System.Text.StringBuilder()
                    sbDtl = New System.Text.StringBuilder()
                    sbCmd = New System.Text.StringBuilder()

                    ' The description texts and the per-line user and phone names are resolved
                    ' into variables. These are used by this line's insert and by
                    ' @PntOdrDtlMapTbl.
                    SQLGetDocName(sbDec, "@docid1", dr("odrdtlDesp1"), False)
                    SQLGetDocName(sbDec, "@docid2", dr("odrdtlDesp2"), False)
                    SQLGetDocName(sbDec, "@docid3", dr("odrdtlDesp3"), False)

                    ' Any line whose odrdtlDesp2 contains the add-on button caption (a registry
                    ' value, default "<Add On>") sets bKtnPrepared, unless the setting checked
                    ' after the loop overrides it.
                    If Not bKtnPrepared AndAlso CStr(dr("odrdtlDesp2")).Contains(szAddOnBtnName) Then
                        bKtnPrepared = True
                    End If

                    SQLGetDocName(sbDec, "@docUserNameDtlid", dr("odrdtlCreateUser"), False)

                    SQLGetDocName(sbDec, "@docRdmPhoneNumberid", dr("odrdtlRdmPhoneNumber"), False)

                    ' Sets the line's kitchen. It is 0 for a line with no item and no kitchen, and
                    ' the row's own ktnid when that is set. Otherwise it is the kitchen of the
                    ' line's menu item or, failing that, its stock item, and 0 if neither is
                    ' found.
                    If (dr("mnitmid") = 0 AndAlso dr("stoitmid") = 0 AndAlso dr("ktnid") = 0) Then
                        .AppendLine(" select @ktnid=0 ")
                    ElseIf dr("ktnid") = 0 Then
                        .AppendLine(" if (" & CLng(dr("mnitmid")) & " >0) BEGIN ")
                        .AppendLine(" select @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=" & CLng(dr("mnitmid")) & "),0)) ")
                        .AppendLine(" END ELSE if (" & CLng(dr("stoitmid")) & " >0) BEGIN ")
                        .AppendLine(" select @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=" & CLng(dr("stoitmid")) & "),0)) ")
                        .AppendLine(" END  ")
                    Else
                        .AppendLine(" select @ktnid=" & CLng(dr("ktnid")) & " ")
                    End If

                    sbHdr = New System.Text.StringBuilder()

                    sbDtl = New System.Text.StringBuilder()
                    sbCmd = New System.Text.StringBuilder()

                    ' Queued lines are inserted with @pnthdrid and @pntdtlIndex, which nothing has
                    ' assigned yet at this point of the batch. They therefore stay NULL and match
                    ' the template's "pnthdrid is null" filter. Other lines keep their existing
                    ' values.
                    If byKtnPreapared Then
                        mdDBInstString(sbHdr, sbDtl, "pnthdrid", "@pnthdrid", sbCmd, True)
                        mdDBInstString(sbHdr, sbDtl, "pntdtlIndex", "@pntdtlIndex", sbCmd, True)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "pnthdrid", dr("pnthdrid"), sbCmd, False)
                        mdDBInstString(sbHdr, sbDtl, "pntdtlIndex", dr("pntdtlIndex"), sbCmd, False)
                    End If

                    If dr("odrdtlid") = 0 Then
                        ' A new line must not already carry a creator doc id; otherwise the save
                        ' stops with ErrorUserName before any SQL is run.
                        If dr("odrdtlCreateUserDocid") <> 0 Then
                            szErr = mdGetLangString("Global", "ErrorUserName", "")
                            bHasContent = False
                            Return bHasContent
                        Else
                            mdDBInstString(sbHdr, sbDtl, "odrdtlCreateUserDocid", "@docUserNameDtlid", sbCmd, True)
                            mdDBInstString(sbHdr, sbDtl, "odrdtlid", "@dtlid", sbCmd, True)
                            ' The mapping row uses the same @dtlid value the insert will use,
                            ' before @dtlid is advanced.
                            .AppendLine(" Insert @PntOdrDtlMapTbl(dtlid , docid1 ,docid2 ,docid3) VALUES(@dtlid,@docid1,@docid2,@docid3)  ")
                        End If
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlCreateUserDocid", "@docUserNameDtlid", sbCmd, True)
                        mdDBInstString(sbHdr, sbDtl, "odrdtlid", dr("odrdtlid"), sbCmd, False)
                        .AppendLine(" Insert @PntOdrDtlMapTbl(dtlid, docid1 ,docid2 ,docid3) VALUES(" & CLng(dr("odrdtlid")) & ",@docid1,@docid2,@docid3)  ")
                    End If
                    ' Calls passing True give SQL text that is used as is (script variables,
                    ' GetDate(), NULL); calls passing False give row values.
                    mdDBInstString(sbHdr, sbDtl, "odrhdrid", "@hdrid", sbCmd, True)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlDesp1id", "@docid1", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlDesp2id", "@docid2", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlDesp3id", "@docid3", sbCmd, True)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlRdmPoint", dr("odrdtlRdmPoint"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlRdmMbinfid", dr("odrdtlRdmMbinfid"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlRdmPsvid", dr("odrdtlRdmPsvid"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlIsSvcChg", dr("odrdtlIsSvcChg"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlIsGovTax", dr("odrdtlIsGovTax"), sbCmd, False)
                    ' Bill number 0 means the line is not yet billed, so the batch's @odrdtlBillNo
                    ' is used.
                    If dr("odrdtlBillNo") = 0 Then
                        mdDBInstString(sbHdr, sbDtl, "odrdtlBillNo", "@odrdtlBillNo", sbCmd, True)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlBillNo", dr("odrdtlBillNo"), sbCmd, False)
                    End If

                    mdDBInstString(sbHdr, sbDtl, "odrdtlQty", dr("odrdtlQty"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlPrice", dr("odrdtlPrice"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlTakeAway", dr("odrdtlTakeAway"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlKtnEnd", dr("odrdtlKtnEnd"), sbCmd, False)

                    ' NULL category fields are stored as 0.
                    mdDBInstString(sbHdr, sbDtl, "catitmid", If(IsDBNull(dr("catitmid")), 0, dr("catitmid")), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSpCat", dr("odrdtlSpCat"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlcatMaxPrice", If(IsDBNull(dr("odrdtlcatMaxPrice")), 0, dr("odrdtlcatMaxPrice")), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlKtnPrepared", dr("odrdtlKtnPrepared"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlPropMinusPercent", dr("odrdtlPropMinusPercent"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlPropAddAmt", dr("odrdtlPropAddAmt"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlPropMinusAmt", dr("odrdtlPropMinusAmt"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlLineAmt", dr("odrdtlLineAmt"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrdtlPK", dr("odrdtlPK"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlLineType", dr("odrdtlLineType"), sbCmd, False)
                    If dr("odrdtlPKWeb") Is DBNull.Value Then
                        mdDBInstString(sbHdr, sbDtl, "odrdtlPKWeb", 0, sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlPKWeb", dr("odrdtlPKWeb"), sbCmd, False)
                    End If

                    If dtOdrDtl.Columns.Contains("odrdtlInt1") Then
                        mdDBInstString(sbHdr, sbDtl, "odrdtlInt1", dr("odrdtlInt1"), sbCmd, False)
                    End If

                    ' Kitchen time is set to the server time only for queued lines that have none.
                    ' Other lines without a time leave the column out.
                    If dr("odrdtlKtnTime") Is DBNull.Value Then
                        If byKtnPreapared Then
                            mdDBInstString(sbHdr, sbDtl, "odrdtlKtnTime", "GetDate()", sbCmd, True)
                        End If
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlKtnTime", dr("odrdtlKtnTime"), sbCmd, False)
                    End If

                    If dr("odrdtlCreateTime") Is DBNull.Value Then
                        mdDBInstString(sbHdr, sbDtl, "odrdtlCreateTime", "GetDate()", sbCmd, True)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlCreateTime", dr("odrdtlCreateTime"), sbCmd, False)
                    End If
                    mdDBInstString(sbHdr, sbDtl, "odrdtlQtyPaid", dr("odrdtlQtyPaid"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "ktnid", "@ktnid", sbCmd, True)

                    ' Placeholder index. After all inserts, every line of the header gets
                    ' odrdtlIndex = odrdtlid.
                    mdDBInstString(sbHdr, sbDtl, "odrdtlIndex", "1", sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "mnitmid", dr("mnitmid"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "stoitmid", dr("stoitmid"), sbCmd, False)
                    'Packet
                    mdDBInstString(sbHdr, sbDtl, "odrdtlCmbGp", dr("odrdtlCmbGp"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlCmbParent", dr("odrdtlCmbParent"), sbCmd, False)

                    If dr("odrdtlDuration") Is DBNull.Value Then
                        mdDBInstString(sbHdr, sbDtl, "odrdtlDuration", 0, sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrdtlDuration", dr("odrdtlDuration"), sbCmd, False)
                    End If

                    mdDBInstString(sbHdr, sbDtl, "odrdtlSvcChgPercent", dr("odrdtlSvcChgPercent"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSvcChgAmt", dr("odrdtlSvcChgAmt"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSSTCode", dr("odrdtlSSTCode"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSSTPercent", dr("odrdtlSSTPercent"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSSTAmt", dr("odrdtlSSTAmt"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSvcTaxPercent", dr("odrdtlSvcTaxPercent"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrdtlSvcTaxAmt", dr("odrdtlSvcTaxAmt"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "bchid", "@bchid", sbCmd, True)

                    szTblName = "TOdrDtl"
                    ' Appends this line's TOdrDtl insert to sbDec; sbHdr and sbDtl were rebuilt
                    ' for this line above.
                    mdSQLTransInsert(sbDec, szTblName, sbHdr, sbDtl)

                    ' Advances the id only for new lines, and inside the web-key IF when one is
                    ' open, so a skipped web line consumes no id.
                    If dr("odrdtlid") = 0 Then
                        .AppendLine(" select @dtlid=@dtlid + 1 ")
                    End If

                    If bNewItem = True Then
                        .AppendLine(" END ")    ' MEMBER - END - to get pnthdrid from order and update to POS
                    End If
                Next

                ' With the add-on menu button setting at "0", bKtnPrepared ignores the add-on
                ' captions and is true exactly when bSend was cleared.
                If mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonActive", "0") = "0" Then
                    bKtnPrepared = Not bSend
                End If

                ' Only an existing order can reach this point without lines, because the new,
                ' empty case returned earlier. It is saved by deleting its header.
                If dtOdrDtl.Rows.Count = 0 Then
                    mdSQLTransDelete(sbDec, "TOdrHdr", "odrhdrid=@hdrid")
                Else
                    ' Gives every line of the header an index equal to its id, so the final detail
                    ' select returns lines in id order.
                    .AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")

                    .AppendLine(" if @OldHdr=1  begin ")
                    .AppendLine(" SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=@hdrid); ")
                    .AppendLine(" if @DtlRowCount>0 BEGIN  ")
                    ' @tmpBit is 1 when every line of the header has odrdtlQty = odrdtlQtyPaid,
                    ' for example three lines all fully paid. It is written to odrhdrFinish, so
                    ' the header drops out of the open-order checks above.
                    .AppendLine(" SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=@hdrid) = @DtlRowCount) THEN  1 ELSE 0 end); ")

                    sbHdr = New System.Text.StringBuilder()
                    sbDtl = New System.Text.StringBuilder()
                    sbCmd = New System.Text.StringBuilder()

                    ' The header update resets the print-bill flag and refreshes sequence, pax,
                    ' customer, service percent, finish state and bill user.
                    mdDBInstString(sbHdr, sbDtl, "odrhdrPntBill", 0, sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrKtnSeq", "@odrhdrKtnSeq", sbCmd, True)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrPax", dtOdrHdr.Rows(0)("odrhdrPax"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "cstid", dtOdrHdr.Rows(0)("cstid"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrSvcPercent", dtOdrHdr.Rows(0)("odrhdrSvcPercent"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrFinish", "@tmpBit", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrBillUserDocid", "@docBillUserid", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrKtnDtlJump", If(bKtnPrepared, "1", "0"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrDuration", dtOdrHdr.Rows(0)("odrhdrDuration"), sbCmd, False)

                    ' When the column is present, a DBNull deposit reference is written as SQL
                    ' NULL. Without the column, the stored value is not touched.
                    If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") Then
                        If dtOdrHdr.Rows(0)("odrhdrDpstRefid") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrDpstRefid", "NULL", sbCmd, True)
                        Else
                            mdDBInstString(sbHdr, sbDtl, "odrhdrDpstRefid", dtOdrHdr.Rows(0)("odrhdrDpstRefid"), sbCmd, False)
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso (Not dtOdrHdr.Rows(0)("odrhdrTblRefNo") Is DBNull.Value) Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrTblRefNo", dtOdrHdr.Rows(0)("odrhdrTblRefNo"), sbCmd, False)
                    End If

                    ' Scheme type precedence: the header's own value first, then the type resolved
                    ' under the scheme key code, then 0.
                    If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")), sbCmd, False)
                    ElseIf clsKeyCode.GetKeyCode = "BkJ8" Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", CInt(byenumTCstSchTypeCustomer), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", 0, sbCmd, False)
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        If dtOdrHdr.Rows(0)("odrhdrEodrRefid") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrEodrRefid", "NULL", sbCmd, True)
                        Else
                            mdDBInstString(sbHdr, sbDtl, "odrhdrEodrRefid", dtOdrHdr.Rows(0)("odrhdrEodrRefid"), sbCmd, False)
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvAddr", dtOdrHdr.Rows(0)("odrhdrDvAddr"), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvAddr", "", sbCmd, False)
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvMemo", dtOdrHdr.Rows(0)("odrhdrDvMemo"), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvMemo", "", sbCmd, False)
                    End If

                    .AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")

                    szTblName = "TOdrHdr"
                    ' Updates TOdrHdr where odrhdrid=@hdrid, using the assignments gathered in
                    ' sbCmd.
                    mdSQLTransSet(sbDec, szTblName, sbCmd, "odrhdrid=@hdrid")

                    ' Closes the @DtlRowCount block. The next line closes the @OldHdr branch and
                    ' opens the new-header branch.
                    .AppendLine(" end ")

                    .AppendLine(" end else begin ")
                    'Save OrderHeader()
                    sbHdr = New System.Text.StringBuilder()
                    sbDtl = New System.Text.StringBuilder()
                    sbCmd = New System.Text.StringBuilder()
                    ' An order number with a comma opens a new table group, one above the highest
                    ' group among open headers; for example, 4 when open groups reach 3. Other
                    ' orders use group 0.
                    If dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.Contains(",") Then
                        .AppendLine(" select @TblGrp=(ISNULL((Select max(odrhdrTblGrp) From TOdrHdr WHERE odrhdrFinish=0),0)) ")
                        .AppendLine(" select @TblGrp=@TblGrp + 1 ")
                    Else
                        .AppendLine(" select @TblGrp=(0)")
                    End If

                    mdDBInstString(sbHdr, sbDtl, "odrhdrid", "@hdrid", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrOrderNo", dtOdrHdr.Rows(0)("odrhdrOrderNo"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrSvcPercent", dtOdrHdr.Rows(0)("odrhdrSvcPercent"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrPax", dtOdrHdr.Rows(0)("odrhdrPax"), sbCmd, False)

                    mdDBInstString(sbHdr, sbDtl, "odrhdrFinish", 0, sbCmd, False)

                    ' Without a client time, the header time is the server's GetDate().
                    If dtOdrHdr.Rows(0)("odrhdrTime") Is DBNull.Value Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrTime", "GetDate()", sbCmd, True)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrTime", dtOdrHdr.Rows(0)("odrhdrTime"), sbCmd, False)
                    End If

                    mdDBInstString(sbHdr, sbDtl, "odrhdrDuration", dtOdrHdr.Rows(0)("odrhdrDuration"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrCreateUserDocid", "@docUserNameid", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrKtnSeq", "@odrhdrKtnSeq", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrBillUserDocid", "@docBillUserid", sbCmd, True)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrTblGrp", "@TblGrp", sbCmd, True)

                    mdDBInstString(sbHdr, sbDtl, "cstid", dtOdrHdr.Rows(0)("cstid"), sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrPntBill", 0, sbCmd, False)
                    mdDBInstString(sbHdr, sbDtl, "odrhdrKtnDtlJump", If(bKtnPrepared, "1", "0"), sbCmd, False)

                    ' Discount amounts are written only when the caller's header table has these
                    ' columns.
                    If dtOdrHdr.Columns.Contains("odrhdrDiscountAmtBeforeTax") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax"), sbCmd, False)
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax"), sbCmd, False)
                        mdDBInstString(sbHdr, sbDtl, "odrhdrMinusAmtAfterTax", dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax"), sbCmd, False)
                        mdDBInstString(sbHdr, sbDtl, "odrhdrMinusAmtBeforeTax", dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax"), sbCmd, False)
                    End If

                    ' Optional references that are DBNull are left out of the insert rather than
                    ' written as NULL.
                    If dtOdrHdr.Columns.Contains("odrhdrMoney1") Then
                        If Not dtOdrHdr.Rows(0)("odrhdrMoney1") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrMoney1", dtOdrHdr.Rows(0)("odrhdrMoney1"), sbCmd, False) 'deposite
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") Then
                        If Not dtOdrHdr.Rows(0)("odrhdrDpstRefid") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrDpstRefid", dtOdrHdr.Rows(0)("odrhdrDpstRefid"), sbCmd, False) 'deposite
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") Then
                        If Not dtOdrHdr.Rows(0)("odrhdrTblRefNo") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrTblRefNo", dtOdrHdr.Rows(0)("odrhdrTblRefNo"), sbCmd, False)
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0)("odrhdrCstSchType")), sbCmd, False)
                    ElseIf clsKeyCode.GetKeyCode = "BkJ8" Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", CInt(byenumTCstSchTypeCustomer), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrCstSchType", 0, sbCmd, False)
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        If Not dtOdrHdr.Rows(0)("odrhdrEodrRefid") Is DBNull.Value Then
                            mdDBInstString(sbHdr, sbDtl, "odrhdrEodrRefid", dtOdrHdr.Rows(0)("odrhdrEodrRefid"), sbCmd, False)
                        End If
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvAddr", dtOdrHdr.Rows(0)("odrhdrDvAddr"), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvAddr", "", sbCmd, False)
                    End If

                    If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvMemo", dtOdrHdr.Rows(0)("odrhdrDvMemo"), sbCmd, False)
                    Else
                        mdDBInstString(sbHdr, sbDtl, "odrhdrDvMemo", "", sbCmd, False)
                    End If

                    mdDBInstString(sbHdr, sbDtl, "bchid", "@bchid", sbCmd, True)

                    szTblName = "TOdrHdr"
                    mdSQLTransInsert(sbDec, szTblName, sbHdr, sbDtl)

                    .AppendLine(" end  ")
                End If

                ' The kitchen template runs only for Send, after all lines and the header are
                ' written. It needs that order because it reads this order's lines from VOdrDtl
                ' and the doc ids from @PntOdrDtlMapTbl.
                If szCmd = "Send" Then
                    .AppendLine(" SET @odrhdrPax=" & CLng(dtOdrHdr.Rows(0)("odrhdrPax")))
                    ' {0} receives the order number passed through mdSQLMkStr, and {1} the print
                    ' header type: 6 when bKtnPrepared, otherwise 1.
                    .AppendLine(String.Format(szCrspApi, mdSQLMkStr(dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString()), If(bKtnPrepared, 6, 1)))
                End If

                .AppendLine(" COMMIT TRANSACTION ")
                ' Results after commit: Tables(0) is the header with its row version as bigint.
                ' Tables(1) holds the lines with their row versions and the menu item's
                ' mnitmSortRcp, in odrdtlIndex order. Tables(2) holds the print header ids
                ' created.
                .AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=@hdrid ")
                .AppendLine(" Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64, mnitmSortRcp from VOdrDtl LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid where odrhdrid=@hdrid order by odrdtlIndex ")
                .AppendLine(" Select *  from @PntHdrIDTbl ")

            End With

            Dim sdtStart As DateTime
            sdtStart = Now
            ' Runs the whole batch in one call and logs its duration in milliseconds.
            mdSQLFillData(sbDec.ToString, s, Nothing)
            Dim sd2 As TimeSpan
            sd2 = Now - sdtStart
            clsCommon.LogException("-----SendSaveOrder---TotalMilliseconds--- : " & sd2.TotalMilliseconds & " ", Nothing)

        Catch ex As Exception
            Dim ss As New StackTrace(ex, True)
            ' Any failure while building or running the batch is rethrown with the command and the
            ' line number of the top stack frame, which is 0 without symbols. The original
            ' exception is kept as the inner exception.
            Throw New Exception("SendSaveOrder - mdSQLFillData-" & szCmd & "- Line: " & ss.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try
        Try
            ' A single table holds the message from a rolled-back check, and nothing was saved.
            If s.Tables.Count = 1 Then
                'Error Return Text.
                szErr = s.Tables(0).Rows(0)(0)
                If szErr = "DtlIdDuplicate" Then
                    szErr = mdGetLangString("Global", "DtlIdDuplicate", "")

                    Dim sWriter As New StringWriter
                    Dim szStr As String

                    szStr = "Duplicate Order Detail ID : szCmd=" & szCmd & ", szUserName=" & szUserName & vbCrLf & vbCrLf
                    ' A duplicate id is logged with both input tables as XML and the full script
                    ' text, then reported with the localized message.
                    dtOdrHdr.WriteXml(sWriter, System.Data.XmlWriteMode.IgnoreSchema)
                    szStr = szStr & "dtOdrHdr : " & sWriter.ToString & vbCrLf & vbCrLf
                    szStr = szStr & "------------------------------------------------" & vbCrLf & vbCrLf
                    sWriter = New StringWriter
                    dtOdrDtl.WriteXml(sWriter, System.Data.XmlWriteMode.IgnoreSchema)
                    szStr = szStr & "dtOdrDtl : " & sWriter.ToString & vbCrLf & vbCrLf
                    szStr = szStr & "------------------------------------------------" & vbCrLf & vbCrLf
                    szStr = szStr & "Script : " & sbDec.ToString & vbCrLf & vbCrLf
                    szStr = szStr & "------------------------------------------------" & vbCrLf & vbCrLf
                    clsCommon.LogException(szStr, Nothing)
                End If
                bHasContent = False
                Return bHasContent
            End If

            ' These header fields are captured before Clear and written back after Merge, so they
            ' survive whatever the TOdrHdr select returns. DBNull becomes False or an empty
            ' string.
            bSplitBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrSplitBill")) = True, False, dtOdrHdr.Rows(0)("odrhdrSplitBill"))
            bMultiTableBill = If(IsDBNull(dtOdrHdr.Rows(0)("odrhdrMultiTableBill")) = True, False, dtOdrHdr.Rows(0)("odrhdrMultiTableBill"))
            szCardNo = If(IsDBNull(dtOdrHdr.Rows(0)("cstDispName")) = True, "", dtOdrHdr.Rows(0)("cstDispName"))
            szBillUserName = If(IsDBNull(dtOdrHdr.Rows(0)("BillUserName")) = True, "", dtOdrHdr.Rows(0)("BillUserName"))
            szHdrCreateUserName = If(IsDBNull(dtOdrHdr.Rows(0)("CreateUserName")) = True, "", dtOdrHdr.Rows(0)("CreateUserName"))
            szTableNo = If(IsDBNull(dtOdrHdr.Rows(0)("TableNo")) = True, "", dtOdrHdr.Rows(0)("TableNo"))

            ' Merge copies only the columns that dtOdrHdr already has
            ' (MissingSchemaAction.Ignore).
            dtOdrHdr.Clear()
            dtOdrHdr.Merge(s.Tables(0), False, MissingSchemaAction.Ignore)
            dtOdrHdr.Rows(0)("odrhdrSplitBill") = bSplitBill
            dtOdrHdr.Rows(0)("odrhdrMultiTableBill") = bMultiTableBill
            dtOdrHdr.Rows(0)("cstDispName") = szCardNo
            dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
            dtOdrHdr.Rows(0)("CreateUserName") = szHdrCreateUserName
            dtOdrHdr.Rows(0)("TableNo") = szTableNo

            ' For a header tied to an external order reference, the service is told either that
            ' the order ended (odrhdrEodrEnd = 1) or which table and header id the order now has.
            If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso (Not dtOdrHdr.Rows(0)("odrhdrEodrRefid") Is DBNull.Value) AndAlso dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" Then
                Try
                    If mdVal(dtOdrHdr.Rows(0)("odrhdrEodrEnd")) = 1 Then
                        clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), enumEOrder_SetTransDate.EndDate)
                    Else
                        clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0)("odrhdrEodrRefid"), szTableNo, dtOdrHdr.Rows(0)("odrhdrid"))
                    End If
                Catch ex As Exception
                    ' Errors here are only logged. The batch has already committed, so a service
                    ' failure does not turn the save into a failure.
                    clsCommon.LogException("subSendSaveOrder.SetHdrRefId.Error : ", ex)
                End Try
            End If

            ' Both detail tables are refilled from the same stored lines with preserveChanges
            ' True, so the row-version copy matches the rows the batch returned.
            dtOdrDtl.Clear()
            dtOdrDtl.Merge(s.Tables(1), True, MissingSchemaAction.Ignore)

            dtOdrDtlRowVersion.Clear()
            dtOdrDtlRowVersion.Merge(s.Tables(1), True, MissingSchemaAction.Ignore)

            ' Appends rather than replaces, so ids already in the list stay. Only Send can have
            ' created print headers.
            For i As Integer = 0 To s.Tables(2).Rows.Count - 1
                lstPntHdrid.Add(s.Tables(2).Rows(i)(0))
            Next

            ' Reaching this point means the batch committed and every caller table was refreshed.
            bHasContent = True
        Catch ex As Exception
            Dim ss As New StackTrace(ex, True)
            Throw New Exception("SendSaveOrder - Data set -" & szCmd & "- Line: " & ss.GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try

        Return bHasContent

    End Function

End Class
