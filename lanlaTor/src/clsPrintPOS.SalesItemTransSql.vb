' Holds the single SQL Server batch that GetSalesItemTrans fills with String.Format and runs in
' one fill, so every report table comes back from one round trip. The batch first sets its
' variables from the format arguments and derives a transaction header id range. It then runs a
' fixed series of SELECT statements, and GetSalesItemTrans names their result sets by position.
' Table variables and a cursor build intermediate sums that come out only through later SELECTs.
' Each IF/ELSE pair that holds a SELECT returns exactly one result set on either branch, so the
' table count, and with it the names, stays the same whatever the inputs.
Imports System
Imports System.IO.Ports

Partial Public Class clsPrintPOS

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

 declare @DiscountID int;
 declare @ChargesID int;
 
 set @DiscountID=ISNULL((SELECT TOP 1 stoitmid FROM TStoItmAcc WHERE stoitmCode='DISCOUNT'),-1);
 set @ChargesID=ISNULL((SELECT TOP 1 stoitmid FROM TStoItmAcc WHERE stoitmCode='EXTRA CHARGES'),-1);

 set @BatchNo={0};
 set @BatchFrom={10};
 set @MachineName=N'{1}';
 set @CashierMachineName=N'{7}';
 set @dtFrom=({2});
 set @dtTo=ISNULL(({3}), GETDATE());
 set @bEOD={11};
 

-- select chrtrnCreateTime from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo
 --set @BatchNo=1
 --set @MachineName=N'MAIN'


if(@bEOD=0) begin;

    set @trhhdridStart=(select chrtrnLasttrnhdrid from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo);
    if (@BatchNo=1) begin 
        if @trhhdridStart is null or @trhhdridStart=1 begin set @trhhdridStart=0 end ;
    end else begin
        if @trhhdridStart is null begin set @trhhdridStart=0 end ;
    end

    select @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where   MachineName=@CashierMachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo);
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
        set @trhhdridStart=(Select top 1 chrtrnLasttrnhdrid from VChrTrn where  chrtrnBatch=@BatchFrom-1 and chrtrnType=6 );
        if (@BatchFrom-1=1) begin 
            if @trhhdridStart is null or @trhhdridStart=1 begin set @trhhdridStart=0 end ;
         end else begin
            if @trhhdridStart is null begin set @trhhdridStart=0 end ;
         end
    end;



    select @trhhdridEnd=(select top 1 chrtrnLasttrnhdrid from VChrTrn where   chrtrnType=6 and chrtrnBatch=@BatchNo);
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
select rank() OVER (ORDER BY th.trnhdrid) as rank,case when th.trnhdrVoidDate is null then '' else 'void' end as 'void', th.trnhdrRcpStr as RcpNum
,th.OrderNoDisp,th.Creator,th.trnhdrCreateDate,th.trnhdrRoundAmt,th.trnhdrVoidUserName 
, tp.trnpymType, tp.trnpymType as pymType, tp.trnpymAmt, th.trnhdrType
from VTrnHdr th LEFT OUTER JOIN TTrnPym tp ON th.trnhdrid = tp.trnhdrid where {5} order by rank

select pymtypeName,(trnpymAmt),trnpymNo,trnpymIssuerName,trnpymInvNo from VTrnPym where  {4}  and (trnpymType<>1) and trnknkoffid is null order by pymtypeName

select pymtypeName,SUM(trnpymAmt) as 'Amount',count(*) as 'Qty',pymtypeExpenses from VTrnPym  where {4} and trnknkoffid is null  group by pymtypeName,pymtypeExpenses

select isnull(SUM(trnpymAmt),0) as 'TotalAmount' from VTrnPym where  {4}  and (trnpymType=1) and trnknkoffid is null

--Tbl 9
select Desp1 as Item,Desp3  as [Description],sum(trndtlQty) as Qty,SUM(trndtlCost) as Cost,sum(trndtlPrice*trndtlQty) as Amount from VTrnDtl  where     {4}  and trnhdrVoidDate is null  group by Desp1,Desp3,trndtlPrice  order by Desp1
select Desp1 as Item,sum(trndtlQty) as Qty,SUM(trndtlCost) as Cost,sum(trndtlRcpLineAmt) as Amount from VTrnDtl  where    {4}   and trnhdrVoidDate is null  group by Desp1  order by Desp1

--Tbl 11
--select IsNull(SUM(ROUND(trnpymAmt,2)),0) as 'TotalAmount',Count(*) as 'Qty' from VTrnPym where   trnhdrVoidDate is  null and  {4}

