' Holds the receipt and report printer's settings, two SQL templates for the printer and summary
' report, and the optional sending of an HTML copy of a printout as a chat message. The
' constructor reads the chat tokens from TCommon and keeps sending switched on only when at least
' one token is set; only then does it create the shared _szCss and _szHtml builders.
' SendToPostchat appends a stylesheet to _szCss and builds a page shell. It then starts a thread
' that runs SetPatchParameter, which merges _szCss and _szHtml into the shell and sends the page.
' The two StartPrint overloads only forward to StartPrintMain with default arguments.
#Region "Import"

Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Text

#End Region

Partial Public Class clsPrintPOS
#Region "Declare"
    Dim _szPrintTitle As String = ""
    Dim _szOrderNum As String = ""
    Dim _szSrcTable As String = ""
    Dim _szDstTable As String = ""
    Dim _bShowKtnName As Boolean = False
    Dim _bShowPax As Boolean = False

    Dim _bEOD As Boolean = False


    Dim _bDraw As Boolean = True

    Dim _szPntName As String = ""
    Dim _szTablePropCode As String = ""
    Dim _bDemo As Boolean = False
    ''' <summary>
    ''' Starts at the Comma member of enumPropListType until set otherwise.
    ''' </summary>
    Dim _nPropListType As mdConst.enumPropListType = mdConst.enumPropListType.Comma
    Dim _nStyle1 As Integer = 0
    Dim _nStyle2 As Integer = 0
    Dim _nTotalPage As Integer = 0

    Dim _nPrevTop As Integer = 0

    Dim _nPrintPageHeight As Integer = 0
    Dim _nPrintPageWidth As Integer = 0


    Dim _nPrintHeight As Integer = 0

    ''' <summary>
    ''' Starts at the shared mdConst.gnReportMaxRoll value, not at zero like the other sizes.
    ''' </summary>
    Dim _nMaxPaperHeight As Integer = mdConst.gnReportMaxRoll
    Dim _nDocPageHeight As Integer = 0
    Dim _bNeedActualHeight As Boolean = False

    Dim _szExportImgFileName As String = ""
    Dim _nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault
    Dim _szFontRptName As String = ""

    Dim _bIsDeleteItem As Boolean = False
    Dim _bKtnListShowProp As Boolean = True
    Dim _nKtnListFontSizePoint As Integer = 0
    Dim _Parent As mdConst.clsParent = Nothing

    ''' <summary>
    ''' Public and typed Object, so callers may store any kind of object here.
    ''' </summary>
    Public _fRpt As Object = Nothing

    Dim _szMachantCode As String = ""

    Dim _nPrevHtmlTop As Integer = 0
    ''' <summary>
    ''' Created once per instance; a PreviewPrintController renders pages to images instead of
    ''' sending them to a printer.
    ''' </summary>
    Dim ppc As New PreviewPrintController

    ''' <summary>
    ''' With the default NoSendPostchat nothing is read and _szCss and _szHtml stay Nothing, so
    ''' later code that appends to them must only run when sending is on.
    ''' </summary>
    Public Sub New(Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.NoSendPostchat)
        _nSendToPostchat = nSendToPostchat
        ' The database is queried only for the two modes that send a chat copy; every other mode
        ' skips the lookup.
        If _nSendToPostchat = mdConst.enumSendPostchatType.PostchatAndPrint OrElse _nSendToPostchat = mdConst.enumSendPostchatType.PostchatOnly Then
            Dim szSQL As String = ""
            ' The three SELECTs go as one batch, so the DataSet gets three tables in this order:
            ' index 0 for the end-of-day account token, 1 for the end-of-day sender token, 2 for
            ' the combined receipt tokens.
            szSQL &= "SELECT comString FROM TCommon WHERE comid=" & mdConst.enumCommonInfo.ChatAccTokenForEOD & vbNewLine
            szSQL &= "SELECT comString FROM TCommon WHERE comid=" & mdConst.enumCommonInfo.SenderTokenForEOD & vbNewLine
            szSQL &= "SELECT comString FROM TCommon WHERE comid=" & mdConst.enumCommonInfo.ChatAccSenderTokenForRcp & vbNewLine
            Dim ds As New DataSet
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ' A missing row leaves the token at its current value, and a DBNull becomes an empty
            ' string.
            If ds.Tables(0).Rows.Count > 0 Then
                _szChatAccTokenForEOD = If(ds.Tables(0).Rows(0)(0) Is DBNull.Value, "", ds.Tables(0).Rows(0)(0))
            End If
            If ds.Tables(1).Rows.Count > 0 Then
                _szSenderTokenForEOD = If(ds.Tables(1).Rows(0)(0) Is DBNull.Value, "", ds.Tables(1).Rows(0)(0))
            End If
            If ds.Tables(2).Rows.Count > 0 Then
                ' The receipt entry holds both tokens split by a bar. A null or empty value is
                ' replaced with a lone bar, so Split yields two empty strings rather than failing.
                ' For example, "abc | def" gives "abc" and "def".
                Dim szVal As String = If(ds.Tables(2).Rows(0)(0) Is DBNull.Value OrElse ds.Tables(2).Rows(0)(0) = "", "|", ds.Tables(2).Rows(0)(0)).ToString
                Dim chrArr() As Char = New Char() {"|"c}
                Dim strArr() As String = szVal.Split(chrArr)
                _szChatAccTokenForRcp = strArr(0).Trim
                ' With no bar, as in "abc", the split has one element, so the sender token falls
                ' back to "" instead of indexing past the array.
                _szSenderTokenForRcp = If(strArr.Length > 1, strArr(1).Trim, "")
            End If
            ' Sending is switched off only when all four tokens are empty. One non-empty token is
            ' enough to keep it on and create the builders, even if its partner token is empty.
            If _szChatAccTokenForEOD = "" And _szSenderTokenForEOD = "" And _szChatAccTokenForRcp = "" And _szSenderTokenForRcp = "" Then
                _nSendToPostchat = mdConst.enumSendPostchatType.NoSendPostchat
            Else
                _szHtml = New StringBuilder
                _szCss = New StringBuilder
            End If
        End If
    End Sub
#End Region


#Region "mdConst"

    ''' <summary>
    ''' Returns two result sets: the first TCompany row, then TPntInfo rows with piType 1 whose PC
    ''' name equals the value put in at {0}. These match tables 0 and 1 of szSQL_Z2, so both can be
    ''' read with the same indexes.
    ''' </summary>
    Dim szSQL_CompPrinter As String = <a><![CDATA[


declare @MachineName nvarchar(200)
 set @MachineName=N'{0}'


-- Tbl 0
select top 1 * from TCompany

Select * from TPntInfo where piType=1 AND piPCName=@MachineName

     ]]></a>.Value


    ''' <summary>
    ''' Callers read results by position, as the Tbl markers show: 0 company, 1 printers, 2 to 34
    ''' report sections, 35 sets in all. The opening batch block only assigns variables and returns
    ''' nothing. Each averaging section uses IF/ELSE so exactly one row comes back; Pax 4 with 100
    ''' total gives AvgSpent 25, and Pax 0 gives a zero row. The cashier section returns its two
    ''' sets even when two TCommon settings skip the cursor, so the indexes hold. Order numbers
    ''' starting '-' or 'TA' count as take-away, the rest as dine-in. Adding or removing a SELECT
    ''' shifts every later index.
    ''' </summary>
    Dim szSQL_Z2 As String = <a><![CDATA[


declare @trhhdridStart int 
declare @trhhdridEnd int 
declare @BatchNo int
declare @BatchFrom int
declare @bEOD bit
declare @MachineName nvarchar(200)
declare @CashierMachineName nvarchar(200)

declare @dtTo datetime
declare @dtFrom datetime
declare @Pax integer
declare @ItemQty integer
declare @TakeAwayQty integer
declare @chrtrnBatch integer
declare @chrtrnRowid integer
declare @chrtrnMachineName nvarchar(200)
declare @Count integer

declare @dtTotalTrn integer

 set @BatchNo={0}
 set @MachineName=N'{1}'
 set @CashierMachineName=N'{7}'
 set @dtFrom=('{2}')
 set @dtTo=('{3}')
 set @BatchFrom={11}
 set @bEOD={12}

--set @dtTo=('2013-01-18 00:00:00')
--set @dtFrom=('2011-01-19 00:00:00')


if(@BatchNo>0) begin

    if(@bEOD=0) begin

        SET @trhhdridStart=(select chrtrnLasttrnhdrid from VChrTrn where  MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo) 
        SET @trhhdridEnd=(select chrtrnLasttrnhdrid from VChrTrn where  MachineName=@CashierMachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo)
        If (@trhhdridEnd is null) BEGIN
            SET @trhhdridEnd=(select Max(trnhdrid) from TTrnHdr);
        END
        SET @dtFrom=(select chrtrnCreateTime from VChrTrn where   MachineName=@CashierMachineName and chrtrnType=1 and chrtrnBatch=@BatchNo)
        SET @dtTo=(select chrtrnCreateTime from VChrTrn where   MachineName=@CashierMachineName and (chrtrnType=2 or chrtrnType=7) and chrtrnBatch=@BatchNo) 
        If (@dtTo is null) BEGIN
            SET @dtTo=(GETDATE());
        END

    end else begin;

        if @BatchFrom=0 begin 
            set @trhhdridStart=0;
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

        select @dtFrom=ISNULL((select chrtrnCreateTime from VChrTrn where chrtrnType=6 and chrtrnBatch=@BatchFrom-1),GETDATE())
        select @dtTo=ISNULL((select chrtrnCreateTime from VChrTrn where chrtrnType=6 and chrtrnBatch=@BatchNo),GETDATE())
    END;

end

-- Tbl 0
select top 1 * from TCompany

Select * from TPntInfo where piType=1 AND piPCName=@MachineName
 
------Payment----------

-- Tbl 2
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where {8} and (pymtypeid<>1) group by pymtypeName
select pymtypeName,SUM(trnpymAmt) as 'Amount', IsNull(count(*),0) as 'Qty' from VTrnPym  where {8} and (pymtypeid=1) group by pymtypeName

------TAX----------

-- Tbl 4
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrServiceFee),0) as 'ServiceFee' from VTrnHdr where {4}


-- Tbl 5
select isnull(count(*),0) as 'TotalCount' ,isnull(SUM(trnhdrGrossAmt),0) as 'TotalAmount' ,isnull(SUM(trnhdrTaxFee),0) as 'GovFee' from VTrnHdr where {4}

------Statistic---Item Qty--------

-- Tbl 6
set @Pax=(select SUM(trnhdrPax)  from VTrnHdr  where  {4} )
if(@Pax>0) begin
	select @Pax as PAX,SUM(trnhdrRoundAmt)/@Pax as 'AvgSpent' from VTrnHdr  where {4} 
end else begin
	select 0 as PAX,0	as 'AvgSpent'
end
set @ItemQty=(select SUM(trndtlQty)  from VTrnFull  where {4} )
if(@ItemQty>0) begin
	select @ItemQty as 'TotalItemQty', SUM(trndtlRcpLineAmt)/@ItemQty as 'AvgSpent' from VTrnFull  where  {4}  
end else begin
	select 0 as 'TotalItemQty',0	as 'AvgSpent'
end

set @dtTotalTrn=(select Count(*)  from VTrnHdr  where  {4} )
if(@dtTotalTrn>0) begin
	select @dtTotalTrn as 'TotalTransaction', SUM(trnhdrRoundAmt)/@dtTotalTrn as 'AvgTransactionSpent' from VTrnHdr  where  {4} 
end else begin
	select 0 as 'TotalTransaction',0	as 'AvgTransactionSpent'
end

------Statistic---Dine in take away--------
-- Tbl 9
select Count(*) as 'TakeAwayQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'TakeAwayAmt' from VTrnHdr  where    {4}    and (OrderNoDisp LIKE '-%' or OrderNoDisp LIKE 'TA%') 
select Count(*) as 'DineInQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'DineInAmt' from VTrnHdr  where     {4}    and Not(OrderNoDisp LIKE '-%' or OrderNoDisp LIKE 'TA%') 
select Count(*) as 'AllQty',IsNull(SUM(trnhdrRoundAmt),0)  as 'AllAmt' from VTrnHdr  where    {4} 



------Statistic---Log--------
-- Tbl 12
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalDeleteItem' from TLog  where  LogTypeid=1 and  {5} 
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalModifyItem' from TLog  where  LogTypeid=2 and  {5} 
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalDeleteTable' from TLog  where  LogTypeid=3 and  {5} 
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalVoid' from TLog  where  LogTypeid=5 and  {5}  
select Count(*) as 'TotalCount', 0 'TotalOpenDrawer' from TLog  where  LogTypeid=6 and  {5} 


------Discount--------
-- Tbl 17
select  [trndtlPropMinusPercent] as 'FixPercent',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlRcpLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusPercent] <> 0  and {4} group by [trndtlPropMinusPercent] order by [trndtlPropMinusPercent] desc
select  [trndtlPropMinusAmt] as 'FixAmount',count(*) as 'Qty',-SUM((([trndtlPrice]+[trndtlPropAddAmt])*[trndtlQty])-[trndtlRcpLineAmt]) as 'DiffAmount' from [VTrnDtl] where [trndtlPropMinusAmt] <> 0  and {4}  group by [trndtlPropMinusAmt] order by [trndtlPropMinusAmt] desc

------Total Sales--------
-- Tbl 19
select  isnull(KtnName,'') as KtnName,IsNull(SUM(trndtlQty),0) as 'Qty', IsNull(SUM(trndtlRcpLineAmt),0) as 'Amount' from VTrnDtl where {4} {10} group by KtnName
select  Count(*) as 'Qty', IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where {4}
select  Count(*) as 'Qty', IsNull(SUM(trndtlPropAddAmt),0) as 'Amount' from VTrnDtl where {4} and trndtlPropAddAmt<>0

------Chr--------
-- Tbl 22
declare @TotalSales money
declare @TotalTrans int
declare @chrtrnUserName nvarchar(255)



DECLARE @ChrBatchTbl TABLE (rowid int, chrtrnBatch int, chrtrnMachineName nvarchar(200))
DECLARE @ChrTbl TABLE (chrtrnUserName nvarchar(255),TotalSales money,TotalTrans int, MachineName nvarchar(200))

if((select comInt32 from TCommon where comid=54)>0 AND (select comInt32 from TCommon where comid=170)=0) begin

    insert @ChrBatchTbl(rowid,chrtrnBatch,chrtrnMachineName) (select ROW_NUMBER() OVER(ORDER BY chrtrnBatch),chrtrnBatch,MachineName from VChrTrn where {6} AND chrtrnType=2 group by chrtrnBatch,MachineName) 

    DECLARE OpenCatid SCROLL  CURSOR FOR     
    Select rowid from @ChrBatchTbl  Order by rowid

    OPEN OpenCatid    
    FETCH NEXT FROM OpenCatid INTO @chrtrnRowid
    WHILE @@FETCH_STATUS = 0   
    BEGIN
        set @chrtrnMachineName=(Select chrtrnMachineName from @ChrBatchTbl where rowid=@chrtrnRowid)
        set @chrtrnBatch=(Select chrtrnBatch from @ChrBatchTbl where rowid=@chrtrnRowid)
	        set @trhhdridStart=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where chrtrnBatch=@chrtrnBatch and MachineName=@chrtrnMachineName and chrtrnType=1)
	        if @trhhdridStart<>-1 begin
		        set @trhhdridEnd=(Select IsNull(chrtrnLasttrnhdrid,-1) from VChrTrn where  MachineName=@chrtrnMachineName and chrtrnBatch=@chrtrnBatch and chrtrnType=2)
		        if @trhhdridEnd>-1 begin
			        set @TotalSales=(select   IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where  MachineName=@chrtrnMachineName and  trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd and trnhdrType<>4 and trnhdrType<>8)
			        set @TotalTrans=(select   count(*) from VTrnHdr where  MachineName=@chrtrnMachineName and   trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd and trnhdrType<>4 and trnhdrType<>8)
			        set @chrtrnUserName=(select   chrtrnUserName from VChrTrn where  MachineName=@chrtrnMachineName and   chrtrnBatch=@chrtrnBatch and chrtrnType=2 )
			        insert INTO @ChrTbl(chrtrnUserName, TotalSales,TotalTrans,MachineName) VALUES(@chrtrnUserName,@TotalSales,@TotalTrans,@chrtrnMachineName)
		        end
	        end
	    FETCH NEXT FROM OpenCatid INTO @chrtrnRowid
    END
    CLOSE OpenCatid
    DEALLOCATE OpenCatid
END

select * from @ChrTbl order by MachineName,chrtrnUserName;
select SUM(TotalSales) as TotalSales,SUM(TotalTrans) as TotalTrans,MachineName,chrtrnUserName from @ChrTbl group by MachineName,chrtrnUserName  order by MachineName,chrtrnUserName;

------Chr--------
-- Tbl 24
select Count(*) as Qty, ISNull(SUM(trnhdrRoundAmt-trnhdrTotalAmt),0) as 'Amount' from VTrnHdr where trnhdrRoundAmt-trnhdrTotalAmt<>0 and  {4}

------OnHour--------
-- Tbl 25
SELECT 
       DATEPART(hour,trnhdrCreateDate) AS OnHour,
       COUNT(*) AS Totals,
       SUM(trnhdrPax) AS Pax,
       SUM(trnhdrTotalAmt) as TotalAmt,
       CASE WHEN SUM(trnhdrPax)>0 then SUM(trnhdrTotalAmt)/SUM(trnhdrPax) else 0 end as AvgSpent,
       CASE WHEN COUNT(*)>0 then SUM(trnhdrTotalAmt)/COUNT(*) else 0 end as AvgTransAmt,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 1 else 0 end) AS TakeAwayQty,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 0 else 1 end) AS DineInQty

FROM VTrnHdr  where {4}
GROUP BY DATEPART(hour,trnhdrCreateDate)
order by DATEPART(hour,trnhdrCreateDate);


------Transcation by--------
-- Tbl 26
SELECT 
		Creator,
       COUNT(*) AS Totals,
       SUM(trnhdrPax) AS Pax,
       SUM(trnhdrRoundAmt) as TotalAmt,
       CASE WHEN SUM(trnhdrPax)>0 then SUM(trnhdrRoundAmt)/SUM(trnhdrPax) else 0 end as AvgSpent,
       CASE WHEN COUNT(*)>0 then SUM(trnhdrRoundAmt)/COUNT(*) else 0 end as AvgTransAmt,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 1 else 0 end) AS TakeAwayQty,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 0 else 1 end) AS DineInQty

FROM VTrnHdr  where {4}
GROUP BY Creator
order by Creator;

------ Log --------
-- Tbl 27
select * from VLog  where {5} order by LogTime



------ Captain Desp1 --------
-- Tbl 28
SELECT sum(trndtlRcpLineAmt) as Amount, SUM(trndtlQty) as Qty, [OrderByUser] as 'Captain', trndtlDesp1
  FROM    VTrnFull 
  where {4}
  group by  [OrderByUser],trndtlDesp1
  order by [OrderByUser],trndtlDesp1

------ Sales Desp1 by Cat-------- Not yet do stock description, pls do it next time
-- Tbl 29
SELECT sum(trndtlRcpLineAmt) as Amount, SUM(trndtlQty) as Qty,  catitmid, trndtlDesp1, ISNULL(VCatHierachy.mncatHierachyName,'Non') as mncatHierachyName
  FROM    VTrnFull LEFT OUTER JOIN  VCatHierachy ON VTrnFull.catitmid = VCatHierachy.mncatid
  where   VTrnFull.stoitmid=0 and {4}
  group by  catitmid,mncatHierachyName,trndtlDesp1
  order by catitmid,mncatHierachyName,trndtlDesp1

------ Captain Category--------
-- Tbl 30
SELECT sum(trndtlRcpLineAmt) as Amount, SUM(trndtlQty) as Qty, [OrderByUser] as 'Captain',VTrnFull.ktnName as KtnName
  FROM    VTrnFull LEFT OUTER JOIN  TKitchen ON VTrnFull.ktnid = TKitchen.ktnid
  where   {4}
  group by [OrderByUser],VTrnFull.ktnName
  order by [OrderByUser],VTrnFull.ktnName


------Deposit Sales--------
-- Tbl 31
select  Count(*) as 'Qty', IsNull(SUM(trnhdrRoundAmt),0) as 'Amount' from VTrnHdr where {9}
-- Tbl 32
SELECT 
		Creator,
       COUNT(*) AS Totals,
       SUM(trnhdrPax) AS Pax,
       SUM(trnhdrRoundAmt) as TotalAmt,
       CASE WHEN SUM(trnhdrPax)>0 then SUM(trnhdrRoundAmt)/SUM(trnhdrPax) else 0 end as AvgSpent,
       CASE WHEN COUNT(*)>0 then SUM(trnhdrRoundAmt)/COUNT(*) else 0 end as AvgTransAmt,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 1 else 0 end) AS TakeAwayQty,
       SUM(CASE WHEN SUBSTRING(OrderNoDisp,1,2)=N'TA' or SUBSTRING(OrderNoDisp,1,1)=N'-' then 0 else 1 end) AS DineInQty

FROM VTrnHdr  where {9}
GROUP BY Creator
order by Creator;


--Tbl 33 Discount and Extra Chargers
select  trndtlLineType, IsNull(SUM(trndtlQty),0) as 'Qty', IsNull(SUM(trndtlRcpLineAmt),0) as 'Amount' from VTrnDtl where trndtlLineType IN (9,12) and  {4} group by trndtlLineType



--Tbl 34 Log
select Count(*) as 'TotalCount', IsNull(SUM(LogAmount),0)  as 'TotalReprintDepartmrnt' from TLog  where  LogTypeid=8 and  {5}  

     ]]></a>.Value

    ''' <summary>
    ''' Three fixed one-character strings, so only indexes 0 to 2 are valid.
    ''' </summary>
    Dim _szSign() As String = New String() {"*", "~", "#"}

