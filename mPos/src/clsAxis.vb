' Holds shared SQL batch templates, filled with String.Format, and report-printing methods that
' run them through mdSqlComm.mdSQLFillData, rename the returned tables by position and pass the
' DataSet to clsPrintDevRpt. Tables are picked by index, so every SELECT in a template counts.
' Adding or removing one shifts every later table name the methods assign. The only instance state
' is the last date range and toggle taken from dlgRptDateSel in SelectDate.
Partial Public Class clsAxis
    ''' <summary>
    ''' Last From and To dates accepted in the dialog. Both start as the default Date, which equals
    ''' Nothing, so SelectDate opens the dialog on Now the first time and on the previous choice
    ''' after that.
    ''' </summary>
    Private _dtFrom, _dtTo As Date
    ''' <summary>
    ''' Last state of the dialog's TO toggle. SelectDate uses it to decide whether the To date
    ''' counts. PrintDailyReport reads it for the title even on a bToday print, so that title
    ''' follows whatever the dialog last returned.
    ''' </summary>
    Private _bTo As Boolean


    ''' <summary>
    ''' Multi-result batch filled by String.Format: {0} batch, {10} first batch, {11} 0 or 1 mode
    ''' flag, {1} and {7} text inside N'...', {2} and {3} date expressions. {4}, {5}, {6} and {9}
    ''' are SQL conditions spliced into WHERE clauses; {8} follows a condition directly, so it must
    ''' carry its own 'and' or be empty. With flag 0, the id range comes from chrtrnType 1 and 2
    ''' rows of the batch. With flag 1, it comes from chrtrnType 6 rows of batches {10}-1 and {0}. A
    ''' missing end falls back to Max(trnhdrid), then 0, and a start of null or 1 becomes 0. Each IF
    ''' branch emits the same number of result sets, keeping positions fixed.
    ''' </summary>
    Shared szSQL_SalesItemTrans As String = <a><![CDATA[

 declare @trhhdridStart int;
 declare @trhhdridEnd int;
 declare @BatchNo int;
 declare @BatchFrom int;
 declare @bEOD bit;
 declare @MachineName nvarchar(200);
 declare @CashierMachineName nvarchar(200);

declare @dtTo datetime;
declare @dtFrom datetime;

declare @Pax integer;
declare @ItemQty integer;
declare @TakeAwayQty integer;
declare @dtTotalTrn integer;

declare @chrtrnRowid integer;
declare @chrtrnMachineName nvarchar(200);
declare @chrtrnBatch integer;

 
 set @BatchNo={0};
 set @BatchFrom={10};
 set @MachineName=N'{1}';
 set @CashierMachineName=N'{7}';
set @dtFrom=({2});
set @dtTo=({3});
set @bEOD={11};
 
-- select chrtrnCreateTime from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo
 --set @BatchNo=1
 --set @MachineName=N'MAIN'


if(@bEOD=0) begin;
    set @trhhdridStart=(select chrtrnLasttrnhdrid from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo);
    if @trhhdridStart is null or @trhhdridStart=1 begin set @trhhdridStart=0 end ;
    select @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where   MachineName=@CashierMachineName and chrtrnType=2 and chrtrnBatch=@BatchNo);
    if  @trhhdridEnd is null begin;
        Set @trhhdridEnd=(select Max(trnhdrid) from TTrnHdr);
        if  @trhhdridEnd is null begin ;
            Set @trhhdridEnd=0;
        end;
    end;

end else begin;
  --  set @trhhdridStart=(Select top 1 chrtrnLasttrnhdrid from VChrTrn where  chrtrnBatch<@BatchNo and chrtrnType=6 order by chrtrndbid desc);

    if @BatchFrom=0 begin set @trhhdridStart=0;
    end else begin;
        set @trhhdridStart=(Select chrtrnLasttrnhdrid from VChrTrn where  chrtrnBatch=@BatchFrom-1 and chrtrnType=6 );
        if @trhhdridStart is null or @trhhdridStart=1 begin set @trhhdridStart=0 end;
    end;



    select @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where   chrtrnType=6 and chrtrnBatch=@BatchNo);
    if  @trhhdridEnd is null begin;
        Set @trhhdridEnd=(select Max(trnhdrid) from TTrnHdr);
        if  @trhhdridEnd is null begin ;
            Set @trhhdridEnd=0;
        end;
    end;
END;





select  * from TCompany;

Select * from TPntInfo where piType=1 AND piPCName=@MachineName;
 
--Tbl 2
if(@bEOD=0) begin;
    select * from VChrTrn where   MachineName=@CashierMachineName and chrtrnBatch=@BatchNo order by chrtrndbid;
end else begin;
    select * from VChrTrn where  (chrtrnBatch>=@BatchFrom and chrtrnBatch<=@BatchNo) order by chrtrndbid;
END;

select * from VTrnPym where  (trnpymType=1)  and  {4}
select * from VTrnFull where  {4}

--Tbl 5
select rank() OVER (ORDER BY th.trnhdrid) as rank,case when th.trnhdrVoidDate is null then '' else 'void' end as 'void', RIGHT ('00000000'+ CAST (th.trnhdrRcpid AS varchar), 8) as RcpNum
,th.OrderNoDisp,th.Creator,th.trnhdrCreateDate,th.trnhdrRoundAmt,th.trnhdrVoidUserName 
, tp.trnpymType, tp.trnpymType as pymType, tp.trnpymAmt
from VTrnHdr th RIGHT OUTER JOIN TTrnPym tp ON th.trnhdrid = tp.trnhdrid where {5} order by rank

select pymtypeName,(trnpymAmt),trnpymNo from VTrnPym where    trnhdrVoidDate is  null and   {4}  and (trnpymType<>1) order by pymtypeName


select pymtypeName,SUM(trnpymAmt) as 'Amount',count(*) as 'Qty',pymtypeExpenses from VTrnPym  where   trnhdrVoidDate is  null and {4}  group by pymtypeName,pymtypeExpenses

select isnull(SUM(trnpymAmt),0) as 'TotalAmount' from VTrnPym where   trnhdrVoidDate is  null and  {4}  and (trnpymType=1)

--Tbl 9
select Desp1 as Item,Desp3  as [Description],sum(trndtlQty) as Qty,SUM(trndtlCost) as Cost,sum(trndtlPrice*trndtlQty) as Amount from VTrnDtl  where    trnhdrVoidDate is  null and   {4}  and trnhdrVoidDate is null  group by Desp1,Desp3,trndtlPrice  order by Desp1
select Desp1 as Item,sum(trndtlQty) as Qty,SUM(trndtlCost) as Cost,sum(trndtlRcpLineAmt) as Amount from VTrnDtl  where   trnhdrVoidDate is  null and  {4}   and trnhdrVoidDate is null  group by Desp1  order by Desp1

--Tbl 11
--select IsNull(SUM(ROUND(trnpymAmt,2)),0) as 'TotalAmount',Count(*) as 'Qty' from VTrnPym where   trnhdrVoidDate is  null and  {4}

select IsNull(SUM(ROUND(trnhdrTotalAmt,2)),0) as 'TotaltrnhdrTotalAmt',IsNull(SUM(ROUND(trnhdrServiceFee,2)),0) as 'TotaltrnhdrServiceFee'
,IsNull(SUM(ROUND(trnhdrTaxFee,2)),0) as 'TotaltrnhdrTaxFee',IsNull(SUM(ROUND(trnhdrGrossAmt,2)),0) as 'TotaltrnhdrGrossAmt'
,IsNull(SUM(ROUND(trnhdrRoundAmt,2)),0) as 'TotaltrnhdrRoundAmt',Count(*) as 'Qty'
, IsNull(SUM(ROUND(trnhdrMinusAmtBeforeTax,2)),0) as 'MinusAmtBeforeTax'
, IsNull(SUM(ROUND(trnhdrMinusAmtAfterTax,2)),0) as 'MinusAmtAfterTax'
from VTrnHdr where  trnhdrVoidDate is null and   {4}


------------------------------------------------------------------

DECLARE @OutCat TABLE ( ItemCount int, ItemAmount money, catid  int, catName nvarchar(500), catType int, ktnid int, ktnName nvarchar(4000))

INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select sum(trndtlQty), sum(trndtlLineAmt),catitmid,CatName,0,VTrnDtl.ktnid,VTrnDtl.ktnName from VTrnDtl LEFT OUTER JOIN
                      TMnCat ON VTrnDtl.catitmid = TMnCat.mncatid where isnull(VTrnDtl.mnitmid,0)>0  
                      and   trnhdrVoidDate is  null and  {4} and trnhdrVoidDate is null 
group by catitmid,CatName,catitmid,mncatIndex,VTrnDtl.ktnName,VTrnDtl.ktnid)
ORDER BY catitmid,mncatIndex

INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select sum(trndtlQty), sum(trndtlLineAmt),catitmid,CatName,1,VTrnDtl.ktnid,VTrnDtl.ktnName from VTrnDtl LEFT OUTER JOIN
                      TStoItmCat ON VTrnDtl.catitmid = TStoItmCat.stoitmCatid where isnull(VTrnDtl.stoitmid,0)>0  
                      and   trnhdrVoidDate is  null and  {4} and trnhdrVoidDate is null 
group by catitmid,CatName,catitmid,stoitmCatIndex,VTrnDtl.ktnName,VTrnDtl.ktnid)
ORDER BY catitmid,stoitmCatIndex


INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select SUM(trndtlQty),SUM(trndtlLineAmt),0,'',2,0,'' from VTrnDtl  where isnull(VTrnDtl.mnitmid,0)=0  and isnull(VTrnDtl.stoitmid,0)=0 and   trnhdrVoidDate is  null 
 and  {4}  and trnhdrVoidDate is null 
group by catitmid)



--Tbl 12
select * from @OutCat order by ktnName,catName

DECLARE @OutStoCat TABLE ( catName nvarchar(500),  QTY decimal, Cost money, ktnName nvarchar(4000),stoType int)

DECLARE @OutStoItm TABLE ( catName nvarchar(500), stoitmName nvarchar(500), QTY decimal, Cost money, ktnName nvarchar(4000),stoType int)

INSERT INTO @OutStoCat (catName,QTY, Cost,ktnName,stoType)
(SELECT     (TStoItmCat.stoitmCatName),  - SUM(TStoTrans.StoTransQty) AS QTY, SUM(TStoTrans.StoTransCost) AS Cost
,TKitchen.ktnName,0
FROM            TTrnHdr LEFT OUTER JOIN
                      TDocName trnhdrmcname ON TTrnHdr.trnhdrMachineNameid = trnhdrmcname.docnameid LEFT OUTER JOIN
                      TStoTrans ON TTrnHdr.trnhdrid = TStoTrans.trnhdrid LEFT OUTER JOIN
                      TKitchen ON TStoTrans.ktnid = TKitchen.ktnid LEFT OUTER JOIN
                      TStoItmAcc LEFT OUTER JOIN
                      TStoItmCat ON TStoItmAcc.stoitmCatid = TStoItmCat.stoitmCatid ON TStoTrans.stoitmid = TStoItmAcc.stoitmid
WHERE    (TStoTrans.StoTransType = 1 or TStoTrans.StoTransType = 2)  and {6}
GROUP BY TStoItmCat.stoitmCatName, TKitchen.ktnName)

INSERT INTO @OutStoCat (catName,QTY, Cost,ktnName,stoType)
(SELECT     (TStoItmCat.stoitmCatName),  - SUM(TStoTrans.StoTransQty) AS QTY, SUM(TStoTrans.StoTransCost) AS Cost
,TKitchen.ktnName,1
FROM            TTrnHdr LEFT OUTER JOIN
                      TDocName trnhdrmcname ON TTrnHdr.trnhdrMachineNameid = trnhdrmcname.docnameid LEFT OUTER JOIN
                      TStoTrans ON TTrnHdr.trnhdrid = TStoTrans.trnhdrid LEFT OUTER JOIN
                      TKitchen ON TStoTrans.ktnid = TKitchen.ktnid LEFT OUTER JOIN
                      TStoItmAcc LEFT OUTER JOIN
                      TStoItmCat ON TStoItmAcc.stoitmCatid = TStoItmCat.stoitmCatid ON TStoTrans.stoitmid = TStoItmAcc.stoitmid
WHERE    (TStoTrans.StoTransType = 9 or TStoTrans.StoTransType = 10)  and {6}
GROUP BY TStoItmCat.stoitmCatName, TKitchen.ktnName)

select * from @OutStoCat  order by ktnName,catName


INSERT INTO @OutStoItm (catName,stoitmName,QTY, Cost,ktnName,stoType)
(SELECT     (TStoItmCat.stoitmCatName), (TStoItmAcc.stoitmName), - SUM(TStoTrans.StoTransQty) AS QTY, SUM(TStoTrans.StoTransCost) AS Cost
,TKitchen.ktnName,0
FROM            TTrnHdr LEFT OUTER JOIN
                      TDocName trnhdrmcname ON TTrnHdr.trnhdrMachineNameid = trnhdrmcname.docnameid LEFT OUTER JOIN
                      TStoTrans ON TTrnHdr.trnhdrid = TStoTrans.trnhdrid LEFT OUTER JOIN
                      TKitchen ON TStoTrans.ktnid = TKitchen.ktnid LEFT OUTER JOIN
                      TStoItmAcc LEFT OUTER JOIN
                      TStoItmCat ON TStoItmAcc.stoitmCatid = TStoItmCat.stoitmCatid ON TStoTrans.stoitmid = TStoItmAcc.stoitmid
WHERE    (TStoTrans.StoTransType = 1 or TStoTrans.StoTransType = 2)  and {6}
GROUP BY TStoItmCat.stoitmCatName,TStoItmCat.stoitmCatIndex, TStoItmAcc.stoitmName, TStoItmAcc.stoitmIndex,TKitchen.ktnName)
ORDER BY TStoItmCat.stoitmCatIndex, TStoItmAcc.stoitmIndex

INSERT INTO @OutStoItm (catName,stoitmName,QTY, Cost,ktnName,stoType)
(SELECT     (TStoItmCat.stoitmCatName), (TStoItmAcc.stoitmName), - SUM(TStoTrans.StoTransQty) AS QTY, SUM(TStoTrans.StoTransCost) AS Cost
,TKitchen.ktnName,1
FROM            TTrnHdr LEFT OUTER JOIN
                      TDocName trnhdrmcname ON TTrnHdr.trnhdrMachineNameid = trnhdrmcname.docnameid LEFT OUTER JOIN
                      TStoTrans ON TTrnHdr.trnhdrid = TStoTrans.trnhdrid LEFT OUTER JOIN
                      TKitchen ON TStoTrans.ktnid = TKitchen.ktnid LEFT OUTER JOIN
                      TStoItmAcc LEFT OUTER JOIN
                      TStoItmCat ON TStoItmAcc.stoitmCatid = TStoItmCat.stoitmCatid ON TStoTrans.stoitmid = TStoItmAcc.stoitmid

WHERE    (TStoTrans.StoTransType = 9 or TStoTrans.StoTransType = 10)  and {6}
GROUP BY TStoItmCat.stoitmCatName,TStoItmCat.stoitmCatIndex, TStoItmAcc.stoitmName, TStoItmAcc.stoitmIndex,TKitchen.ktnName)
ORDER BY TStoItmCat.stoitmCatIndex, TStoItmAcc.stoitmIndex

select * from @OutStoItm  order by ktnName,catName,stoitmName



------OnHour--------
-- Tbl 15
SELECT 
       DATEPART(hour,trnhdrCreateDate) AS OnHour,
       COUNT(*) AS Totals,
       SUM(trnhdrPax) AS Pax,
       SUM(trnhdrTotalAmt) as TotalAmt,
       CASE WHEN SUM(trnhdrPax)>0 then SUM(trnhdrTotalAmt)/SUM(trnhdrPax) else 0 end as AvgSpent,
       CASE WHEN COUNT(*)>0 then SUM(trnhdrTotalAmt)/COUNT(*) else 0 end as AvgTransAmt,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 1 else 0 end) AS TakeAwayQty,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 0 else 1 end) AS DineInQty

FROM VTrnHdr  where   trnhdrVoidDate is  null and   {4}
GROUP BY DATEPART(hour,trnhdrCreateDate)
order by DATEPART(hour,trnhdrCreateDate)

------Transcation by--------
-- Tbl 16
SELECT 
		Creator,
       COUNT(*) AS Totals,
       SUM(trnhdrPax) AS Pax,
       SUM(trnhdrTotalAmt) as TotalAmt,
       SUM(trnhdrRoundAmt) as TotalRoundAmt,
       CASE WHEN SUM(trnhdrPax)>0 then SUM(trnhdrTotalAmt)/SUM(trnhdrPax) else 0 end as AvgSpent,
       CASE WHEN COUNT(*)>0 then SUM(trnhdrTotalAmt)/COUNT(*) else 0 end as AvgTransAmt,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 1 else 0 end) AS TakeAwayQty,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 0 else 1 end) AS DineInQty

FROM VTrnHdr  where   trnhdrVoidDate is  null and {4}
GROUP BY Creator
order by Creator;


-- Tbl 17
SELECT sum(trndtlRcpLineAmt) as Amount, SUM(trndtlQty) as Qty,  catitmid, trndtlDesp1, ISNULL(VCatHierachy.mncatHierachyName,'Non') as mncatHierachyName
  FROM    VTrnFull LEFT OUTER JOIN  VCatHierachy ON VTrnFull.catitmid = VCatHierachy.mncatid
  where   trnhdrVoidDate is  null  and VTrnFull.stoitmid=0 and {4}
  group by  catitmid,mncatHierachyName,trndtlDesp1
  order by catitmid,mncatHierachyName,trndtlDesp1



-- Tbl 18
SELECT     VTrnFull.OrderByUser, trndtlDesp1, SUM(VTrnFull.trndtlCommission) AS Commission, SUM(VTrnFull.trndtlQty) 
                      AS Qty
FROM         VTrnFull 
where VTrnFull.trndtlCommission>0 and {4}
GROUP BY VTrnFull.OrderByUser, trndtlDesp1 order by VTrnFull.OrderByUser

-- Tbl 19
SELECT     VTrnFull.OrderByUser, SUM(VTrnFull.trndtlCommission) AS Commission, SUM(VTrnFull.trndtlQty) 
                      AS Qty
FROM         VTrnFull 
where VTrnFull.trndtlCommission>0 and {4}
GROUP BY VTrnFull.OrderByUser Order by OrderByUser

-- Tbl 20
SELECT     BillUserName, SUM(trnhdrRoundAmt) AS trnhdrRoundAmt, COUNT(*) AS Qty
FROM         VTrnHdr 
where BillUserName<>N'' and {4}
GROUP BY BillUserName Order by BillUserName

-- Tbl 21
select chrtrnType,SUM(chrtrnAmount) as 'Amount',count(*) as 'Qty' from VChrTrn where  {9} Group by chrtrnType



------Statistic---Log--------
-- Tbl 22
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalDeleteItem' from VLog  where  LogTypeid=1 and  LogTime between @dtFrom and @dtTo  {8}
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalModifyItem' from VLog  where  LogTypeid=2  and  LogTime between @dtFrom and @dtTo  {8}
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalDeleteTable' from VLog  where  LogTypeid=3 and  LogTime between @dtFrom and @dtTo  {8}
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalVoid' from VLog  where  LogTypeid=5 and   LogTime between @dtFrom and @dtTo  {8}
select Count(*) as 'TotalCount', 0 'TotalOpenDrawer' from VLog  where  LogTypeid=6 and   LogTime between @dtFrom and @dtTo  {8}



------BillUser--------
-- Tbl 27
SELECT COUNT(*) as Qty,	SUM(trnhdrRoundAmt) as 'Amount',BillUserName  FROM VTrnHdr  where BillUserName<>N'' and  {4} group by BillUserName order by BillUserName

-- Tbl 28, 29
select * from VChrTrn where  chrtrnCreateTime between @dtFrom and @dtTo  order by MachineName,chrtrndbid
select chrtrnType,SUM(chrtrnAmount)as Amount,count(*) as 'Qty' from VChrTrn where  chrtrnCreateTime between @dtFrom and @dtTo group by chrtrnType

-- Tbl 30
SELECT BillUserName,sum(trndtlRcpLineAmt) as Amount, SUM(trndtlQty) as Qty,  catitmid, trndtlDesp1, ISNULL(VCatHierachy.mncatHierachyName,'Non') as mncatHierachyName
  FROM    VTrnFull LEFT OUTER JOIN  VCatHierachy ON VTrnFull.catitmid = VCatHierachy.mncatid
  where   trnhdrVoidDate is  null  and VTrnFull.stoitmid=0  and {4}
  group by  BillUserName,catitmid,mncatHierachyName,trndtlDesp1
  order by BillUserName,catitmid,mncatHierachyName,trndtlDesp1


----------------------------------------------
----------------------------------------------
------Payment----------
-- Tbl 31,32,33
select  isnull(KtnName,'') as KtnName,IsNull(SUM(trndtlQty),0) as 'Qty', IsNull(SUM(trndtlLineAmt),0) as 'Amount' from VTrnDtl where trnhdrVoidDate is  null and   {4} group by KtnName
select  Count(*) as 'Qty', IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where trnhdrVoidDate is  null and   {4}
select  Count(*) as 'Qty', IsNull(SUM(trndtlPropAddAmt),0) as 'Amount' from VTrnDtl where trnhdrVoidDate is  null and   {4} and trndtlPropAddAmt<>0

------Payment----------
-- Tbl 34
select Count(*) as Qty, ISNull(SUM(trnhdrRoundAmt-trnhdrTotalAmt),0) as 'Amount' from VTrnHdr where trnhdrRoundAmt-trnhdrTotalAmt<>0 and  trnhdrVoidDate is  null and   {4}

------Statistic---Item Qty--------

-- Tbl 35
set @Pax=(select SUM(trnhdrPax)  from VTrnHdr  where    trnhdrVoidDate is  null and   {4}   )
if(@Pax>0) begin
	select @Pax as PAX,SUM(trnhdrRoundAmt)/@Pax as 'AvgSpent' from VTrnHdr  where    trnhdrVoidDate is  null and   {4} 
end else begin
	select 0 as PAX,0	as 'AvgSpent'
end
set @ItemQty=(select SUM(trndtlQty)  from VTrnFull  where    trnhdrVoidDate is  null and   {4}   )
if(@ItemQty>0) begin
	select @ItemQty as 'TotalItemQty', SUM(trndtlLineAmt)/@ItemQty as 'AvgSpent' from VTrnFull  where    trnhdrVoidDate is  null and   {4}  
end else begin
	select 0 as 'TotalItemQty',0	as 'AvgSpent'
end

set @dtTotalTrn=(select Count(*)  from VTrnHdr  where    trnhdrVoidDate is  null and  {4}    )
if(@dtTotalTrn>0) begin
	select @dtTotalTrn as 'TotalTransaction', SUM(trnhdrRoundAmt)/@dtTotalTrn as 'AvgTransactionSpent' from VTrnHdr  where    trnhdrVoidDate is  null and   {4}    and trnhdrVoidDate is null 
end else begin
	select 0 as 'TotalTransaction',0	as 'AvgTransactionSpent'
end

------Statistic---Dine in take away--------
-- Tbl 38
select Count(*) as 'TakeAwayQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'TakeAwayAmt' from VTrnHdr  where    trnhdrVoidDate is  null and   {4}    and (OrderNoDisp LIKE '-%' or OrderNoDisp LIKE 'TA%') 
select Count(*) as 'DineInQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'DineInAmt' from VTrnHdr  where    trnhdrVoidDate is  null and   {4}    and Not(OrderNoDisp LIKE '-%' or OrderNoDisp LIKE 'TA%') 
select Count(*) as 'AllQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'AllAmt' from VTrnHdr  where    trnhdrVoidDate is  null and  {4} 

------Payment----------
-- Tbl 41
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where   trnhdrVoidDate is  null and   {4} and (pymtypeid<>1) group by pymtypeName
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where   trnhdrVoidDate is  null and   {4}  and (pymtypeid=1) group by pymtypeName

------TAX----------
-- Tbl 43
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrServiceFee),0) as 'ServiceFee' , trnhdrServicePercent from VTrnHdr where   trnhdrVoidDate is  null and   {4}   and (trnhdrServiceFee>0) GROUP BY trnhdrServicePercent
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrTaxFee),0) as 'GovFee',trnhdrTaxPercent from VTrnHdr where   trnhdrVoidDate is  null and   {4}   and (trnhdrTaxFee>0) GROUP BY trnhdrTaxPercent

        
------Discount--------
-- Tbl 45
select  [trndtlPropMinusPercent] as 'FixPercent',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusPercent] <> 0  and trnhdrVoidDate is  null and  {4} group by [trndtlPropMinusPercent] order by [trndtlPropMinusPercent] desc
select  [trndtlPropMinusAmt] as 'FixAmount',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusAmt] <> 0  and trnhdrVoidDate is  null and  {4}  group by [trndtlPropMinusAmt] order by [trndtlPropMinusAmt] desc

------Chr--------
-- Tbl 47
declare @TotalSales money
declare @TotalTrans int
declare @chrtrnUserName nvarchar(255)



DECLARE @ChrBatchTbl TABLE (rowid int, chrtrnBatch int, chrtrnMachineName nvarchar(200));
DECLARE @ChrTbl TABLE (chrtrnUserName nvarchar(255),TotalSales money,TotalTrans int, MachineName nvarchar(200));

if((select comInt32 from TCommon where comid=54)>0) begin;

    insert @ChrBatchTbl(rowid,chrtrnBatch,chrtrnMachineName) (select ROW_NUMBER() OVER(ORDER BY chrtrnBatch),chrtrnBatch,MachineName from VChrTrn where   {9} group by chrtrnBatch,MachineName);


    DECLARE OpenCatid SCROLL  CURSOR FOR     
    Select rowid from @ChrBatchTbl  Order by rowid;

    OPEN OpenCatid;
    FETCH NEXT FROM OpenCatid INTO @chrtrnRowid;
    WHILE @@FETCH_STATUS = 0 BEGIN;
        set @chrtrnMachineName=(Select chrtrnMachineName from @ChrBatchTbl where rowid=@chrtrnRowid);
        set @chrtrnBatch=(Select chrtrnBatch from @ChrBatchTbl where rowid=@chrtrnRowid);


	        set @trhhdridStart=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where chrtrnBatch=@chrtrnBatch and MachineName=@chrtrnMachineName and chrtrnType=1);

	        if @trhhdridStart<>-1 begin;
		        set @trhhdridEnd=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where  MachineName=@chrtrnMachineName and chrtrnBatch=@chrtrnBatch and chrtrnType=2);
		        if @trhhdridEnd>-1 begin;
			        set @TotalSales=(select   IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where trnhdrVoidDate is  null and  MachineName=@chrtrnMachineName and  trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd );
			        set @TotalTrans=(select   count(*) from VTrnHdr where trnhdrVoidDate is  null  and  MachineName=@chrtrnMachineName and   trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd );
			        set @chrtrnUserName=(select   chrtrnUserName from VChrTrn where  MachineName=@chrtrnMachineName and   chrtrnBatch=@chrtrnBatch and chrtrnType=2 );
			        insert INTO @ChrTbl(chrtrnUserName, TotalSales,TotalTrans,MachineName) 
					        VALUES(@chrtrnUserName,@TotalSales,@TotalTrans,@chrtrnMachineName);
		        end;

	        end;
	    FETCH NEXT FROM OpenCatid INTO @chrtrnRowid;
    END;
    CLOSE OpenCatid;
    DEALLOCATE OpenCatid;
END;

select * from @ChrTbl order by MachineName,chrtrnUserName;
select SUM(TotalSales) as TotalSales,SUM(TotalTrans) as TotalTrans,MachineName,chrtrnUserName from @ChrTbl group by MachineName,chrtrnUserName  order by MachineName,chrtrnUserName;







     ]]></a>.Value


    ''' <summary>
    ''' Nine-result batch for PrintEODReport: {0} and {1} bound trnhdrid as greater than {0} and at
    ''' most {1}, {2} is the branch, {3} is 1 for EOD mode and {4} the batch, written straight into
    ''' the date lookups. The date window filters only the payment result set. In EOD mode it runs
    ''' from the latest chrtrnType 6 row of an earlier batch to that of batch {4}; with none, ISNULL
    ''' gives 0, read by SQL Server as 1900-01-01. Otherwise it runs from the batch's chrtrnType 1
    ''' row to its chrtrnType 2 row. The leading 'select 0' only reserves table 0.
    ''' </summary>
    Shared szSQL_TransByIDRange As String = <a><![CDATA[


--IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

declare @trhhdridStart int;
declare @trhhdridEnd int;
declare @dateFrom datetime;
declare @dateTo datetime;
declare @bchid int;
declare @isEOD int;

set @trhhdridStart=({0});
set @trhhdridEnd=({1});
set @bchid={2};
set @isEOD={3};

IF (@isEOD=1) BEGIN
	set @dateFrom=ISNULL((SELECT TOP 1 chrtrnCreateTime FROM TChrTrn WHERE chrtrnBatch<{4} and chrtrnType=6 and bchid=@bchid order by chrtrndbid desc),0);
	set @dateTo=(SELECT TOP 1 chrtrnCreateTime FROM TChrTrn WHERE chrtrnBatch={4} and chrtrnType=6 and bchid=@bchid order by chrtrndbid desc);
END ELSE BEGIN
	set @dateFrom=(SELECT chrtrnCreateTime FROM TChrTrn WHERE chrtrnBatch={4} AND chrtrnType=1 AND bchid=@bchid);
	set @dateTo=(SELECT chrtrnCreateTime FROM TChrTrn WHERE chrtrnBatch={4} AND chrtrnType=2 AND bchid=@bchid);
END

select 0;



--SELECT     VTrnHdr.trnhdrid, VTrnHdr.trnhdrCreateDate, VTrnHdr.Creator, VTrnHdr.CardNum, VTrnHdr.trnhdrTaxFee, VTrnHdr.trnhdrPymType, 
--                      VTrnHdr.trnhdrServiceFee, VTrnHdr.trnhdrServicePercent, VTrnHdr.trnhdrTaxPercent, VTrnHdr.bchid, VTrnHdr.BillUserName, 
--                      VTrnHdr.trnhdrDpstRefid, VTrnHdr.trnhdrRcpStr, CASE WHEN TTrnPym.trnpymType = 18 THEN TTrnPym.trnpymAmt ELSE 0 END AS dpstAmt, 
--                      CASE WHEN TTrnPym.trnpymType = 18 THEN null ELSE TTrnPym.trnpymAmt END AS collectionAmt, VTrnHdr.cstDispName, 
--                      VTrnHdr.trnhdrRemarks
--FROM         TTrnPym LEFT OUTER JOIN
--                      VTrnHdr ON TTrnPym.trnhdrid = VTrnHdr.trnhdrid AND TTrnPym.bchid = VTrnHdr.bchid
--WHERE     (VTrnHdr.trnhdrid = 38)

SELECT     VTrnHdr.trnhdrid, VTrnHdr.trnhdrCreateDate, VTrnHdr.Creator, VTrnHdr.CardNum, VTrnHdr.trnhdrTaxFee, VTrnHdr.trnhdrPymType, 
                      VTrnHdr.trnhdrServiceFee, VTrnHdr.trnhdrServicePercent, VTrnHdr.trnhdrTaxPercent, VTrnHdr.bchid, VTrnHdr.BillUserName, 
                      VTrnHdr.trnhdrDpstRefid, VTrnHdr.trnhdrRcpStr, VTrnHdr.cstDispName, VTrnHdr.trnhdrRemarks, 
                      CASE WHEN TTrnPym.trnpymType = 18 THEN TTrnPym.trnpymAmt ELSE null END AS dpstAmt, 
                      CASE WHEN TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS collectionAmt, 
                      CASE WHEN TTrnPym.trnpymType = 1 THEN TTrnPym.trnpymAmt ELSE null END AS cashAmt, 
                      CASE WHEN TTrnPym.trnpymType <> 1 and TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS otherAmt, 
                      CASE WHEN VTrnHdr.trnhdrRefNo = N'' THEN 0 ELSE 1 END AS RRGroup, 
                      TPymType.pymtypeName, VTrnHdr.trnhdrRefNo,TTrnPym.trnpymNo
FROM         TTrnPym LEFT OUTER JOIN
                      TPymType ON TTrnPym.pymtypeid = TPymType.pymtypeid  AND TTrnPym.bchid = TPymType.bchid LEFT OUTER JOIN
                      VTrnHdr ON TTrnPym.trnhdrid = VTrnHdr.trnhdrid AND TTrnPym.bchid = VTrnHdr.bchid
WHERE     TTrnPym.trnpymCreateDate BETWEEN @dateFrom AND @dateTo AND VTrnHdr.bchid=@bchid
 order by trnhdrCreateDate;

select * from VTrnHdr where trnhdrid>@trhhdridStart and trnhdrid<=@trhhdridEnd and (trnhdrtype=1 or trnhdrtype=7) and bchid=@bchid order by trnhdrCreateDate;
select * from VTrnFull where trnhdrid>@trhhdridStart and trnhdrid<=@trhhdridEnd and (trnhdrtype=1 or trnhdrtype=7) and bchid=@bchid order by trnhdrCreateDate;
select *,getdate() as Now from TCompany

--

SELECT  VTrnHdr.trnhdrid,trnhdrDpstRefid,trnhdrType,trnhdrRcpStr,trnhdrRefNo,trnhdrCreateDate,Creator,BillUserName,VTrnHdr.bchid,
		CASE WHEN (trnhdrtype=2 or trnhdrtype=6) THEN (trnhdrTotalAmt + trnhdrRoundAmt) ELSE trnhdrRoundAmt END As TtlAmt,
		TTrnPym.trnpymNo 
FROM    VTrnHdr as VTrnHdr LEFT JOIN TTrnPym as TTrnPym 
		ON VTrnHdr.trnhdrid=TTrnPym.trnhdrid AND VTrnHdr.bchid=TTrnPym.bchid AND TTrnPym.trnpymType=18
WHERE   TTrnPym.trnpymNo is null AND VTrnHdr.trnhdrid>@trhhdridStart and VTrnHdr.trnhdrid<=@trhhdridEnd and VTrnHdr.bchid=@bchid
ORDER BY trnhdrCreateDate;

select * from VTrnFull where trnhdrid>@trhhdridStart and trnhdrid<=@trhhdridEnd and (trnhdrtype=2 or trnhdrtype=6) and bchid=@bchid order by trnhdrCreateDate;
select * from VTrnHdr where trnhdrid>@trhhdridStart and trnhdrid<=@trhhdridEnd and (trnhdrtype=4 or trnhdrtype=8) and bchid=@bchid order by trnhdrCreateDate;
select * from VTrnFull where trnhdrid>@trhhdridStart and trnhdrid<=@trhhdridEnd and (trnhdrtype=4 or trnhdrtype=8) and bchid=@bchid order by trnhdrCreateDate;
     ]]></a>.Value



    ''' <summary>
    ''' Seven-result batch for the daily closing prints: {0} and {1} are date expressions (callers
    ''' pass quoted text) and {2} the branch. In order it returns a 'select 0' placeholder, payment
    ''' rows with their headers, type 1 or 7 headers, their VTrnFull lines, TCompany with server
    ''' time, headers lacking a trnpymType 18 payment, and type 2 or 6 lines. That LEFT JOIN keeps
    ''' trnpymType 18 in its ON clause, so 'trnpymNo is null' keeps only the non-matches. BETWEEN
    ''' includes both ends, so a transaction stamped exactly at the end bound counts. TtlAmt is
    ''' trnhdrRoundAmt for types 1 and 7, else trnhdrTotalAmt plus trnhdrRoundAmt.
    ''' </summary>
    Shared szSQL_DailyTrans As String = <a><![CDATA[

--IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

declare @dtTo datetime;
declare @dtFrom datetime;
declare @bchid int;

set @dtFrom=({0});
set @dtTo=({1});
set @bchid={2};

select 0;







 SELECT     VTrnHdr.trnhdrid, VTrnHdr.trnhdrCreateDate, VTrnHdr.Creator, VTrnHdr.CardNum, VTrnHdr.trnhdrTaxFee, VTrnHdr.trnhdrPymType, 
                      VTrnHdr.trnhdrServiceFee, VTrnHdr.trnhdrServicePercent, VTrnHdr.trnhdrTaxPercent, VTrnHdr.bchid, VTrnHdr.BillUserName, 
                      VTrnHdr.trnhdrDpstRefid, VTrnHdr.trnhdrRcpStr, VTrnHdr.cstDispName, VTrnHdr.trnhdrRemarks, 
                      CASE WHEN TTrnPym.trnpymType = 18 THEN TTrnPym.trnpymAmt ELSE null END AS dpstAmt, 
                      CASE WHEN TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS collectionAmt, 
                      CASE WHEN TTrnPym.trnpymType = 1 THEN TTrnPym.trnpymAmt ELSE null END AS cashAmt, 
                      CASE WHEN TTrnPym.trnpymType <> 1 and TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS otherAmt, 
                      CASE WHEN VTrnHdr.trnhdrRefNo = N'' THEN 0 ELSE 1 END AS RRGroup, 
                      TPymType.pymtypeName, VTrnHdr.trnhdrRefNo,TTrnPym.trnpymNo
FROM         TTrnPym LEFT OUTER JOIN
                      TPymType ON TTrnPym.pymtypeid = TPymType.pymtypeid  AND TTrnPym.bchid = TPymType.bchid LEFT OUTER JOIN
                      VTrnHdr ON TTrnPym.trnhdrid = VTrnHdr.trnhdrid AND TTrnPym.bchid = VTrnHdr.bchid
WHERE     trnhdrCreateDate between @dtFrom and  @dtTo and VTrnHdr.bchid=@bchid
 order by trnhdrCreateDate;

select * from VTrnHdr where trnhdrCreateDate between @dtFrom and  @dtTo and (trnhdrtype=1 or trnhdrtype=7) and bchid=@bchid order by trnhdrCreateDate;
select 

[trnhdrid]
      ,[trnhdrCreateDate]

      ,[trnhdrTaxFee]
      ,[trnhdrTotalAmt]
      ,[CreatedUserName]
      ,[trnhdrServiceFee]
      ,[trnhdrPymType]
      ,[PaymentNo]
      ,[trnhdrRoundAmt]
      ,[trnhdrServicePercent]
      ,[trnhdrTaxPercent]
      ,[trnhdrGrossAmt]
      ,[trnhdrCost]
      ,[trndtlDesp1]
      ,[trndtlDesp2]
      ,[trndtlIndex]
      ,[trndtlQty]
      ,[trndtlPrice]
      ,[odrdtlid]
      ,[trndtlCost]
      ,[odrhdrid]
      ,[trndtlid]
      ,[ktnid]
      ,[trndtlDesp3]
      ,[KtnName]
      ,[trnhdrVoidDate]
      ,[trndtlRcpLineAmt]
      ,[trndtlRcpName]
      ,[trndtlCommission]
      ,[trndtlLineAmt]
      ,[trndtlLineType]
      ,[trnhdrDateTrans]
      ,[trnhdrType]
      ,[MachineName]
      ,[cstid]
      ,[ReceiptNo]
      ,[trndtlIsSvcChg]
      ,[trndtlIsGovTax]
      ,[trnhdrRcpid]
      ,[bchid]
      ,[trnhdrCollectDate]
      ,[trnhdrRefNo]
      ,[trnhdrRemarks]
      ,[trnhdrDpstRefid]
      ,[trnhdrRcpStr]
      ,[trnhdrRounding]
      ,[trnhdrVoidRcpStr]
      ,[trnhdrVoidReasonStr]
      ,[trndtlVerifyMethod]
      ,[bchinfoCode]
      ,[trndtlGSTAmt]
      ,[trndtlGSTPercent]
      ,[trndtlGSTCode]
      ,[trndtlGSTLineAmt]
      ,[trndtlGSTInclusive]
      ,[trndtlSvcAmt]
      ,[trnhdrFranchiseId]
 from VTrnFull where trnhdrCreateDate between @dtFrom and  @dtTo and (trnhdrtype=1 or trnhdrtype=7) and bchid=@bchid order by trnhdrCreateDate;
select *,getdate() as Now from TCompany

--
SELECT  VTrnHdr.trnhdrid,trnhdrDpstRefid,trnhdrType,trnhdrRcpStr,trnhdrRefNo,trnhdrCreateDate,Creator,BillUserName,VTrnHdr.bchid,
		CASE WHEN (trnhdrtype=1 or trnhdrtype=7) THEN trnhdrRoundAmt ELSE (trnhdrTotalAmt + trnhdrRoundAmt) END As TtlAmt,
		TTrnPym.trnpymNo 
FROM    VTrnHdr as VTrnHdr LEFT JOIN TTrnPym as TTrnPym 
		ON VTrnHdr.trnhdrid=TTrnPym.trnhdrid AND VTrnHdr.bchid=TTrnPym.bchid AND TTrnPym.trnpymType=18
WHERE   TTrnPym.trnpymNo is null AND trnhdrCreateDate between @dtFrom and  @dtTo and VTrnHdr.bchid=@bchid
ORDER BY trnhdrCreateDate;

select 

[trnhdrid]
      ,[trnhdrCreateDate]

      ,[trnhdrTaxFee]
      ,[trnhdrTotalAmt]
      ,[CreatedUserName]
      ,[trnhdrServiceFee]
      ,[trnhdrPymType]
      ,[PaymentNo]
      ,[trnhdrRoundAmt]
      ,[trnhdrServicePercent]
      ,[trnhdrTaxPercent]
      ,[trnhdrGrossAmt]
      ,[trnhdrCost]
      ,[trndtlDesp1]
      ,[trndtlDesp2]
      ,[trndtlIndex]
      ,[trndtlQty]
      ,[trndtlPrice]
      ,[odrdtlid]
      ,[trndtlCost]
      ,[odrhdrid]
      ,[trndtlid]
      ,[ktnid]
      ,[trndtlDesp3]
      ,[KtnName]
      ,[trnhdrVoidDate]
      ,[trndtlRcpLineAmt]
      ,[trndtlRcpName]
      ,[trndtlCommission]
      ,[trndtlLineAmt]
      ,[trndtlLineType]
      ,[trnhdrDateTrans]
      ,[trnhdrType]
      ,[MachineName]
      ,[cstid]
      ,[ReceiptNo]
      ,[trndtlIsSvcChg]
      ,[trndtlIsGovTax]
      ,[trnhdrRcpid]
      ,[bchid]
      ,[trnhdrCollectDate]
      ,[trnhdrRefNo]
      ,[trnhdrRemarks]
      ,[trnhdrDpstRefid]
      ,[trnhdrRcpStr]
      ,[trnhdrRounding]
      ,[trnhdrVoidRcpStr]
      ,[trnhdrVoidReasonStr]
      ,[trndtlVerifyMethod]
      ,[bchinfoCode]
      ,[trndtlGSTAmt]
      ,[trndtlGSTPercent]
      ,[trndtlGSTCode]
      ,[trndtlGSTLineAmt]
      ,[trndtlGSTInclusive]
      ,[trndtlSvcAmt]
      ,[trnhdrFranchiseId]
	   from VTrnFull where trnhdrCreateDate between @dtFrom and  @dtTo and (trnhdrtype=2 or trnhdrtype=6) and bchid=@bchid order by trnhdrCreateDate;

     

     ]]></a>.Value

    ''' <summary>
    ''' Two-result totals batch with the same {0}, {1}, {2} placeholders as szSQL_DailyTrans. It
    ''' returns first the sum of payments other than trnpymType 18 in the window, 0 through ISNULL
    ''' when there are none. It then returns the TtlAmt sum over headers without a trnpymType 18
    ''' payment, computed as in szSQL_DailyTrans. Rows pass through #temptable. The leading
    ''' OBJECT_ID check drops a copy left on the same connection by a run that stopped before its
    ''' closing DROP, since SELECT INTO fails when the table already exists.
    ''' </summary>
    Public Shared szSQL_TotalSalesAndCash As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