select IsNull(SUM(ROUND(trnhdrTotalAmt,2)),0) as 'TotaltrnhdrTotalAmt',IsNull(ROUND(SUM(trnhdrServiceFee),2),0) as 'TotaltrnhdrServiceFee'
,IsNull(ROUND(SUM(trnhdrTaxFee),2),0) as 'TotaltrnhdrTaxFee',IsNull(SUM(ROUND(trnhdrGrossAmt,2)),0) as 'TotaltrnhdrGrossAmt'
,IsNull(SUM(ROUND(trnhdrRoundAmt,2)),0) as 'TotaltrnhdrRoundAmt',Count(*) as 'Qty'
, IsNull(SUM(ROUND(trnhdrMinusAmtBeforeTax,2)),0) as 'MinusAmtBeforeTax'
, IsNull(SUM(ROUND(trnhdrMinusAmtAfterTax,2)),0) as 'MinusAmtAfterTax'
from VTrnHdr where   {4}



------------------------------------------------------------------

DECLARE @OutCat TABLE ( ItemCount int, ItemAmount money, catid  int, catName nvarchar(500), catType int, ktnid int, ktnName nvarchar(4000))

INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select sum(trndtlQty), sum(trndtlRcpLineAmt),catitmid,CatName,0,VTrnDtl.ktnid,VTrnDtl.ktnName from VTrnDtl LEFT OUTER JOIN
                      TMnCat ON VTrnDtl.catitmid = TMnCat.mncatid where isnull(VTrnDtl.mnitmid,0)>0  
                      and   trnhdrVoidDate is  null and  {4} and trnhdrVoidDate is null 
group by catitmid,CatName,catitmid,mncatIndex,VTrnDtl.ktnName,VTrnDtl.ktnid)
ORDER BY catitmid,mncatIndex

INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select sum(trndtlQty), sum(trndtlRcpLineAmt),catitmid,CatName,1,VTrnDtl.ktnid,VTrnDtl.ktnName from VTrnDtl LEFT OUTER JOIN
                      TStoItmCat ON VTrnDtl.catitmid = TStoItmCat.stoitmCatid where isnull(VTrnDtl.stoitmid,0)>0  
                      and   trnhdrVoidDate is  null {15} and  {4} and trnhdrVoidDate is null 
group by catitmid,CatName,catitmid,stoitmCatIndex,VTrnDtl.ktnName,VTrnDtl.ktnid)
ORDER BY catitmid,stoitmCatIndex


INSERT INTO @OutCat (ItemCount, ItemAmount,catid,catName,catType, ktnid,ktnName)
(select SUM(trndtlQty),SUM(trndtlRcpLineAmt),0,'',2,ktnid,ktnName from VTrnDtl  where isnull(VTrnDtl.mnitmid,0)=0  and isnull(VTrnDtl.stoitmid,0)=0 and   trnhdrVoidDate is  null 
 and  {4}  and trnhdrVoidDate is null 
group by ktnid,ktnName)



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
where trnhdrVoidDate is null and VTrnFull.trndtlCommission>0 and {4}
GROUP BY VTrnFull.OrderByUser, trndtlDesp1 order by VTrnFull.OrderByUser

-- Tbl 19
SELECT     VTrnFull.OrderByUser, SUM(VTrnFull.trndtlCommission) AS Commission, SUM(VTrnFull.trndtlQty) 
                      AS Qty
FROM         VTrnFull 
where trnhdrVoidDate is null and VTrnFull.trndtlCommission>0 and {4}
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
select  isnull(KtnName,'') as KtnName,IsNull(SUM(trndtlQty),0) as 'Qty', IsNull(SUM(trndtlRcpLineAmt),0) as 'Amount' from VTrnDtl where trnhdrVoidDate is  null {15} and  {4} group by KtnName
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
	select @ItemQty as 'TotalItemQty', SUM(trndtlRcpLineAmt)/@ItemQty as 'AvgSpent' from VTrnFull  where    trnhdrVoidDate is  null and   {4}  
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
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where  {4} and (pymtypeid<>1) and trnknkoffid is null group by pymtypeName
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where  {4} and (pymtypeid=1) and trnknkoffid is null group by pymtypeName