#End Region


#Region "Function"

    ''' <summary>
    ''' Appends one of two stylesheets, chosen by print type, to the shared _szCss. It then hands
    ''' the page shell to a new thread, which fills in the stylesheet and the HTML drawn during
    ''' printing and sends it.
    ''' </summary>
    Private Sub SendToPostchat()
        Try
            ' Receipts and bills take the first branch; every other print type is treated as an
            ' end-of-day report. On the receipt path, sending stops early when the branch id is 0
            ' or 9999.
            If _enumPntType = mdConst.enumPntDrw.RcpPnt OrElse _enumPntType = mdConst.enumPntDrw.BillPnt Then
                '/// Rcp
                If mdConst.gnBchid = 0 OrElse mdConst.gnBchid = 9999 Then Exit Sub
                ' Unlike the constructor's check, this needs both receipt tokens, since the
                ' message is sent with the pair.
                If _szChatAccTokenForRcp = "" OrElse _szSenderTokenForRcp = "" Then Exit Sub

                ' AppendLine needs the builder the constructor created. If sending was switched
                ' off there, _szCss is Nothing, and the resulting exception is caught and logged
                ' below.
                _szCss.AppendLine(".ctr {text-align: center;}")
                _szCss.AppendLine(".rht {text-align: right;}")
                _szCss.AppendLine(".btm {vertical-align: bottom;}")
                _szCss.AppendLine("br {clear: both;}")
                _szCss.AppendLine("hr {clear: both;}")
                _szCss.AppendLine(".cb {clear: both;}")
                _szCss.AppendLine(".cl {float: left;}")
                _szCss.AppendLine(".lh {line-height: 40%;}")
                _szCss.AppendLine(".ld {border-bottom-style: dashed; border-width: 0.5vw;}")
                _szCss.AppendLine(".sub {padding-left: 50px;}")
                ' The receipt grid's three columns, 10%, 60% and 30%, add up to the full width. c3
                ' floats right and is right-aligned for amounts.
                _szCss.AppendLine(".c1 {float: left; position: relative; width: 10%;}")
                _szCss.AppendLine(".c2 {float: left; position: relative; width: 60%;}")
                _szCss.AppendLine(".c3 {float: right; position: relative; width: 30%; text-align: right;}")
                ' The shift matches c1's 10% width, so relatively positioned content lines up
                ' under the second column.
                _szCss.AppendLine(".cs1 {left: 10%;}")
                ' Second receipt layout with two columns, 20% and 80%, plus a shift of the same
                ' 20%.
                _szCss.AppendLine(".c41 {float: left; position: relative; width: 20%;}")
                _szCss.AppendLine(".c42 {float: left; position: relative; width: 80%;}")
                _szCss.AppendLine(".cs41 {left: 20%;}")
                ' Third receipt layout: 20%, 30% and 50%, again summing to 100%, with c53
                ' right-aligned.
                _szCss.AppendLine(".c51 {float: left; position: relative; width: 20%;}")
                _szCss.AppendLine(".c52 {float: left; position: relative; width: 30%;}")
                _szCss.AppendLine(".c53 {float: right; position: relative; width: 50%; text-align: right;}")
                _szCss.AppendLine(".cs51 {left: 20%;}")
                ' Sizes in vw scale with the viewport width, which the viewport meta tag sets to
                ' the device width, so the text fits narrow phone screens.
                _szCss.AppendLine(".fontS {font-family: Arial; font-size: 5vw; font-weight: normal;}")
                _szCss.AppendLine(".fontM {font-family: Arial; font-size: 6vw; font-weight: normal;}")
                _szCss.AppendLine(".fontL {font-family: Arial; font-size: 7vw; font-weight: normal;}")
                _szCss.AppendLine(".fontAddr {font-family: Arial; font-size: 5.2vw; font-weight: normal;}")
                _szCss.AppendLine(".fontHilight {font-family: Arial; font-size: 7vw; font-weight: bold;}")
                _szCss.AppendLine(".outer {padding: 0.5vw 0px;}")

            Else
                '/// EOD
                If _szChatAccTokenForEOD = "" Or _szSenderTokenForEOD = "" Then Exit Sub

                ' Reaching here means both end-of-day tokens are non-empty. The report grid uses
                ' 15%, 55% and 30% columns, and .cs1 shifts by the matching 15%.
                _szCss.AppendLine(".ctr {text-align: center;}")
                _szCss.AppendLine(".rht {text-align: right;}")
                _szCss.AppendLine(".c1 {float: left; position: relative; width: 15%;}")
                _szCss.AppendLine(".c2 {float: left; position: relative; width: 55%;}")
                _szCss.AppendLine(".c3 {float: right; position: relative; width: 30%; text-align: right;}")
                _szCss.AppendLine(".cs1 {left: 15%;}")
                _szCss.AppendLine("br {clear: both;}")
                _szCss.AppendLine("hr {clear: both;}")
                _szCss.AppendLine(".cl {float: left;}")
                _szCss.AppendLine(".lh {line-height: 30%;}")
                _szCss.AppendLine(".ld {border-bottom-style: dashed; border-width: 0.5vw;}")
                ' Report row with a narrow right-aligned middle column: 55%, 15% and 30%.
                _szCss.AppendLine(".c21 {float: left; position: relative; width: 55%;}")
                _szCss.AppendLine(".c22 {float: left; position: relative; width: 15%; text-align: right;}")
                _szCss.AppendLine(".c23 {float: right; position: relative; width: 30%; text-align: right;}")
                _szCss.AppendLine(".cs21 {left: 55%;}")
                _szCss.AppendLine(".c31 {float: left; position: relative; width: 30%;}")
                _szCss.AppendLine(".c32 {float: left; position: relative; width: 40%;}")
                _szCss.AppendLine(".c33 {float: right; position: relative; width: 30%; text-align: right;}")
                _szCss.AppendLine(".cs31 {left: 25%;}")
                ' Two-column report row: a 70% label and a 30% right-aligned amount.
                _szCss.AppendLine(".c41 {float: left; position: relative; width: 70%;}")
                _szCss.AppendLine(".c43 {float: right; position: relative; width: 30%; text-align: right;}")
                _szCss.AppendLine(".fontS {font-family: Arial; font-size: 5vw; font-weight: normal;}")
                ' Unlike the receipt sheet, the medium and large fonts here are bold.
                _szCss.AppendLine(".fontM {font-family: Arial; font-size: 6vw; font-weight: bold;}")
                _szCss.AppendLine(".fontL {font-family: Arial; font-size: 7vw; font-weight: bold;}")
                _szCss.AppendLine(".fontAddr {font-family: Arial; font-size: 5.2vw; font-weight: normal;}")
            End If

            ' The shell keeps {0} for the stylesheet and {1} for the body. It has no other braces,
            ' so String.Format in SetPatchParameter can fill it safely.
            Dim szAll As String = ""
            szAll &= "<html>" & vbNewLine
            szAll &= "<head>" & vbNewLine
            szAll &= "<meta name=""viewport"" content=""width=device-width, initial-scale=1"">" & vbNewLine
            szAll &= "<style>" & vbNewLine
            szAll &= "{0}" & vbNewLine
            szAll &= "</style>" & vbNewLine
            szAll &= "</head>" & vbNewLine
            szAll &= "<body>" & vbNewLine
            szAll &= "{1}" & vbNewLine
            szAll &= "</body>" & vbNewLine
            szAll &= "</html>" & vbNewLine

            ' SendToPostchat returns right after Start, so sending does not hold up printing. A
            ' new Thread is a foreground thread by default, so the process stays alive until the
            ' send finishes.
            Dim trd As New System.Threading.Thread(Sub() SetPatchParameter(szAll))
            trd.Start()
        Catch ex As Exception
            clsCommon.LogException("clsPrintPOS.SendToPostchat.Error : ", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the thread SendToPostchat starts. Fills the page shell's {0} with the stylesheet
    ''' and {1} with the HTML drawn along with the print, and sends the page as an HTML message:
    ''' receipts and bills with the receipt tokens, reports with the end-of-day tokens.
    ''' </summary>
    Private Sub SetPatchParameter(ByVal szAll As String)
        Try
            ' The stylesheet and body go in as format arguments, not as the format string, so the
            ' braces in CSS rules are not parsed. Both builders are read when this thread runs,
            ' not when the thread was started.
            Dim szPage As String = String.Format(szAll, _szCss.ToString, _szHtml.ToString)
            ' Uses the same print-type test as SendToPostchat, so the tokens used match the
            ' stylesheet that was chosen.
            If _enumPntType = mdConst.enumPntDrw.RcpPnt OrElse _enumPntType = mdConst.enumPntDrw.BillPnt Then
                clsCommon.SendToPostchat(_szChatAccTokenForRcp, _szSenderTokenForRcp, szPage, mdConst.enumPostchatMsgType.HTML)
            Else
                clsCommon.SendToPostchat(_szChatAccTokenForEOD, _szSenderTokenForEOD, szPage, mdConst.enumPostchatMsgType.HTML)
            End If
        Catch ex As Exception
            ' Exceptions on this thread would otherwise go unhandled, so they are logged and
            ' nothing is rethrown.
            clsCommon.LogException("clsPrintPOS.SetPatchParameter.Error : ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes Nothing as StartPrintMain's first argument, thermal paper as the paper type and an
    ''' empty bitmap file name, keeping both data sets.
    ''' </summary>
    Private Function StartPrint(ByVal dsPnt As DataSet, ByVal dsPnt2 As DataSet, ByVal dtPnt2 As DataTable, ByVal szPntName As String, ByVal dtCompInfo As DataTable, ByVal PntType As mdConst.enumPntDrw) As Boolean
        Return StartPrintMain(Nothing, dsPnt, dsPnt2, dtPnt2, szPntName, dtCompInfo, PntType, mdConst.enumReceiptPaperType.ThermalPaper, "")
    End Function
    ''' <summary>
    ''' Passes Nothing in place of the second data set, and passes the caller's paper type and
    ''' szBmpFile through unchanged.
    ''' </summary>
    Private Function StartPrint(ByVal dsPnt As DataSet, ByVal dtPnt2 As DataTable, ByVal szPntName As String, ByVal dtCompInfo As DataTable, ByVal PntType As mdConst.enumPntDrw, ByVal nReceiptType As mdConst.enumReceiptPaperType, ByVal szBmpFile As String) As Boolean
        Return StartPrintMain(Nothing, dsPnt, Nothing, dtPnt2, szPntName, dtCompInfo, PntType, nReceiptType, szBmpFile)
    End Function

#End Region

End Class