declare @dtTo datetime;
declare @dtFrom datetime;
declare @bchid int;

set @dtFrom=({0});
set @dtTo=({1});
set @bchid={2};

SELECT      ISNULL(SUM(trnpymAmt),0) AS collectionAmt
FROM        VTrnPym
WHERE       trnpymType<>18 AND trnhdrCreateDate between @dtFrom and  @dtTo and bchid=@bchid;


SELECT  VTrnHdr.trnhdrid,trnhdrDpstRefid,trnhdrType,trnhdrRcpStr,trnhdrRefNo,trnhdrCreateDate,Creator,BillUserName,VTrnHdr.bchid,
		CASE WHEN (trnhdrtype=1 or trnhdrtype=7) THEN trnhdrRoundAmt ELSE (trnhdrTotalAmt + trnhdrRoundAmt) END As TtlAmt,
		TTrnPym.trnpymNo
INTO    #temptable
FROM    VTrnHdr as VTrnHdr LEFT JOIN TTrnPym as TTrnPym 
		ON VTrnHdr.trnhdrid=TTrnPym.trnhdrid AND VTrnHdr.bchid=TTrnPym.bchid AND TTrnPym.trnpymType=18
WHERE   TTrnPym.trnpymNo is null AND trnhdrCreateDate between @dtFrom and  @dtTo and VTrnHdr.bchid=@bchid;