------TAX----------
-- Tbl 43
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrServiceFee),0) as 'ServiceFee' , trnhdrServicePercent from VTrnHdr where  {4}   and (trnhdrServiceFee<>0) GROUP BY trnhdrServicePercent
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrTaxFee),0) as 'GovFee',trnhdrTaxPercent from VTrnHdr where  {4}   and (trnhdrTaxFee<>0) GROUP BY trnhdrTaxPercent

        
------Discount--------
-- Tbl 45
select  [trndtlPropMinusPercent] as 'FixPercent',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlRcpLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusPercent] <> 0  and trnhdrVoidDate is  null and  {4} group by [trndtlPropMinusPercent] order by [trndtlPropMinusPercent] desc
select  [trndtlPropMinusAmt] as 'FixAmount',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlRcpLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusAmt] <> 0  and trnhdrVoidDate is  null and  {4}  group by [trndtlPropMinusAmt] order by [trndtlPropMinusAmt] desc

------Chr--------
-- Tbl 47
declare @TotalSales money
declare @TotalTrans int
declare @chrtrnUserName nvarchar(255)
DECLARE @tmpStart int;
DECLARE @tmpEnd int;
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



	        set @tmpStart=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where chrtrnBatch=@chrtrnBatch and MachineName=@chrtrnMachineName and chrtrnType=1);

	        if @tmpStart<>-1 begin;
		        set @tmpEnd=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where  MachineName=@chrtrnMachineName and chrtrnBatch=@chrtrnBatch and chrtrnType=2);
		        if @tmpEnd>-1 begin;
			        set @TotalSales=(select   IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where trnhdrVoidDate is  null and  MachineName=@chrtrnMachineName and  trnhdrid > @tmpStart and trnhdrid <= @tmpEnd and trnhdrType<>4 and trnhdrType<>8 );
			        set @TotalTrans=(select   count(*) from VTrnHdr where trnhdrVoidDate is  null  and  MachineName=@chrtrnMachineName and   trnhdrid > @tmpStart and trnhdrid <= @tmpEnd and trnhdrType<>4 and trnhdrType<>8 );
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


----Deposit----

--Tbl 49

select IsNull(SUM(ROUND(trnhdrTotalAmt,2)),0) as 'TotaltrnhdrTotalAmt',IsNull(ROUND(SUM(trnhdrServiceFee),2),0) as 'TotaltrnhdrServiceFee'
,IsNull(ROUND(SUM(trnhdrTaxFee),2),0) as 'TotaltrnhdrTaxFee',IsNull(SUM(ROUND(trnhdrGrossAmt,2)),0) as 'TotaltrnhdrGrossAmt'
,IsNull(SUM(ROUND(trnhdrRoundAmt,2)),0) as 'TotaltrnhdrRoundAmt',Count(*) as 'Qty'
, IsNull(SUM(ROUND(trnhdrMinusAmtBeforeTax,2)),0) as 'MinusAmtBeforeTax'
, IsNull(SUM(ROUND(trnhdrMinusAmtAfterTax,2)),0) as 'MinusAmtAfterTax'
from VTrnHdr where  {12}

--Tbl 50
select rank() OVER (ORDER BY th.trnhdrid) as rank,case when th.trnhdrVoidDate is null then '' else 'void' end as 'void', th.trnhdrRcpStr as RcpNum
,th.OrderNoDisp,th.Creator,th.trnhdrCreateDate,th.trnhdrRoundAmt,th.trnhdrVoidUserName 
, tp.trnpymType, tp.trnpymType as pymType, tp.trnpymAmt
from VTrnHdr th RIGHT OUTER JOIN TTrnPym tp ON th.trnhdrid = tp.trnhdrid where {14} order by rank

--Tbl 51
select pymtypeName,(trnpymAmt),trnpymNo,trnpymIssuerName,trnpymInvNo from VTrnPym where {12} and (trnpymType<>1) and trnknkoffid is null order by pymtypeName

--Tbl 52
select pymtypeName,SUM(trnpymAmt) as 'Amount',count(*) as 'Qty',pymtypeExpenses from VTrnPym  where {12} and trnknkoffid is null  group by pymtypeName,pymtypeExpenses

--Tbl 53
select isnull(SUM(trnpymAmt),0) as 'TotalAmount' from VTrnPym where {12}  and (trnpymType=1) and trnknkoffid is null

--Tbl 54 Discount and Extra Chargers
select  trndtlLineType, IsNull(SUM(trndtlQty),0) as 'Qty', IsNull(SUM(trndtlRcpLineAmt),0) as 'Amount' from VTrnDtl where trnhdrVoidDate is  null AND trndtlLineType IN (9,12) and  {4} group by trndtlLineType

-- Tbl 55, Log
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalReprintDepartment' from VLog  where  LogTypeid=8 and  LogTime between @dtFrom and @dtTo  {8}


-- Tbl 56, Discount Transaction
SELECT trnhdrCreateDate, trnhdrRcpStr as RcpNum, trndtlRcpLineAmt, case when trnhdrVoidDate is null then '' else 'void' end as 'void' FROM VTrnFull WHERE {4} AND stoitmid=@DiscountID
UNION ALL
SELECT trnhdrCreateDate, trnhdrRcpStr as RcpNum, -((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlRcpLineAmt]) as 'trndtlRcpLineAmt', case when trnhdrVoidDate is null then '' else 'void' end as 'void' FROM VTrnFull WHERE ([trndtlPropMinusPercent] <> 0 OR [trndtlPropMinusAmt] <> 0) AND {4} 

-- Tbl 57, Extra Charges Transaction
SELECT trnhdrCreateDate, trnhdrRcpStr as RcpNum, trndtlRcpLineAmt, case when trnhdrVoidDate is null then '' else 'void' end as 'void' FROM VTrnFull WHERE {4} AND stoitmid=@ChargesID


----Invoice----

--Tbl 58
select IsNull(SUM(ROUND(trnhdrTotalAmt,2)),0) as 'TotaltrnhdrTotalAmt',IsNull(ROUND(SUM(trnhdrServiceFee),2),0) as 'TotaltrnhdrServiceFee'
,IsNull(ROUND(SUM(trnhdrTaxFee),2),0) as 'TotaltrnhdrTaxFee',IsNull(SUM(ROUND(trnhdrGrossAmt,2)),0) as 'TotaltrnhdrGrossAmt'
,IsNull(SUM(ROUND(trnhdrRoundAmt,2)),0) as 'TotaltrnhdrRoundAmt',Count(*) as 'Qty'
, IsNull(SUM(ROUND(trnhdrMinusAmtBeforeTax,2)),0) as 'MinusAmtBeforeTax'
, IsNull(SUM(ROUND(trnhdrMinusAmtAfterTax,2)),0) as 'MinusAmtAfterTax'
from VTrnHdr where  {16}

--Tbl 59
SELECT * FROM VTrnKnkOff where {17}

--Tbl 60
SELECT pymtypeName, SUM(trnpymAmt) as amount from VTrnKnkOffMapPym where {17} and (trnpymType<>1) group by pymtypeName order by pymtypeName

--Tbl 61
select isnull(SUM(trnpymAmt),0) as 'TotalAmount' from VTrnKnkOffMapPym where {17} and (trnpymType=1)

--Tbl 62 Invoice Outstanding Amount as at date
SELECT GETDATE() as DateAsAt, ISNULL((SELECT SUM(trnhdrRoundAmt) FROM TTrnHdr WHERE trnhdrType IN (4,8)),0) - ISNULL((SELECT SUM(trnknkoffTotalAmt) FROM TTrnKnkOff),0) as 'Amt'

--Tbl 63 Stock Balance Amount as at date
SELECT GETDATE() as DateAsAt, ROUND(SUM(ISNULL(StoTransQty,0)*ISNULL(stoitmMvAvg,0)),2) as 'Amt' FROM TStoTrans LEFT JOIN TStoItmMvg ON TStoTrans.stoitmid=TStoItmMvg.stoitmid AND TStoTrans.bchid=TStoItmMvg.bchid

--Tbl 64
if(@bEOD=0) begin;
    SELECT 1;
end else begin;
	SELECT TOP 1 * FROM VChrTrn WHERE chrtrnType=6 AND chrtrnBatch<@BatchNo ORDER BY chrtrndbid desc
END;

--Tbl 65
SELECT stoitmid, stoitmName, SUM(StoTransQty) as 'QTY' FROM VStoTrans 
WHERE StoTransType=25 AND DATEADD(MINUTE,{18},StoTransCreateDate) between @dtFrom and @dtTo
GROUP BY stoitmid, stoitmName
ORDER BY stoitmName

--Tbl 66
select pymtypeName,SUM(trnpymAmt) as 'Amount', count(*) as 'Qty', pymtypeExpenses from VTrnPym  where {13} and trnknkoffid is null  group by pymtypeName,pymtypeExpenses

--Tbl 67
select pymtypeName, trnpymIssuerName, SUM(trnpymAmt) as 'Amount', count(*) as 'Qty' from VTrnPym  where {4} and trnpymIssuerName<>'' and trnknkoffid is null  group by pymtypeName, trnpymIssuerName

--Tbl 68
select pymtypeName, trnpymIssuerName, SUM(trnpymAmt) as 'Amount', count(*) as 'Qty' from VTrnPym  where {12} and trnpymIssuerName<>'' and trnknkoffid is null  group by pymtypeName, trnpymIssuerName

     ]]></a>.Value


End Class