SELECT ISNULL(SUM(TtlAmt),0) as TotalSales FROM #temptable;

DROP TABLE #temptable; 

     ]]></a>.Value

    ''' <summary>
    ''' Fixed rewrite with no placeholders for TTrnDtl lines of type 2 headers whose trnhdrDpstRefid
    ''' is null; it also sets comInt32 to 1 for TCommon comid 85. Prices are multiplied by 1.06 and
    ''' rounded to cents. They are then nudged by the last character of the price's text to a 0 or 5
    ''' ending: 1 or 6 minus 0.01, 2 or 7 minus 0.02, 3 or 8 plus 0.02, 4 or 9 plus 0.01 (7.00 gives
    ''' 7.42, then 7.40). Each nudge lands on 0 or 5, so later statements never match an adjusted
    ''' line. Line GST becomes amount*6/106, and header totals are re-summed with trnhdrRoundAmt
    ''' subtracted. Nothing in the WHERE clauses separates converted lines, so each run multiplies
    ''' again.
    ''' </summary>
    Public Shared szSQL_UpdateDepositForGST As String = <a><![CDATA[
Update TCommon SET comInt32=1 where comid=85

Update dtl SET  dtl.trndtlGSTCode=N'SR', dtl.trndtlGSTPercent=6, 
                dtl.trndtlGSTInclusive=1, dtl.trndtlPrice=ROUND((trndtlPrice*1.06),2)
FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid
WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null 


Update dtl SET dtl.trndtlPrice=dtl.trndtlPrice-0.01 FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null AND (RIGHT(dtl.trndtlPrice,1)=1 OR RIGHT(dtl.trndtlPrice,1)=6)
Update dtl SET dtl.trndtlPrice=dtl.trndtlPrice-0.02 FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null AND (RIGHT(dtl.trndtlPrice,1)=2 OR RIGHT(dtl.trndtlPrice,1)=7)
Update dtl SET dtl.trndtlPrice=dtl.trndtlPrice+0.02 FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null AND (RIGHT(dtl.trndtlPrice,1)=3 OR RIGHT(dtl.trndtlPrice,1)=8)
Update dtl SET dtl.trndtlPrice=dtl.trndtlPrice+0.01 FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null AND (RIGHT(dtl.trndtlPrice,1)=4 OR RIGHT(dtl.trndtlPrice,1)=9)


Update dtl SET  dtl.trndtlGSTAmt=(dtl.trndtlQty*dtl.trndtlPrice)*6/106, 
				dtl.trndtlRcpLineAmt = dtl.trndtlQty*dtl.trndtlPrice, 
				dtl.trndtlGSTLineAmt = dtl.trndtlQty*dtl.trndtlPrice
FROM TTrnDtl dtl LEFT JOIN TTrnHdr hdr ON dtl.trnhdrid=hdr.trnhdrid AND dtl.bchid=hdr.bchid
WHERE hdr.trnhdrType=2 and hdr.trnhdrDpstRefid is null 

Update TTrnHdr SET	trnhdrTaxPercent=6, 
					trnhdrTaxFee=(SELECT SUM(trndtlGSTAmt) FROM TTrnDtl as b WHERE b.trnhdrid=TTrnHdr.trnhdrid and b.bchid=TTrnHdr.bchid), 
					trnhdrGrossAmt=(SELECT SUM(trndtlRcpLineAmt) FROM TTrnDtl as c WHERE c.trnhdrid=TTrnHdr.trnhdrid and c.bchid=TTrnHdr.bchid), 
					trnhdrTotalAmt=(SELECT SUM(trndtlRcpLineAmt) FROM TTrnDtl as c WHERE c.trnhdrid=TTrnHdr.trnhdrid and c.bchid=TTrnHdr.bchid)-trnhdrRoundAmt
WHERE trnhdrType=2 and trnhdrDpstRefid is null 


     ]]></a>.Value

    ''' <summary>
    ''' Prints the daily closing report for today, or for a day or range picked in the dialog, for
    ''' the branch in mdConst.gnBchid. Both bounds go through clsCommon.GetDayShiftedTime before
    ''' being formatted into szSQL_DailyTrans. The seven result tables are then renamed by position
    ''' to the names the TypeRptDailyClosing layout binds to, and a one-row ReportInfo table carries
    ''' the title.
    ''' </summary>
    Public Sub PrintDailyReport(fParent As Form, bToday As Boolean)
        Dim rpt As clsPrintDevRpt
        Dim dr As DataRow
        Dim ds As DataSet
        Dim dtFrom, dtFromShift, dtToShift, dtTo As Date
        Dim szSQL As String
        Dim szTitle As String = ""
        ds = New DataSet
        ' Today means local midnight of day D to midnight of D+1, so dtTo is the start of tomorrow
        ' before any shifting.
        If bToday Then
            dtFrom = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
            dtTo = dtFrom.AddDays(1)
        ElseIf Not SelectDate(fParent, dtFrom, dtTo) Then
            Exit Sub
        End If
        ' True and False tell GetDayShiftedTime which end of the range it handles. The query uses
        ' only these shifted values, while the title shows the unshifted dates.
        dtFromShift = clsCommon.GetDayShiftedTime(dtFrom, True)
        dtToShift = clsCommon.GetDayShiftedTime(dtTo, False)
        ' The title follows _bTo rather than bToday. It shows one dd/MM/yyyy date in parentheses,
        ' or 'from To to' when the toggle is on.
        If Not _bTo Then
            szTitle = "(" & dtFrom.ToString("dd/MM/yyyy") & ")"
        Else
            szTitle = "(" & dtFrom.ToString("dd/MM/yyyy")
            szTitle = szTitle & " To " & dtTo.ToString("dd/MM/yyyy") & ")"
        End If
        ds.EnforceConstraints = False
        ' The dates go in as quoted 'yyyy-MM-dd HH:mm:ss' text, so the template's set
        ' @dtFrom=('...') is converted to datetime by SQL Server; {2} receives the branch id as a
        ' number.
        szSQL = String.Format(szSQL_DailyTrans, "'" & dtFromShift.ToString("yyyy-MM-dd HH:mm:ss") & "'", "'" & dtToShift.ToString("yyyy-MM-dd HH:mm:ss") & "'", mdConst.gnBchid) & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' Table 0 is the template's 'select 0' placeholder. It is emptied and named tmp so the
        ' named tables keep fixed positions 1 to 6.
        ds.Tables(0).Clear()
        ds.Tables(0).TableName = "tmp"
        ' Names bind by position to the layout: VTrnHdr gets the payment-with-header rows and
        ' VTrnInv the type 1 or 7 headers. VTrnFull gets their lines, TSalesReport the headers
        ' without a trnpymType 18 payment, and VDpstFull the type 2 or 6 lines.
        ds.Tables(1).TableName = "VTrnHdr"
        ds.Tables(2).TableName = "VTrnInv"
        ds.Tables(3).TableName = "VTrnFull"
        ds.Tables(4).TableName = "TCompany"
        ds.Tables(5).TableName = "TSalesReport"
        ds.Tables(6).TableName = "VDpstFull"
        ' ReportInfo is built locally with one text column and one row, so the layout can print
        ' the title without a query.
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportTitle")
        dr = ds.Tables("ReportInfo").NewRow()
        ' The report name plus the parenthesised date part is the whole title; PrintDailyReportHQ
        ' adds the branch id.
        dr("ReportTitle") = "Daily Closing Report " & szTitle
        ds.Tables("ReportInfo").Rows.Add(dr)
        ds.EnforceConstraints = False
        rpt = New clsPrintDevRpt
        ' Registry value xmlDesign '1' opens the designer on this data first and then still
        ' prints. '2' passes False as the fourth DevReportPrint argument, and any other value
        ' passes True.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            rpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing)
        End If
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, False, True, "")
        Else
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, True, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Same daily closing print as PrintDailyReport, but for a given branch and given dates, with
    ''' no dialog and no use of _bTo. The branch id also appears in the title.
    ''' </summary>
    Public Sub PrintDailyReportHQ(fParent As Form, dateFrom As Date, dateTo As Date, bchid As Integer)
        Dim rpt As clsPrintDevRpt
        Dim dr As DataRow
        Dim ds As DataSet
        Dim dtFromShift, dtToShift As Date
        Dim szSQL As String
        Dim szTitle As String = ""
        ds = New DataSet
        ' Callers' dates are shifted exactly as in PrintDailyReport, so the same day boundaries
        ' apply to both entry points.
        dtFromShift = clsCommon.GetDayShiftedTime(dateFrom, True)
        dtToShift = clsCommon.GetDayShiftedTime(dateTo, False)
        ' Compares full Date values, so the single-date title appears only when both arguments
        ' carry the same day and time. Different days, or one day with different times, get the
        ' range title.
        If dateFrom = dateTo Then
            szTitle = "(" & dateFrom.ToString("dd/MM/yyyy") & ")"
        Else
            szTitle = "(" & dateFrom.ToString("dd/MM/yyyy")
            szTitle = szTitle & " To " & dateTo.ToString("dd/MM/yyyy") & ")"
        End If
        ds.EnforceConstraints = False
        ' Same template and table layout as PrintDailyReport, with the bchid argument in place of
        ' mdConst.gnBchid.
        szSQL = String.Format(szSQL_DailyTrans, "'" & dtFromShift.ToString("yyyy-MM-dd HH:mm:ss") & "'", "'" & dtToShift.ToString("yyyy-MM-dd HH:mm:ss") & "'", bchid) & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).Clear()
        ds.Tables(0).TableName = "tmp"
        ds.Tables(1).TableName = "VTrnHdr"
        ds.Tables(2).TableName = "VTrnInv"
        ds.Tables(3).TableName = "VTrnFull"
        ds.Tables(4).TableName = "TCompany"
        ds.Tables(5).TableName = "TSalesReport"
        ds.Tables(6).TableName = "VDpstFull"
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportTitle")
        dr = ds.Tables("ReportInfo").NewRow()
        ' The branch id in parentheses goes before the date part, telling branch reports apart
        ' when several are printed.
        dr("ReportTitle") = "Daily Closing Report(" & CStr(bchid) & ") " & szTitle
        ds.Tables("ReportInfo").Rows.Add(dr)
        ds.EnforceConstraints = False
        rpt = New clsPrintDevRpt
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            rpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing)
        End If
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, False, True, "")
        Else
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, True, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Prints the closing report for one batch, or with bEOD the EOD report, in two phases. It
    ''' first reads the trnhdrid range from TChrTrn, then runs szSQL_TransByIDRange on it. A failed
    ''' lookup shows a message box and returns before any report query runs.
    ''' </summary>
    Public Sub PrintEODReport(fParent As Form, BatchNo As Integer, bchid As Integer, bEOD As Boolean)
        Dim rpt As clsPrintDevRpt
        Dim dr As DataRow
        Dim ds As DataSet
        Dim nEndID, nStartID As Integer
        Dim szSQL As String
        Dim szTitle As String = ""
        ds = New DataSet
        If bEOD Then
            szTitle = "EOD Report(" & CStr(bchid) & ")"
            ' Takes the newest two EOD rows of this branch at or below BatchNo, by chrtrndbid. The
            ' newest gives the end id and the one before it the start. Rows holding 820 and 500
            ' give start 500 and end 820, so headers 501 to 820 are reported. Numbers are
            ' concatenated straight into the SQL text.
            szSQL = " SELECT TOP 2 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch<=" & BatchNo & " and chrtrnType=" & mdConst.enumChrType.TypeEOD & " and bchid=" & bchid & " order by chrtrndbid desc"
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ' Only one EOD row means nothing earlier exists, so the range starts from 0 and
            ' includes every id up to that row's value.
            If ds.Tables(0).Rows.Count = 1 Then
                nStartID = 0
                nEndID = CInt(mdUtil.mdVal(ds.Tables(0).AsEnumerable().ElementAtOrDefault(0)(0)))
            ElseIf ds.Tables(0).Rows.Count = 2 Then
                ' Row 1 is the older row because of the descending chrtrndbid order; the first
                ' column of each row holds chrtrnLasttrnhdrid.
                nStartID = CInt(mdUtil.mdVal(ds.Tables(0).AsEnumerable().ElementAtOrDefault(1)(0)))
                nEndID = CInt(mdUtil.mdVal(ds.Tables(0).AsEnumerable().ElementAtOrDefault(0)(0)))
            Else
                ' No EOD row at or below BatchNo for this branch means no range can be formed, so
                ' nothing is printed.
                MsgBox("Error to Print EOD Report", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Else
            szTitle = "Closing Report(" & CStr(bchid) & ")"
            ' Two statements in one batch return two tables: table 0 holds the TypeOpen row of
            ' this batch and table 1 the TypeClose row.
            szSQL = " SELECT chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & BatchNo & " and chrtrnType=" & mdConst.enumChrType.TypeOpen & " and bchid=" & bchid
            szSQL = szSQL & " SELECT chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & BatchNo & " and chrtrnType=" & mdConst.enumChrType.TypeClose & " and bchid=" & bchid
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ' Zero rows, or more than one for the same batch and branch, stop the print with a
            ' message naming which row is missing.
            If ds.Tables(0).Rows.Count = 1 Then
                nStartID = CInt(mdUtil.mdVal(ds.Tables(0).AsEnumerable().ElementAtOrDefault(0)(0)))
            Else
                MsgBox("Openning Cash Not Found", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If ds.Tables(1).Rows.Count = 1 Then
                nEndID = CInt(mdUtil.mdVal(ds.Tables(1).AsEnumerable().ElementAtOrDefault(0)(0)))
            Else
                MsgBox("Closing Cash Not Found", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If
        ' The lookup DataSet is discarded and a fresh one used, so the range query's results start
        ' at table 0.
        ds.Clear()
        ds.Dispose()
        ds = New DataSet
        ds.EnforceConstraints = False
        ' Placeholders are start and end ids, branch, 1 or 0 for EOD mode, and BatchNo. The
        ' template uses BatchNo only to find the date window of its payment result set.
        szSQL = String.Format(szSQL_TransByIDRange, nStartID, nEndID, bchid, If(bEOD, 1, 0), BatchNo) & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' Nine results, named in order: the placeholder, payments in the window, type 1 or 7
        ' headers and lines in the id range, and TCompany. Then come headers without a trnpymType
        ' 18 payment, type 2 or 6 lines, and type 4 or 8 headers and lines, which land in VInvHdr
        ' and VInvFull.
        ds.Tables(0).Clear()
        ds.Tables(0).TableName = "tmp"
        ds.Tables(1).TableName = "VTrnHdr"
        ds.Tables(2).TableName = "VTrnInv"
        ds.Tables(3).TableName = "VTrnFull"
        ds.Tables(4).TableName = "TCompany"
        ds.Tables(5).TableName = "TSalesReport"
        ds.Tables(6).TableName = "VDpstFull"
        ds.Tables(7).TableName = "VInvHdr"
        ds.Tables(8).TableName = "VInvFull"
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportTitle")
        dr = ds.Tables("ReportInfo").NewRow()
        ' The title holds only the report kind and branch id; neither the batch number nor the id
        ' range appears in it.
        dr("ReportTitle") = szTitle
        ds.Tables("ReportInfo").Rows.Add(dr)
        ds.EnforceConstraints = False
        rpt = New clsPrintDevRpt
        ' Same design and print switch as the daily reports, and the same TypeRptDailyClosing
        ' layout serves both the EOD and the closing report.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            rpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing)
        End If
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, False, True, "")
        Else
            rpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptDailyClosing, True, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Asks for the report day or range with dlgRptDateSel, opened on the last range chosen here
    ''' (today the first time). Cancel returns False; without the TO toggle the range is one day.
    ''' </summary>
    Private Function SelectDate(ByVal fParent As Form, ByRef dtFromTmp As Date, ByRef dtToTmp As Date) As Boolean
        Dim f As New dlgRptDateSel
        ' Date is a value type, so comparing with Nothing tests for the default Date. That default
        ' means no earlier choice, and the dialog opens on Now.
        f._dtFrom = If(_dtFrom = Nothing, Now, _dtFrom)
        f._dtTo = If(_dtTo = Nothing, Now, _dtTo)
        f._bTo = _bTo
        ' Only Cancel counts as abort. Any other dialog result is taken as acceptance, and the
        ' chosen values are kept for the next call.
        If f.ShowDialog(fParent) = DialogResult.Cancel Then Return False
        _dtFrom = f._dtFrom
        _dtTo = f._dtTo
        _bTo = f._bTo
        dtFromTmp = _dtFrom
        ' With the toggle off, the end date is the From date, so callers receive a one-day range
        ' and shift both ends themselves.
        dtToTmp = If(_bTo, _dtTo, _dtFrom)
        Return True
    End Function
End Class
