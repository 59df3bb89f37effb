' Serves a mobile ordering client through Shared functions. Most public functions first check the
' key code and merchant code with clsKeyCode, then read or change order data through mdSqlComm and
' clsDBExec, and return either DataSet XML or a string starting "Error:". Calls that change an
' order (SendItem, SplitBill, RowDelete, ModifiyOdrDtlRow, MoveTbl) parse client XML with
' GetHdrDtlDataSet (and GetTrnHdrDataSet for payments), call clsDBExec, print through
' clsPrintESCPOS or clsPrintShare, and answer with the refreshed order from subGetTable. Mobile
' printing goes through files: GetMobilePrintFile hands out a numbered base path, and callers poll
' for part "01", then read, hex-encode and delete the parts in order. Several methods write shared
' globals (gdtTimeDayShift, gdecTaxFee, gbAllowChrPendingClose and others) that the cashier and
' listing code reads afterwards.
Option Explicit On
Imports System
Imports System.Data
Imports System.IO
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text
''' <summary>
''' Groups the service entry points as Shared functions, so callers use them through the class name;
''' the only instance type is the nested clsPntKtn timer class.
''' </summary>
Public Class clsTorvaBex


    ''' <summary>
    ''' Validates the key and merchant codes first, then passes a new empty DataSet to the overload,
    ''' so the overload's Tables(0) is the order list it fills and not something left over from a
    ''' caller.
    ''' </summary>
    Public Shared Function GetDirtyTable(szKeyCode As String, szMerchantCode As String) As String

        ' A code mismatch returns before any database access.
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Server Code"
        End If
        Dim ds As New DataSet
        Return GetDirtyTable(ds)

    End Function
    ''' <summary>
    ''' Reads the table-sort and SST settings, builds the open-order query with the matching total
    ''' expression and ORDER BY, and fills ds. Returns the DataSet XML with the first table renamed
    ''' DirtyTable, the text "NoTable" when no order is open, or "Error: Error" when a fill fails.
    ''' PayBillMultiTbl returns this result after payment, so the client gets the refreshed
    ''' open-order list.
    ''' </summary>
    Public Shared Function GetDirtyTable(ds As DataSet) As String
        ' Despite the name, holds the TableSortBy setting: 0 sorts by order time, 1 by order
        ' number, and any other value adds no ORDER BY, leaving rows in the order the server
        ' returns them.
        Dim bShowTakeAway As Integer
        ' Holds the AlwaysSaveSST setting; True selects the total expression that leaves SST out
        ' of TotalAmt.
        Dim sbTime As Boolean
        Dim sSQL As String
        Dim sErr As String = ""
        Dim szTotalAmt As String = ""

        Dim dsShowTakeAwayTbl As New DataSet
        Dim dirtyTableSQL As String = ""
        Dim x As XElement
        Dim sqlCondition As String

        ' Template for the open-order list (odrhdrFinish=0); {0} receives the TotalAmt expression
        ' chosen below, and the ORDER BY is appended after the WHERE clause. NoSendItem counts the
        ' detail lines that have a kitchen id, are not ended, have no kitchen time and have no
        ' print header.
        x = <a>
                <![CDATA[
Select odrhdrStr1, odrhdrid, odrhdrOrderNo,CreateUserName,(CONVERT(VARCHAR, odrhdrTime, 120)) as  odrhdrTime
, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64, odrhdrDuration
, {0}
, GetDate() as SvcDate, DateDiff(minute ,odrhdrTime,GetDate()) as minutesDiff, odrhdrTblGrp, odrhdrPntBill, odrhdrTblRefNo, odrhdrEodrRefNo
, (SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=voh.odrhdrid AND ktnid<>0 AND odrdtlKtnEnd=0 AND odrdtlKtnTime is null AND (pnthdrid=0 OR pnthdrid is null)) as 'NoSendItem'
 from VOdrHdr voh where odrhdrFinish=0  
     ]]>
            </a>
        ' XElement.Value returns the CDATA text as written, so the SQL can span several lines
        ' without string concatenation.
        sSQL = x.Value

        ' Both SELECTs run as one batch, so the fill returns two result tables: Tables(0) holds
        ' the sort setting and Tables(1) the SST flag. The reads below depend on this order.
        dirtyTableSQL = " select comInt32 from TCommon where comid=" & mdConst.enumCommon.TableSortBy
        dirtyTableSQL &= " select comInt32 from TCommon where comid=" & mdConst.enumCommon.AlwaysSaveSST

        Try
            ' A failure here only marks sErr; the reads that follow still index the result tables.
            mdSqlComm.mdSQLFillData(dirtyTableSQL, dsShowTakeAwayTbl)
        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & dirtyTableSQL, ex)
            sErr = "Error: Error"
        End Try
        ' Expects a TCommon row for each setting; Rows(0) raises an exception when a setting row
        ' is absent.
        bShowTakeAway = CInt(dsShowTakeAwayTbl.Tables(0).Rows(0)(0))
        sbTime = CBool(dsShowTakeAwayTbl.Tables(1).Rows(0)(0))
        If (sbTime = True) Then
            szTotalAmt = "Convert(varchar,Convert(money,(select SUM(odrdtlLineAmt)+round(SUM(odrdtlSvcChgAmt),2) from TOdrDtl where (odrdtlSpCat=0 or odrdtlSpCat=2) and odrhdrid=voh.odrhdrid)),1) as TotalAmt"
        Else
            szTotalAmt = "Convert(varchar,Convert(money,(select SUM(odrdtlLineAmt)+round(SUM(odrdtlSvcChgAmt),2)+(round(SUM(odrdtlSSTAmt),2)) from TOdrDtl where (odrdtlSpCat=0 or odrdtlSpCat=2) and odrhdrid=voh.odrhdrid)),1) as TotalAmt"
        End If

        ' Fills {0}; String.Format would treat any other brace in the template as a format item,
        ' so the SQL must contain none.
        sqlCondition = String.Format(sSQL, szTotalAmt)
        ' The ORDER BY is appended after String.Format because the template ends with its WHERE
        ' clause.
        If (bShowTakeAway = 0) Then
            sqlCondition = sqlCondition + "  order by odrhdrTime"
        ElseIf (bShowTakeAway = 1) Then
            sqlCondition = sqlCondition + "  order by odrhdrOrderNo"
        End If

        Try
            ' Fills the caller's DataSet; Tables(0) becomes the open-order result.
            mdSqlComm.mdSQLFillData(sqlCondition, ds)
        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & sqlCondition, ex)
            sErr = "Error: Error"
        End Try

        ' Skips XML building when either fill failed, so the error text is what gets returned.
        If sErr = "" Then
            Try
                ' An empty list is reported as "NoTable" rather than as an empty XML document.
                If ds.Tables(0).Rows.Count = 0 Then
                    sErr = "NoTable"
                Else
                    ds.Tables(0).TableName = "DirtyTable"
                End If
                If sErr = "" Then
                    ' GetXml writes the data only, without schema, wrapped in the DataSet's name
                    ' as the root element.
                    sErr = ds.GetXml
                End If
            Catch ex As Exception
                clsCommon.LogException("GetDirtyTable -DS table- SQL: " & sqlCondition, ex)
                sErr = "Error: Error"
            End Try
        End If

        Return sErr
    End Function

    ''' <summary>
    ''' Returns the details of one item. With nStockId above 0 it returns a stock item row
    ''' (StockTable). Otherwise it returns a menu item row (MnItemTable) with its price list
    ''' (PriceTable) and properties (PropTable). The menu item price is the category-specific price
    ''' for nMnCatId when one exists, else the item's default price. Failures return "Error: Code"
    ''' or "Error: SQL".
    ''' </summary>
    Public Shared Function GetItemProp(szKeyCode As String, szMerchantCode As String, nMnItemId As Integer,
                                       nStockId As Integer, nMnCatId As Integer) As String
        Dim sErr As String
        Dim dsItemPropTable As DataSet
        Dim sqlCondition As String

        Dim sqlConditionSQL As String = ""
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Code"
        End If
        Dim x As XElement
        ' T-SQL batch in which {0}, {1} and {2} receive the menu item, stock and category ids. The
        ' stock branch runs whenever @StockID is above 0, whatever the other ids are, and returns
        ' one result set; the menu branch returns three.
        x = <a>
                <![CDATA[
DECLARE @ItemPropTbl TABLE (ItemName nvarchar(250), StockId int,MnCatId int, PLU  nvarchar(250), MnItemId  int, Ktnid  int, itmPrice money, stoitmCanPrint  int,itmRowVer64 bigint)
DECLARE @MnItemID Int
DECLARE @StockID Int
DECLARE @MnCatID Int

--set @MnItemID=6
--set @StockID=0
--Set @MnCatID=0
set @MnItemID={0}
set @StockID={1}
Set @MnCatID={2}

if (@StockID>0) begin
INSERT INTO  @ItemPropTbl(ItemName,StockId,MnCatId,PLU,MnItemId,Ktnid,itmPrice,stoitmCanPrint,itmRowVer64) 
(select stoitmName,stoitmid,0,stoitmPLU,0,ktnid,stoitmPrice,stoitmCanPrint,CAST(stoitmRowVer  AS bigint) as itmRowVer64  from TStoItmAcc where stoitmid=@StockID)
select * from @ItemPropTbl

--end else if (@MnItemID=0 and @MnCatID>0) begin 



--INSERT INTO  @ItemPropTbl(ItemName,StockId,MnCatId,PLU,MnItemId,Ktnid,itmPrice,stoitmCanPrint,itmRowVer64) 
--(select mncatName,0,@MnCatID,mncatPLU,0,0,mncatSellingPrice,0,CAST(mnCatRowVer  AS bigint) as itmRowVer64  from TMnCat where mncatid=@MnCatID)
--select * from @ItemPropTbl

end else  begin 


INSERT INTO  @ItemPropTbl(ItemName,StockId,MnCatId,PLU,MnItemId,Ktnid,itmPrice,stoitmCanPrint,itmRowVer64) 
(select mnitmName,0,@MnCatID
, mnitmPLU,mnitmid,ktnid
,(ISNull((select mapItmPricePrice from VMapPriceCatName  where mnitmid=mi.mnitmid and mncatid=@MnCatID),
 (select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and  [mapItmPriceDefault]=1)))
--, (select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and [mapItmPriceDefault]=1)
, 0
,  CAST(mnitmRowVer  AS bigint) as itmRowVer64 
from TMnItem mi Where mnitmid=@MnItemID)

select * from @ItemPropTbl
SELECT [mnPriceid]
      ,[mnitmid]
      ,[ktnid]
      ,[mapItmPricePrice]
      ,ISNull([mnPriceName],'0') as [mnPriceName]
      ,CAST(mapItmPriceDefault  AS int) as mapItmPriceDefault
      ,ISNull([mapItmPriceIndex],0) as [mapItmPriceIndex]
      ,mapItmPriceType
      ,mapItmPriceRate
      ,mapItmPriceBase
      ,mapItmPriceUnit
      ,mnPriceTimeFrom
      ,mnPriceTimeTo
  FROM [VMapItmPrice]
  where [mnitmid]=@MnItemID
  
  select mnpropName,mnpropName AS mnpropDesp,mnpropid,mnpropIndex,mnpropPrice,mnpropType,mnpropBackColor,mnpropForeColor from VMapItmProp where mnitmid=@MnItemID

  
end
     ]]>
            </a>

        sqlConditionSQL = x.Value
        dsItemPropTable = New DataSet
        ' The three ids are Integers, so the placeholders receive digits only. The argument order
        ' must match {0} item, {1} stock, {2} category.
        sqlCondition = String.Format(sqlConditionSQL, nMnItemId, nStockId, nMnCatId)
        Try
            mdSqlComm.mdSQLFillData(sqlCondition, dsItemPropTable)
        Catch ex As Exception
            sErr = "Error: SQL"
            ' Goes straight to ErrExit without logging, so the client only sees "Error: SQL".
            GoTo ErrExit
        End Try

        ' Uses the same test as the SQL's IF (@StockID>0), so the table count matches: one table
        ' in the stock case, three otherwise. A menu item id that matches nothing still yields
        ' three empty result sets.
        If nStockId > 0 Then
            dsItemPropTable.Tables(0).TableName = "StockTable"
        Else
            dsItemPropTable.Tables(0).TableName = "MnItemTable"
            dsItemPropTable.Tables(1).TableName = "PriceTable"
            dsItemPropTable.Tables(2).TableName = "PropTable"
        End If
        Return dsItemPropTable.GetXml
ErrExit:
        Return sErr

    End Function

    ''' <summary>
    ''' Signs in a mobile user. It checks the key code, the client version and the registration,
    ''' then looks up an active user by name and encrypted password who holds the order-input level
    ''' bit. On success it returns XML with UserTable (level, name, key code and four TCommon
    ''' settings as columns) and VersionTable (one Version row); otherwise it returns an "Error:"
    ''' string.
    ''' </summary>
    Public Shared Function GetUserControl(szKeyCode As String, szMerchantCode As String, szUsrName As String, szPassword As String, szVersion As String) As String
        Dim sErr As String
        Dim ds As DataSet
        Dim nRow As DataRow
        Dim sSQL As String
        Dim szPasswordEncrypt As String

        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If
        ' The version string tested here gets its own refusal message. After that, only the two
        ' version strings in the next test are accepted; any other gets the update message.
        If (szVersion = "1.0.0.11") Then

            Return "Error: Version: Andvoid " & szVersion
        End If
        If (szVersion <> "1.0.0.12" And szVersion <> "1.0.0.18") Then
            Return "Error: Pls Update version to 1.0.0.18"
        End If

        sErr = ""
        ' IsRegMatch writes its message into sErr, which is returned unchanged when the
        ' registration does not match.
        If clsKeyCode.IsRegMatch(sErr) = False Then
            Return sErr
        End If
        ds = New DataSet
        ' The password is compared in encrypted form, so the stored usrPassword must have been
        ' produced by the same GetPasswordEncrypt transform.
        szPasswordEncrypt = clsKeyCode.GetPasswordEncrypt(szPassword)

        ' Builds four scalar subqueries that become extra columns of the user row, each reading
        ' one TCommon setting. A missing setting row yields NULL in that column rather than
        ' dropping the user row.
        sSQL = "(Select CONVERT(VARCHAR, comDateTime, 120) as comDateTime from TCommon where comid=" & mdConst.enumCommon.ModifiedAndroidMenu & ") as MenuLastModified "
        sSQL &= ",(Select comInt32 from TCommon where comid=" & mdConst.enumCommon.TakeAwayHidden & ") as TakeAwayHidden "
        sSQL &= ",(Select comInt32 from TCommon where comid=" & mdConst.enumCommon.TableCode & ") as TableCodeEnable "
        sSQL &= ",(Select comInt32 from TCommon where comid=" & mdConst.enumCommon.PropPriceInGrid & ") as PropPriceInGrid "
        ' The user name is bound as parameter @p0 by mdSQLFillParam, while the key code and
        ' encrypted password are embedded as quoted literals through mdSQLMkStr. The test
        ' (usrLevel & flag) = flag accepts any level that contains the LevelOrderInput bit,
        ' whatever other bits are set.
        sSQL = "Select usrLevel,usrName,'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetKeyCode) & "' as szKeyCode, " & sSQL & "  from TUser where usrActive<>0 and usrName=@p0 and usrPassword=N'" & mdDBUtil.mdSQLMkStr(szPasswordEncrypt) & "' and ((usrLevel & " & mdConst.enumUsrLevel.LevelOrderInput & ")=" & mdConst.enumUsrLevel.LevelOrderInput & ")"
        ds = mdSqlComm.mdSQLFillParam(sSQL, szUsrName)
        ds.Tables(0).TableName = "UserTable"
        ' VersionTable is added before the row check; on a failed login it is discarded along with
        ' the DataSet.
        ds.Tables.Add(New DataTable("VersionTable"))

        ' No matching row covers a wrong name, a wrong password, an inactive user and a missing
        ' order-input bit alike, so the message does not say which one applies.
        If ds.Tables(0).Rows.Count = 0 Then
            Return "Error: Wrong user name or password!"
        End If
        ' VersionTable holds a single Int32 row with the constant below; the client reads it from
        ' the same XML as the user row.
        ds.Tables(1).Columns.Add("Version", Type.GetType("System.Int32"))
        nRow = ds.Tables(1).NewRow
        nRow("Version") = 1437
        ds.Tables(1).Rows.Add(nRow)

        Return ds.GetXml

    End Function


    ''' <summary>
    ''' Builds the full order menu as one XML document. It contains the category tables, then one
    ''' OrderMenuTable fragment per menu and stock category, then RootMenuItemTable for active items
    ''' that belong to no category. Each fragment's NewDataSet wrapper is stripped, and all
    ''' fragments are joined inside a single NewDataSet root. When the ShowNoKtn setting is nonzero,
    ''' menu categories that share a name are merged: the category table keeps the first of each
    ''' name, and the items of all same-named categories are listed under it.
    ''' </summary>
    Public Shared Function GetOrderMenuItem(szKeyCode As String, szMerchantCode As String) As String
        Dim bShowNoKtn As Boolean = False
        Dim catItemDs As DataSet
        Dim mnCatTbl As DataTable
        Dim showNoKtnTbl As DataTable
        Dim szErr As String = ""
        Dim dsDataSetArray As List(Of String)
        Dim sqlData As String = ""
        Dim sSQL As String = ""
        Dim sTempXML As String
        Dim sErr As String
        Dim getmnCatTbl As String
        Dim getRootMenuItemTbl As String
        Dim dsStockCatTbl As DataSet
        Dim mncmbIDs As List(Of Integer)
        Dim dtNames As List(Of String)
        Dim nFirstIdx As Integer
        Dim index As Integer
        Dim nIdx As Integer
        Dim nDeleteIdx As Integer
        Dim t As DataTable
        Dim s2 As StringBuilder
        Dim tempDsStockCatTbl As DataSet
        Dim j As Integer
        Dim x As XElement

        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Server Code"
        End If

        ' Category batch; the commented block at its top is inert. The first cursor walks active
        ' menu categories whose kitchen is absent or both open and mobile, in mncatIndex order,
        ' and keeps a category only if it has active items or active child categories. The second
        ' cursor keeps stock categories that have an active, sellable item. Three result sets
        ' return: menu categories by nIndex, stock categories, and the combo map from VMapMnCmb.
        x = <a>
                <![CDATA[


/* 
DECLARE @TransDtlTbl TABLE (Desp1 nvarchar(250), StockId int, PLU  nvarchar(250), MnItemId  int, Ktnid  int, ItmIndex  int
							, itmPrice nvarchar(50), mncatid int, itmRowVer64 bigint
							,mnitmBackColor int, mnitmForeColor int, mnitmActive bit)



INSERT INTO  @TransDtlTbl(Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,mncatid
,itmRowVer64, mnitmBackColor, mnitmForeColor, mnitmActive ) 
(select mnitmName,0
, mnitmPLU,mnitmid,ktnid
,IsNull(mnitmSortOrder,9999)
,Convert(varchar,Convert(money,(select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and [mapItmPriceDefault]=1)),1)
,ISNULL((select top 1 mncatid from VMapItmCat where mnitmid=mi.mnitmid and ktnid<>0),isnull((select top 1 mncatid from VMapItmCat where mnitmid=mi.mnitmid),0))
,  CAST(mnitmRowVer  AS bigint) as itmRowVer64 
, mi.mnitmBackColor, mi.mnitmForeColor
, mi.mnitmActive
from TMnItem mi Where mnitmActive=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1)




INSERT INTO  @TransDtlTbl(Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,mncatid
,itmRowVer64, mnitmBackColor, mnitmForeColor, mnitmActive) 
(select stoitmName,stoitmid
, stoitmPLU,0,ktnid,IsNull(stoitmIndex,99999),Convert(varchar,Convert(money,stoitmPrice),1)
,0
, CAST(stoitmRowVer  AS bigint) as itmRowVer64
, mi.stoitmBackColor, mi.stoitmForeColor
, mi.stoitmActive
from TStoItmAcc mi Where stoitmActive=1 and stoitmCanSell=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1)

select * from @TransDtlTbl order by ItmIndex,Desp1
*/
---------------------------------------------------------------------


declare @mncatid int
declare @ktnid int
declare @Catid  int
declare @Count  int
DECLARE @MnCatTbl TABLE (ktnName nvarchar(4000), mncatName nvarchar(250),ktnid int,mncatid int, nIndex int,mncatParentid int, mncatActive bit, mncatBackColor int, mncatForeColor int)
DECLARE @StoCatTbl TABLE (ktnName nvarchar(4000), stoitmCatName nvarchar(250),ktnid int,stoitmCatid int, stoitmCatActive bit, stoitmCatBackColor int, stoitmCatForeColor int)

DECLARE OpenCatid CURSOR FOR     
Select mncatid from VMnCatOrder where mncatActive<>0 and (ktnOpen is null or (ktnOpen<>0 and ktnMobile<>0)) Order by mncatIndex

OPEN OpenCatid    
FETCH NEXT FROM OpenCatid INTO @Catid
WHILE @@FETCH_STATUS = 0   
BEGIN

	set @Count=(Select count(*) from VMapCatItmOrder where mncatid=@Catid  and mnitmActive<>0)
	if @Count=0 begin
		set @Count=(Select count(*) from TMnCat where mncatParentid=@Catid  and mncatActive<>0)
	end
	if @Count>0 begin
		insert INTO @MnCatTbl(mncatid,ktnid,mncatName,ktnName,nIndex,mncatParentid, mncatActive,mncatBackColor,mncatForeColor) 
				Select mncatid,ktnid,mncatName,IsNull(ktnName,' '),mncatIndex 
				, mncatParentid,mncatActive,mncatBackColor,mncatForeColor
		from VMnCatOrder where mncatid=@Catid Order by mncatIndex
	end
--case when ktnName is null then 999 else ktnid end 
	FETCH NEXT FROM OpenCatid INTO @Catid    
END    

CLOSE OpenCatid    
DEALLOCATE OpenCatid    


----------------------
DECLARE OpenCatid CURSOR FOR     
Select stoitmCatid from VStoItmCat where  ktnOpen<>0 and ktnMobile<>0 and stoitmCatActive=1 Order by stoitmCatIndex

OPEN OpenCatid    
FETCH NEXT FROM OpenCatid INTO @Catid
WHILE @@FETCH_STATUS = 0   
BEGIN

	set @Count=(Select count(*) from VStoItmAcc where stoitmCatid=@Catid  and stoitmActive<>0 and stoitmCanSell=1)
	if @Count>0 begin
		insert INTO @StoCatTbl(stoitmCatid,ktnid,stoitmCatName,ktnName, stoitmCatActive,stoitmCatBackColor,stoitmCatForeColor) 
				Select stoitmCatid,ktnid,stoitmCatName,ktnName,1,stoitmCatBackColor,stoitmCatForeColor from VStoItmCat where stoitmCatid=@Catid Order by stoitmCatIndex
	end

	FETCH NEXT FROM OpenCatid INTO @Catid    
END    

CLOSE OpenCatid    
DEALLOCATE OpenCatid    

select * from @MnCatTbl order by nIndex
select * from @StoCatTbl
select * from VMapMnCmb order by mncmbParentid, mncmbChildGrp,mncmbChildid

     ]]>
            </a>
        getmnCatTbl = x.Value

        ' Root-item batch: active items on an open, mobile kitchen that have no TMapItmCat row
        ' (LEFT JOIN with mc.mncatid null). @mnCatid stays 0, so the category price lookup runs
        ' for category 0, and when it finds nothing ISNULL falls back to the item's default price.
        x = <a>
                <![CDATA[

DECLARE @TransDtlTbl TABLE (Desp1 nvarchar(250), StockId int, QtyCount  float, PLU  nvarchar(250)
, MnItemId  int, Ktnid  int, ItmIndex  int, itmPrice varchar(50), itmRowVer64 bigint
, mncatid int,stoCatid int,mnitmBackColor int, mnitmForeColor int, mnitmHide bit,sstaccCode nvarchar(12),sstaccPercent float)
DECLARE @mnCatid Int
DECLARE @stoCatid Int
DECLARE @MnSortByIndex Int


set @mnCatid=0
set @stoCatid=0


INSERT INTO  @TransDtlTbl(stoCatid,Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64,mncatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent) 
(select 0,mnitmName,0
, mi.mnitmPLU,mi.mnitmid,mi.ktnid,IsNull(mi.mnitmSortOrder,99999)
,Convert(varchar,Convert(money,
(ISNull((select mapItmPricePrice from VMapPriceCatName  where mnitmid=mi.mnitmid and mncatid=@mnCatid),
 (select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and  [mapItmPriceDefault]=1)))
),1)
,  CAST(mnitmRowVer  AS bigint) as itmRowVer64 
, @mnCatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent


FROM            TMnItem AS mi LEFT OUTER JOIN
                         TMapItmCat AS mc ON mi.bchid = mc.bchid AND mi.mnitmid = mc.mnitmid LEFT OUTER JOIN
                         TSSTAcc ON mi.bchid = TSSTAcc.bchid AND mi.sstaccid = TSSTAcc.sstaccid



 Where mi.mnitmActive=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1
 and mc.mncatid is null)
 



select * from @TransDtlTbl order by ItmIndex,Desp1


     ]]>
            </a>
        getRootMenuItemTbl = x.Value

        showNoKtnTbl = New DataTable
        ' Reads a one-row setting; a nonzero value selects the merged-category mode below.
        sqlData = " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.ShowNoKtn & "; "

        Try
            mdSqlComm.mdSQLFillData(sqlData, showNoKtnTbl)
        Catch ex As Exception
            clsCommon.LogException("subGetTrnHdrByDate: " & sqlData, ex)
            szErr = "Error: Error"
            GoTo ErrExit
        End Try

        ' Rows(0)(0) is compared with late binding, so any nonzero value turns merging on, not
        ' just 1.
        If (showNoKtnTbl.Rows(0)(0) = 0) Then bShowNoKtn = False Else bShowNoKtn = True

        catItemDs = New DataSet


        sSQL = getmnCatTbl
        Try
            ' Fills three tables from the category batch; the renames below rely on their order.
            mdSqlComm.mdSQLFillData(sSQL, catItemDs)

            catItemDs.Tables(0).TableName = "MnCatTable"
            catItemDs.Tables(1).TableName = "StoCatTable"
            catItemDs.Tables(2).TableName = "MapMnCmbTable"

            If (bShowNoKtn = True) Then
                ' Works on a copy so the row removals below leave catItemDs.Tables(0) untouched;
                ' the item loop later reads that table with its duplicates intact.
                dsStockCatTbl = catItemDs.Copy

                mnCatTbl = dsStockCatTbl.Tables(0)

                dtNames = New List(Of String)()

                mncmbIDs = New List(Of Integer)()


                ' Collects the row indices of repeated category names. The outer loop skips a name
                ' already handled, so each later duplicate index is recorded once. The inner loop
                ' starts at index itself, so its first match is the row being kept.
                For index = 0 To mnCatTbl.Rows.Count - 1
                    If dtNames.Contains(mnCatTbl.Rows(index)("mncatName")) Then
                        Continue For
                    End If

                    ' nFirstIdx only flags that the first match, the row at index itself, has been
                    ' seen.
                    nFirstIdx = 0
                    For nIdx = index To mnCatTbl.Rows.Count - 1
                        If mnCatTbl.Rows(index)("mncatName") = mnCatTbl.Rows(nIdx)("mncatName") Then
                            If nFirstIdx = 0 Then
                                'This is a duplicate that is first appeared. Don't remove it
                                nFirstIdx = nFirstIdx + 1
                            Else
                                mncmbIDs.Add(nIdx)
                            End If
                        End If
                    Next

                    dtNames.Add(mnCatTbl.Rows(index)("mncatName"))
                Next
                ' Sorting lets the removal loop run from the highest index down, so removing a row
                ' never shifts an index that is still waiting. Example: names A,B,B,A record index
                ' 3 (for A) and then 2 (for B); after sorting, row 3 is removed, then row 2,
                ' leaving A,B.
                mncmbIDs.Sort()

                For nDeleteIdx = mncmbIDs.Count - 1 To 0 Step -1
                    mnCatTbl.Rows.RemoveAt(mncmbIDs(nDeleteIdx))

                Next

                ' Commits the row state of the trimmed copy before it is serialised.
                mnCatTbl.AcceptChanges()

                sTempXML = dsStockCatTbl.GetXml()

            Else
                sTempXML = catItemDs.GetXml

            End If
            ' Removes the NewDataSet root, and also its empty self-closing form, so this fragment
            ' can be joined with the item fragments and wrapped once at the end.
            sTempXML = sTempXML.Replace("<NewDataSet>", "")
            sTempXML = sTempXML.Replace("</NewDataSet>", "")
            sTempXML = sTempXML.Replace("<NewDataSet />", "")


        Catch ex As Exception
            clsCommon.LogException("GetOrderMenuItem-- : " & sSQL, ex)
            sTempXML = "Error: Error"
            szErr = sTempXML
            GoTo ErrExit
        End Try
        ' The category fragment goes first; item fragments are appended in the order the loops
        ' produce them.
        dsDataSetArray = New List(Of String)()

        dsDataSetArray.Add(sTempXML)

        ' Reads the original catItemDs table, which still includes every same-named category.
        t = catItemDs.Tables(0)

        If (bShowNoKtn = True) Then
            s2 = New StringBuilder()

            dtNames = New List(Of String)()

            ' For each category name at its first occurrence, joins the ids of all rows with that
            ' name into a comma list. Example: rows (A,3),(B,5),(A,7) call the join query with
            ' "3,7" and id 3, then with "5" and id 5; row (A,7) is skipped as a repeat.
            For index = 0 To t.Rows.Count - 1
                If dtNames.Contains(t.Rows(index)("mncatName")) Then
                    Continue For
                End If
                s2.Clear()


                For nIdx = index To t.Rows.Count - 1
                    If t.Rows(index)("mncatName") = t.Rows(nIdx)("mncatName") Then
                        If s2.Length > 0 Then
                            s2.Append(",")
                        End If
                        s2.Append(t.Rows(nIdx)("mncatid"))

                    End If
                Next

                dtNames.Add(t.Rows(index)("mncatName"))

                ' The first row's mncatid is written into the mncatid column of each returned
                ' item, so merged items point at the category kept in MnCatTable.
                sErr = GetOrderMenuItemStockItem_JoinUI(szKeyCode, szMerchantCode, s2.ToString(), t.Rows(index)("mncatid"), 0)

                ' A single failing fragment aborts the whole menu with "Error: Error"; no partial
                ' menu is returned.
                If (sErr.StartsWith("Error")) Then
                    sErr = "Error: Error"

                    Return sErr
                End If
                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                ' Fragments that are empty after stripping are dropped.
                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If
            Next


            ' Stock categories are fetched one at a time in both modes, with mnCatid 0 so the
            ' stock branch of the item query runs.
            t = catItemDs.Tables(1)
            For index = 0 To t.Rows.Count - 1
                sErr = GetOrderMenuItemStockItem(szKeyCode, szMerchantCode, 0, t.Rows(index)("stoitmcatid"))

                If (sErr.StartsWith("Error")) Then
                    sErr = "Error: Error"
                    Return sErr
                End If
                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If
            Next

            ' Root items come last; a failure here goes to ErrExit and returns "Error: Error",
            ' like the other paths.
            Try
                tempDsStockCatTbl = New DataSet

                sSQL = getRootMenuItemTbl
                mdSqlComm.mdSQLFillData(sSQL, tempDsStockCatTbl)
                tempDsStockCatTbl.Tables(0).TableName = "RootMenuItemTable"
                sErr = tempDsStockCatTbl.GetXml()

                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If

            Catch ex As Exception
                clsCommon.LogException("GetOrderMenuItem-- : " & sSQL, ex)
                sErr = "Error: Error"
                szErr = sErr
                GoTo ErrExit
            End Try
        Else
            ' Without merging, each menu category row gets its own item fragment, with stoitmCatid
            ' 0 so the menu branch runs.
            For index = 0 To t.Rows.Count - 1
                sErr = GetOrderMenuItemStockItem(szKeyCode, szMerchantCode, t.Rows(index)("mncatid"), 0)


                If (sErr.StartsWith("Error")) Then
                    sErr = "Error: Error"
                    Return sErr
                End If
                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If
            Next

            t = catItemDs.Tables(1)
            For index = 0 To t.Rows.Count - 1
                sErr = GetOrderMenuItemStockItem(szKeyCode, szMerchantCode, 0, t.Rows(index)("stoitmcatid"))
                If (sErr.StartsWith("Error")) Then
                    sErr = "Error: Error"
                    Return sErr
                End If
                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If
            Next

            Try
                tempDsStockCatTbl = New DataSet

                sSQL = getRootMenuItemTbl
                mdSqlComm.mdSQLFillData(sSQL, tempDsStockCatTbl)
                tempDsStockCatTbl.Tables(0).TableName = "RootMenuItemTable"
                sErr = tempDsStockCatTbl.GetXml()

                sErr = sErr.Replace("<NewDataSet>", "")
                sErr = sErr.Replace("</NewDataSet>", "")
                sErr = sErr.Replace("<NewDataSet />", "")

                If (sErr.Trim() <> "") Then
                    dsDataSetArray.Add(sErr)
                End If

            Catch ex As Exception
                clsCommon.LogException("GetOrderMenuItem-- : " & sSQL, ex)
                sErr = "Error: Error"
                szErr = sErr
                GoTo ErrExit
            End Try
        End If


        sErr = ""
        ' Joins the fragments in list order: categories, menu items, stock items, root items.
        For j = 0 To dsDataSetArray.Count - 1

            sErr = sErr + (CStr(dsDataSetArray(j)))
        Next

        ' Wraps everything in a single NewDataSet root, so rows from all OrderMenuTable fragments
        ' appear as sibling OrderMenuTable elements in one document.
        sErr = "<NewDataSet>" & sErr & "</NewDataSet>"
        Return sErr

ErrExit:
        Return szErr
    End Function


    ''' <summary>
    ''' Returns OrderMenuTable XML for one category. An mnCatid above 0 selects active menu items
    ''' mapped to that category; otherwise it selects active, sellable stock items of stoitmCatid.
    ''' Items on a closed or non-mobile kitchen are left out, and rows are sorted by ItmIndex (a
    ''' null sort order becomes 99999), then by name. Errors return "Error: Code" or "Error: Error".
    ''' </summary>
    Private Shared Function GetOrderMenuItemStockItem(szKeyCode As String, szMerchantCode As String, mnCatid As Integer, stoitmCatid As Integer) As String
        Dim sSQL, sErr As String
        Dim ds As DataSet
        Dim sqlConditionMenuItem As String = ""
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Code"
        End If
        Dim x As XElement

        ' {0} receives mnCatid and {1} stoitmCatid; the commented lines inside the batch are
        ' inert.
        x = <a>
                <![CDATA[
DECLARE @TransDtlTbl TABLE (Desp1 nvarchar(250), StockId int,  PLU  nvarchar(250), MnItemId  int, Ktnid  int, ItmIndex  int, itmPrice varchar(50), itmRowVer64 bigint
, mncatid int,stoCatid int,mnitmBackColor int, mnitmForeColor int, mnitmHide bit,sstaccCode nvarchar(12),sstaccPercent float)

DECLARE @mnCatid Int
DECLARE @stoCatid Int
DECLARE @MnSortByIndex Int
DECLARE @SpCat Int
set @SpCat=0


--set @mnCatid=1
--set @stoCatid=0
--set @MnSortByIndex=6

set @mnCatid={0}
set @stoCatid={1}


if(@mnCatid>0) begin
--INSERT INTO  @SpCatTbl(mncatName,mncatid,mncatMaxPrice,mncatSellingPrice,mncatPLU,mncatPrefix) 
-- (select mncatName,mncatid,Convert(varchar,Convert(money,mncatMaxPrice)),Convert(varchar,Convert(money,mncatSellingPrice)),mncatPLU,mncatPrefix from TMnCat where mncatid=@mnCatid )
-- if (select mncatPrefix from @SpCatTbl)<>'' begin
--	INSERT INTO  @TransDtlTbl(Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64
--	,mncatid,stoCatid,mncatMaxPrice,mncatPrefix,SpCat) 
--	(select mncatName,0,mncatPLU,0,0,0,mncatSellingPrice,0,mncatid,0,mncatMaxPrice,mncatPrefix,2 from @SpCatTbl)
--	set @SpCat=1
-- end
INSERT INTO  @TransDtlTbl(stoCatid,Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64
,mncatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent) 
(select 0,mnitmName,0
, mi.mnitmPLU,mi.mnitmid,mi.ktnid,IsNull(mi.mnitmSortOrder,99999)
,Convert(varchar,Convert(money,
(ISNull((select mapItmPricePrice from VMapPriceCatName  where mnitmid=mi.mnitmid and mncatid=@mnCatid),
 (select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and  [mapItmPriceDefault]=1)))
),1)
,  CAST(mnitmRowVer  AS bigint) as itmRowVer64 
, @mnCatid
,mi.mnitmBackColor,mi.mnitmForeColor,mi.mnitmHide,sstaccCode,sstaccPercent
from VMnItem mi  INNER JOIN
TMapItmCat mc ON mi.mnitmid = mc.mnitmid 
 Where mi.mnitmActive=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1
 and mc.mncatid=@mnCatid)
 
end else begin 
INSERT INTO  @TransDtlTbl(stoCatid,Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64
,mncatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent) 
(select @stoCatid,stoitmName,stoitmid
, mi.stoitmPLU,0,mi.ktnid,IsNull(mi.stoitmIndex,99999),Convert(varchar,Convert(money,mi.stoitmPrice),1)
, CAST(stoitmRowVer  AS bigint) as itmRowVer64
, 0
,mi.stoitmBackColor,mi.stoitmForeColor,mi.stoitmHide,sstaccCode,sstaccPercent
from VStoItmAcc mi   INNER JOIN
TStoItmCat mc ON mi.stoitmCatid = mc.stoitmCatid
Where stoitmActive=1 and stoitmCanSell=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1
and mc.stoitmCatid=@stoCatid)
end


select * from @TransDtlTbl order by ItmIndex,Desp1





     ]]>
            </a>

        sqlConditionMenuItem = x.Value
        ds = New DataSet
        sErr = ""

        sSQL = sqlConditionMenuItem
        ' Both ids are Integers, so the formatted SQL contains only digits at the placeholders.
        sSQL = String.Format(sSQL, mnCatid, stoitmCatid)


        Try
            mdSqlComm.mdSQLFillData(sSQL, ds)

            ' The batch produces only the item list result set, so Tables(0) is the single table
            ' renamed.
            ds.Tables(0).TableName = "OrderMenuTable"
            sErr = ds.GetXml
        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & sSQL, ex)
            sErr = "Error: Error"
        End Try
        Return sErr


    End Function

    ''' <summary>
    ''' Variant used for merged categories. szmnCatid is a comma list placed in IN (...), and
    ''' mncatid is the id written into the mncatid column of each row; the category price lookup
    ''' also uses the IN list. If szmnCatid is empty, the stock-category batch runs instead. The one
    ''' caller in this class passes a list with at least one id.
    ''' </summary>
    Private Shared Function GetOrderMenuItemStockItem_JoinUI(szKeyCode As String, szMerchantCode As String,
                                                             szmnCatid As String, mncatid As Integer, stoitmCatid As Integer) As String
        Dim sSQL, sErr, sFileSQL As String
        Dim ds As DataSet
        Dim sqlConditionMenuItem As String = ""
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Code"
        End If
        Dim x As XElement

        ' Placeholders: {0} is the id list, {1} is stoitmCatid and {2} is the single mncatid. {2}
        ' sets @mnCatid, which fills the output mncatid column.
        x = <a>
                <![CDATA[
DECLARE @TransDtlTbl TABLE (Desp1 nvarchar(250), StockId int,  PLU  nvarchar(250), MnItemId  int, Ktnid  int, ItmIndex  int, itmPrice varchar(50), itmRowVer64 bigint
, mncatid int,stoCatid int,mnitmBackColor int, mnitmForeColor int, mnitmHide bit,sstaccCode nvarchar(12),sstaccPercent float)

DECLARE @mnCatid Int
DECLARE @stoCatid Int
DECLARE @MnSortByIndex Int
DECLARE @SpCat Int
set @SpCat=0


--set @mnCatid=1
--set @stoCatid=0
--set @MnSortByIndex=6

set @mnCatid={2};
set @stoCatid={1}



INSERT INTO  @TransDtlTbl(stoCatid,Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64
,mncatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent) 
(select 0,mnitmName,0
, mi.mnitmPLU,mi.mnitmid,mi.ktnid,IsNull(mi.mnitmSortOrder,99999)
,Convert(varchar,Convert(money,
(ISNull((select mapItmPricePrice from VMapPriceCatName  where mnitmid=mi.mnitmid and mncatid in ({0})),
 (select mapItmPricePrice from VMapItmPrice where [mnitmid]=mi.[mnitmid] and  [mapItmPriceDefault]=1)))
),1)
,  CAST(mnitmRowVer  AS bigint) as itmRowVer64 
, @mnCatid
,mi.mnitmBackColor,mi.mnitmForeColor,mi.mnitmHide,sstaccCode,sstaccPercent
from VMnItem mi  INNER JOIN
TMapItmCat mc ON mi.mnitmid = mc.mnitmid 
 Where mi.mnitmActive=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1
 and mc.mncatid in ({0}))
 


select * from @TransDtlTbl order by ItmIndex,Desp1





     ]]>
            </a>

        sqlConditionMenuItem = x.Value


        ' Stock-item batch; it uses only {1}, and @mnCatid is fixed at 0.
        x = <a>
                <![CDATA[
DECLARE @TransDtlTbl TABLE (Desp1 nvarchar(250), StockId int,  PLU  nvarchar(250), MnItemId  int, Ktnid  int, ItmIndex  int, itmPrice varchar(50), itmRowVer64 bigint
, mncatid int,stoCatid int,mnitmBackColor int, mnitmForeColor int, mnitmHide bit,sstaccCode nvarchar(12),sstaccPercent float)

DECLARE @mnCatid Int
DECLARE @stoCatid Int
DECLARE @MnSortByIndex Int
DECLARE @SpCat Int
set @SpCat=0


--set @mnCatid=1
--set @stoCatid=0
--set @MnSortByIndex=6

set @mnCatid=0;
set @stoCatid={1}


INSERT INTO  @TransDtlTbl(stoCatid,Desp1,StockId,PLU,MnItemId,Ktnid,ItmIndex,itmPrice,itmRowVer64
,mncatid,mnitmBackColor,mnitmForeColor,mnitmHide,sstaccCode,sstaccPercent) 
(select @stoCatid,stoitmName,stoitmid
, mi.stoitmPLU,0,mi.ktnid,IsNull(mi.stoitmIndex,99999),Convert(varchar,Convert(money,mi.stoitmPrice),1)
, CAST(stoitmRowVer  AS bigint) as itmRowVer64
, 0
,mi.stoitmBackColor,mi.stoitmForeColor,mi.stoitmHide,sstaccCode,sstaccPercent
from VStoItmAcc mi   INNER JOIN
TStoItmCat mc ON mi.stoitmCatid = mc.stoitmCatid
Where stoitmActive=1 and stoitmCanSell=1 and (select  ktnOpen & ktnMobile  from TKitchen where  ktnid=mi.ktnid) =1
and mc.stoitmCatid=@stoCatid)



select * from @TransDtlTbl order by ItmIndex,Desp1





     ]]>
            </a>

        sFileSQL = x.Value

        ds = New DataSet
        sErr = ""

        If (szmnCatid.Length > 0) Then
            sSQL = sqlConditionMenuItem
            ' String.Format gets all three arguments in both branches; a template that lacks a
            ' placeholder ignores that argument.
            sSQL = String.Format(sSQL, szmnCatid, stoitmCatid, mncatid)
        Else
            sSQL = sFileSQL
            sSQL = String.Format(sSQL, szmnCatid, stoitmCatid, mncatid)

        End If

        Try
            mdSqlComm.mdSQLFillData(sSQL, ds)

            ds.Tables(0).TableName = "OrderMenuTable"
            sErr = ds.GetXml
        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & sSQL, ex)
            sErr = "Error: Error"
        End Try
        Return sErr


    End Function


    ''' <summary>
    ''' Pays part of an order. The steps run in this order: the cashier-open check, parsing the id
    ''' and quantity lists and the XML, copying odrdtlPKWeb for '#' orders, sending and printing
    ''' unsent lines when AlwayCheckKtnBeforePay is set, running SplitCashNew, printing the receipt
    ''' when szPntRcp is "1", and returning the refreshed order through subGetTable. Errors return
    ''' "Error:" strings; a refresh failure after a successful split returns "Error: Pay OK".
    ''' </summary>
    Public Shared Function SplitBill(szKeyCode As String, szMerchantCode As String, xmlHdrDtl As String, xmlTrnHdr As String, szID As String, szQty As String, szUsrName As String,
                                     szPntRcp As String, Optional szPrinterType As String = "") As String
        Dim VelvodorPrinter As clsPrintESCPOS
        Dim t1 As DateTime = Now

        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim sErr As String
        Dim strError As String
        Dim odrHdrDtlDs As DataSet
        Dim trnHdrDs As DataSet
        Dim ID As List(Of Integer)
        Dim nQty As List(Of Decimal)
        Dim mnChrResponse As clsChrCtrl.enumChrStatus
        Dim t2 As TimeSpan

        ' With MustOpenCash set, a user whose cashier session is not open or not initialised
        ' cannot pay.
        If (clsCommon.MustOpenCash = True) Then
            mnChrResponse = clsChrCtrl.GetCashierStatus(szUsrName)

            If (mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotOpen Or mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit) Then
                Return "Error: Cash not yet open."
            End If
        End If

        sErr = ""
        strError = ""
        odrHdrDtlDs = Nothing
        ID = New List(Of Integer)
        nQty = New List(Of Decimal)

        Dim pntHdrid As List(Of Integer)
        Dim sql As String
        Dim dsPrintKtn As DataSet
        Dim dtRow As DataTable
        Dim dtRow1 As DataRow
        Dim xy As Integer
        Dim odHdrTbl As DataTable
        Dim odDtlTbl As DataTable
        Dim odCmbTbl As DataTable
        Dim ReceiptType As mdConst.enumReceiptPaperType
        Dim PntBillMobileFile As String

        PntBillMobileFile = ""
        ' The ESC/POS printer object is created up front because its GetTable output is attached
        ' to the response at PrintEnd even when nothing was printed through it.
        VelvodorPrinter = New clsPrintESCPOS(Nothing)

        If (sErr = "") Then
            Try

                ' szID and szQty are parallel comma lists matched by position: "5,8" and "1,2.5"
                ' give ID [5,8] and nQty [1,2.5]. A shorter szQty raises an exception in this
                ' loop, which the outer Catch turns into "Error: Pls Pay Again".
                If (szID <> "") Then
                    Dim splitID() As String
                    Dim splitQty() As String
                    Dim xx As Integer


                    splitID = szID.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                    splitQty = szQty.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)

                    For xx = 0 To splitID.Length - 1
                        ID.Add(Integer.Parse(splitID(xx)))
                        nQty.Add(Decimal.Parse(splitQty(xx)))
                    Next

                End If

                ' Both parsers throw on malformed XML, which also lands in the outer Catch.
                odrHdrDtlDs = GetHdrDtlDataSet(xmlHdrDtl)
                trnHdrDs = GetTrnHdrDataSet(xmlTrnHdr)

                pntHdrid = New List(Of Integer)

                ' An empty order number means the client sent no usable header, so nothing is
                ' split.
                If odrHdrDtlDs.Tables(0).Rows(0)("odrhdrOrderNo") = "" Then
                    clsCommon.LogException("-----Error, SplitBill no detail---" & Now.ToString("dd-MM HH:mm:ss:fff") & " " & vbCrLf & xmlTrnHdr, Nothing)
                    Return "Error: No Detail"
                End If

                ' For order numbers starting with "#", odrdtlPKWeb is taken from the database row
                ' with the same odrdtlid; the inner Exit For stops at the first match. A failure
                ' here is logged, and the split continues with the client's values.
                If odrHdrDtlDs.Tables(0).Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
                    Try
                        dtRow = New DataTable
                        mdSqlComm.mdSQLFillData(" Select odrdtlid, odrdtlPKWeb from TOdrDtl where odrhdrid=" & odrHdrDtlDs.Tables(0).Rows(0)("odrhdrid") & "; ", dtRow)

                        For Each dtRow1 In dtRow.Rows
                            For xy = 0 To odrHdrDtlDs.Tables(1).Rows.Count - 1
                                If dtRow1("odrdtlid") = odrHdrDtlDs.Tables(1).Rows(xy)("odrdtlid") Then
                                    odrHdrDtlDs.Tables(1).Rows(xy)("odrdtlPKWeb") = dtRow1("odrdtlPKWeb")
                                    Exit For
                                End If
                            Next
                        Next


                    Catch ex As Exception
                        clsCommon.LogException("SplitBill.GetInitVal", ex)
                    End Try

                End If


                ' When AlwayCheckKtnBeforePay is set, unsent lines are first saved with the "Send"
                ' command and their kitchen slips printed, so the split works on a saved order.
                sql = " SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumCommon.AlwayCheckKtnBeforePay

                dsPrintKtn = New DataSet
                mdSqlComm.mdSQLFillData(sql, dsPrintKtn)
                ' A missing setting row counts as off.
                If (dsPrintKtn.Tables(0).Rows.Count > 0) AndAlso CBool(dsPrintKtn.Tables(0).Rows(0)(0)) Then

                    If (clsDBExec.SendSaveOrder(odrHdrDtlDs.Tables(0), odrHdrDtlDs.Tables(1), odrHdrDtlDs.Tables(2), "Send",
                                         szUsrName, strError, pntHdrid,
                                         mdConst.mdReceiptPaperType(szPrinterType), "", szMerchantCode, False) = False) Then
                        ' Stops before splitting if the send fails; nothing has been paid at this
                        ' point.
                        Return "SplitBill.Error: " & strError
                    End If

                    ' ESC/POS merchants print through clsPrintESCPOS; others print through
                    ' subPrintKtn with the client's paper type, and its result is only logged.
                    If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                        For nPrintKtn = 0 To pntHdrid.Count - 1

                            Call VelvodorPrinter.PrintKtn(pntHdrid(nPrintKtn), 0, False, szMerchantCode)
                        Next
                    Else
                        For nPrintKtn = 0 To pntHdrid.Count - 1

                            If (subPrintKtn(pntHdrid(nPrintKtn), 0, mdConst.mdReceiptPaperType(szPrinterType), "", szMerchantCode) = True) Then
                                clsCommon.LogException("SplitBill.subPrintKtn: True", Nothing)
                            End If
                        Next
                    End If

                End If


                ' A fresh list, so the receipt below uses the print header produced by the split,
                ' not those from the kitchen send.
                pntHdrid = New List(Of Integer)
                odHdrTbl = odrHdrDtlDs.Tables(0)
                odDtlTbl = odrHdrDtlDs.Tables(1)
                odCmbTbl = odrHdrDtlDs.Tables(2)

                ' SplitCashNew takes the selected line ids and quantities. On success pntHdrid
                ' holds the print header ids, and its first entry is the receipt printed below.
                If clsDBExec.SplitCashNew(odHdrTbl, odDtlTbl, odCmbTbl, ID, nQty, "SplitCash",
                                   szUsrName, strError, pntHdrid, trnHdrDs.Tables(0), Nothing, False, False, "Android") Then

                    ' Receipt printing runs only when szPntRcp is exactly "1"; any other value
                    ' falls into the empty Then branch.
                    If szPntRcp <> "1" Then
                    Else

                        Try
                            If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                                Call VelvodorPrinter.PrintRcp(pntHdrid(0), szUsrName, mdConst.enumReceiptPaperType.ThermalPaper, 0, False, "", szMerchantCode, True)

                            Else
                                ' Non-ESC/POS receipts get a path from GetMobilePrintFile. For
                                ' mobile paper types the path is kept in PntBillMobileFile, so
                                ' subGetTable can return the rendered images.
                                ReceiptType = mdConst.mdReceiptPaperType(szPrinterType)

                                PntBillMobileFile = GetMobilePrintFile(ReceiptType)
                                Call clsPrintShare.PrintRcp(Nothing, pntHdrid(0), szUsrName, ReceiptType, 0, False, PntBillMobileFile, mdConst.enumSendPostchatType.PostchatAndPrint, szMerchantCode)
                            End If

                        Catch ex As Exception
                            clsCommon.LogException("SplitBill--SplitCash- ", ex)
                            ' The printing failure is reported, but the split is already saved;
                            ' the table refresh at PrintEnd is skipped because sErr is now set.
                            sErr = "Error: Printing Error"
                        End Try


                    End If

                    ' Jumps over the failure branch to the refresh; this jump is also taken when
                    ' receipt printing is skipped.
                    GoTo PrintEnd
                Else

                    sErr = "Error: " & strError
                End If


            Catch ex As Exception
                clsCommon.LogException("SplitBill--SplitCash- ", ex)
                sErr = "Error: Pls Pay Again"
            End Try
        End If


PrintEnd:

        ' The refresh runs only after a successful split with no printing error.
        If sErr = "" Then

            Try
                ' Returns the order header and detail XML for this odrhdrid, with the mobile
                ' receipt images (when PntBillMobileFile is set) and any ESC/POS ticket table
                ' attached.
                sErr = subGetTable("", 0, odrHdrDtlDs.Tables(0).Rows(0)("odrhdrid"), PntBillMobileFile, "", VelvodorPrinter.GetTable)


            Catch ex As Exception
                clsCommon.LogException("SplitBill--GetTable----", ex)
                sErr = "Error: Pay OK"
            End Try

        End If

        ' Calls that take more than a second are logged together with their arguments.
        t2 = Now - t1
        If (t2.TotalSeconds > 1) Then
            clsCommon.LogException("PayBillMultiTbl.SplitCash - " & "TotalSecond:" & t2.TotalSeconds & " , szID:" & szID & " , szUsrName:" & szUsrName & " , szQty:" & szQty & " , szPntRcp:" & szPntRcp & " , szPrinterType:" & szPrinterType, Nothing)
        End If

        Return sErr

    End Function

    ''' <summary>
    ''' Returns a base file path for a mobile printer to render into, or "" for any other paper
    ''' type. A counter in webMobilrPrinterIndex.dat under the WorkFolder registry path gives each
    ''' call a new name: if the file holds "7", the result ends in "rcppnt7" and the file is
    ''' rewritten as "8". Callers then poll for numbered parts of that path (base &amp; "01", "02",
    ''' ...).
    ''' </summary>
    Public Shared Function GetMobilePrintFile(ReceiptPaperType As mdConst.enumReceiptPaperType) As String
        Dim szPrintFile As String
        Dim szDir As String
        Dim szIndexFile As String
        Dim szPrintIndex As String

        szPrintFile = ""
        If (ReceiptPaperType = mdConst.enumReceiptPaperType.Mobile_58mm Or ReceiptPaperType = mdConst.enumReceiptPaperType.Mobile_SunmiV2) Then
            Try
                Dim nIndex As Integer
                szDir = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")


                szIndexFile = szDir & "\webMobilrPrinterIndex.dat"

                ' Creates the counter at 0 on first use.
                If (System.IO.File.Exists(szIndexFile) = False) Then
                    System.IO.File.WriteAllText(szIndexFile, "0")
                End If

                szPrintIndex = System.IO.File.ReadAllText(szIndexFile)
                ' An empty counter file is treated as 0.
                If (szPrintIndex = "") Then
                    szPrintIndex = "0"
                End If

                szPrintFile = szDir & "\rcppnt" & szPrintIndex & ""

                ' The path is set before parsing. If the file holds non-numeric text,
                ' Integer.Parse throws and the Catch logs it; the path is still returned, but the
                ' counter stays unchanged.
                nIndex = Integer.Parse(szPrintIndex)
                nIndex = nIndex + 1
                System.IO.File.WriteAllText(szIndexFile, CStr(nIndex))

            Catch ex As Exception
                clsCommon.LogException("GetMobilePrintFile.error : ", ex)
            End Try

        End If

        Return szPrintFile
    End Function

    ''' <summary>
    ''' Copies the items of one order to another table through clsDBExec.CopyTable, converting both
    ''' string inputs with mdVal first. Returns "" on success; on failure the szFromTblNo text
    ''' filled by CopyTable becomes the error message.
    ''' </summary>
    Public Shared Function CopyTblItem(szKeyCode As String, szMerchantCode As String, szOdrHdrid As String, decDestTblNo As String, szUsrName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim re As Boolean
        Dim szFromTblNo As String = ""
        Dim sErr As String = ""

        Try
            re = clsDBExec.CopyTable(CInt(mdUtil.mdVal(szOdrHdrid)), CStr(mdUtil.mdVal(decDestTblNo)), szUsrName, szFromTblNo)
            If (re = False) Then
                clsCommon.LogException("CopyTblItem--CopyTable---Fail-", Nothing)
                sErr = "Error: " & szFromTblNo
                GoTo ErrorExit
            End If
        Catch ex As Exception
            clsCommon.LogException("CopyTblItem--CopyTable----", ex)
            sErr = "Error: CopyTblItem Error"
        End Try


ErrorExit:

        Return sErr
    End Function

    ''' <summary>
    ''' Pays several orders together. szID is a comma list of ids passed to SaveMultiTable along
    ''' with the payment header parsed from xmlTrnHdr. Prints the receipt for the first print
    ''' header, then returns the open-order list from GetDirtyTable instead of a single order.
    ''' </summary>
    Public Shared Function PayBillMultiTbl(szKeyCode As String, szMerchantCode As String, xmlTrnHdr As String, szID As String, szUsrName As String) As String
        Dim t1 As DateTime = Now

        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If
        Dim trnHdrDs As DataSet

        Dim id As List(Of Integer)
        Dim pntHdrid As List(Of Integer)
        Dim strError As String
        Dim singleID() As String
        Dim t2 As TimeSpan
        Dim i As Integer

        Dim mnChrResponse As clsChrCtrl.enumChrStatus

        ' Same cashier-open rule as SplitBill.
        If (clsCommon.MustOpenCash = True) Then
            mnChrResponse = clsChrCtrl.GetCashierStatus(szUsrName)

            If (mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotOpen Or mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit) Then
                Return "Error: Cash not yet open."

            End If
        End If

        strError = ""
        id = New List(Of Integer)

        If (szID <> "") Then
            ' Empty entries are dropped, so "3,,5," yields ids 3 and 5; a non-numeric entry
            ' throws, and it is not caught here.
            singleID = szID.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)

            For i = 0 To singleID.Length - 1
                id.Add(Integer.Parse(singleID(i)))
            Next

        End If
        ' Runs outside the Try, so malformed XML throws the wrapped exception from
        ' GetTrnHdrDataSet to the caller.
        trnHdrDs = GetTrnHdrDataSet(xmlTrnHdr)

        pntHdrid = New List(Of Integer)

        Try
            If clsDBExec.SaveMultiTable(id, szUsrName, strError, trnHdrDs.Tables(0), pntHdrid, Nothing, Nothing, Nothing, "Android") = False Then
                Return "Error: " & strError
            End If
        Catch ex As Exception
            clsCommon.LogException("PayBillMultiTbl - ", ex)
            ' After logging, the exception text itself is returned to the client.
            Return "Error: " + ex.ToString
        End Try

        Try
            ' Uses pntHdrid(0). If SaveMultiTable produced no print header, the index throws, and
            ' the Catch returns the exception text.
            Call clsPrintShare.PrintRcp(Nothing, pntHdrid(0), szUsrName, mdConst.enumReceiptPaperType.UseDefault, 0, False, "", mdConst.enumSendPostchatType.PostchatAndPrint, szMerchantCode)
        Catch ex As Exception
            clsCommon.LogException("PayBillMultiTbl - subPrintKtn -", ex)
            Return "Error: " + ex.ToString
        End Try


        t2 = Now - t1
        If (t2.TotalSeconds > 1) Then
            clsCommon.LogException("PayBillMultiTbl - " & "TotalSecond:" & t2.TotalSeconds & " , szID:" & szID & " , szUsrName:" & szUsrName, Nothing)
        End If

        ' Passes the same key and merchant codes, so GetDirtyTable validates them again before
        ' listing open orders.
        Return GetDirtyTable(szKeyCode, szMerchantCode)

    End Function

    ''' <summary>
    ''' Turns client order XML into a DataSet with three tables: OdrHdrTable, OdrDtlTable and
    ''' OdrDtlRowVer64Table, in that order. Callers pass them to clsDBExec as Tables(0), (1) and
    ''' (2). Columns are declared before reading so that values from the XML get the listed types.
    ''' The external-order fields are then taken from the database row rather than from the client,
    ''' time strings are parsed, amounts are reset, and the service and tax flags are looked up per
    ''' line. Any failure is rethrown with the raw XML in the message.
    ''' </summary>
    Private Shared Function GetHdrDtlDataSet(ByVal xmlData As String) As DataSet
        Dim odHdrTbl As DataTable
        Dim odDtlTbl As DataTable
        Dim odDtlRowVer64 As DataTable
        Dim hdrDtlDs As DataSet
        Dim rowOdDtl As DataRow
        Dim j As Integer
        Dim ktnid As Integer
        Dim mnitmid As Integer = 0
        Dim stoitmid As Integer = 0
        Dim sqlTemp As String
        Dim dsTemp As DataSet
        Dim temStream As System.IO.MemoryStream
        Dim xmlSettings As XmlReaderSettings

        Dim odrdtlIsSvcChg As Boolean
        Dim odrdtlIsGovTax As Boolean

        hdrDtlDs = New DataSet()
        odHdrTbl = New DataTable()
        odDtlRowVer64 = New DataTable()
        odDtlTbl = New DataTable()
        Try


            ' Header schema; element and column names must match what the client sends for ReadXml
            ' to fill these typed columns.
            odHdrTbl.Columns.Add("odrhdrRowVer64", Type.GetType("System.Int64"))
            odHdrTbl.Columns.Add("odrhdrid", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("odrhdrFinish", Type.GetType("System.Boolean"))
            odHdrTbl.Columns.Add("odrhdrSplitBill", Type.GetType("System.Boolean"))
            odHdrTbl.Columns.Add("odrhdrMultiTableBill", Type.GetType("System.Boolean"))
            odHdrTbl.Columns.Add("odrhdrOrderNo", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("TableNo", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrSvcPercent", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrPax", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrKtnSeq", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("odrhdrTblGrp", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("cstid", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("cstDispName", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrTimeStr", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrTime", Type.GetType("System.DateTime"))
            odHdrTbl.Columns.Add("odrhdrCreateUserDocid", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("CreateUserName", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrPntBill", Type.GetType("System.Boolean"))
            odHdrTbl.Columns.Add("BillUserName", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrMinusAmtBeforeTax", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrMinusAmtAfterTax", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrDiscountAmtBeforeTax", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrDiscountAmtAfterTax", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrDuration", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("odrhdrTblRefNo", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrCstSchType", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("odrhdrMoney1", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrMoney2", Type.GetType("System.Double"))
            odHdrTbl.Columns.Add("odrhdrEodrRefid", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrDvMemo", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrDvAddr", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrEnd", Type.GetType("System.Int32"))
            odHdrTbl.Columns.Add("odrhdrEodrRefNo", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrName", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrEmail", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrPhone", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrPntId", Type.GetType("System.String"))
            odHdrTbl.Columns.Add("odrhdrEodrSchdTime", Type.GetType("System.DateTime"))
            odHdrTbl.Columns.Add("odrhdrSmsCode", Type.GetType("System.DateTime"))
            odHdrTbl.TableName = "OdrHdrTable"

            ' Detail schema; odrdtlIsSvcChg and odrdtlIsGovTax are overwritten from the item
            ' records below, whatever the client sends.
            odDtlTbl.Columns.Add("odrdtlid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("stoitmid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("mnitmid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("ktnid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("pntdtlIndex", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlDesp1", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlDesp2", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlDesp3", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlDesp1id", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlDesp2id", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlDesp3id", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlBillNo", Type.GetType("System.Byte"))
            odDtlTbl.Columns.Add("odrdtlQty", Type.GetType("System.Double"))
            odDtlTbl.Columns.Add("odrdtlPrice", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
            odDtlTbl.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean"))
            odDtlTbl.Columns.Add("odrdtlCreateUser", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Double"))
            odDtlTbl.Columns.Add("odrdtlKtnTimeStr", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlKtnTime", Type.GetType("System.DateTime"))
            odDtlTbl.Columns.Add("odrdtlCreateTimeStr", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime"))
            odDtlTbl.Columns.Add("odrdtlCreateUserDocid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlKtnEnd", Type.GetType("System.Boolean"))
            odDtlTbl.Columns.Add("odrdtlKtnPrepared", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlIndex", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlcatMaxPrice", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("catitmid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlSpCat", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlPropAddAmt", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlPropMinusAmt", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlPropMinusPercent", Type.GetType("System.Double"))
            odDtlTbl.Columns.Add("odrdtlLineAmt", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlPK", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlLineType", Type.GetType("System.Byte"))
            odDtlTbl.Columns.Add("odrdtlCmbGp", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlCmbParent", Type.GetType("System.Boolean"))
            odDtlTbl.Columns.Add("odrdtlPKWeb", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlRdmPoint", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlRdmMbinfid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlRdmPhoneNumber", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlRdmPsvid", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlIsSvcChg", Type.GetType("System.Boolean"))
            odDtlTbl.Columns.Add("odrdtlIsGovTax", Type.GetType("System.Boolean"))

            odDtlTbl.Columns.Add("odrdtlDuration", Type.GetType("System.Int32"))
            odDtlTbl.Columns.Add("odrdtlSvcChgPercent", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlSvcChgAmt", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlSSTCode", Type.GetType("System.String"))
            odDtlTbl.Columns.Add("odrdtlSSTPercent", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlSSTAmt", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlSvcTaxPercent", Type.GetType("System.Decimal"))
            odDtlTbl.Columns.Add("odrdtlSvcTaxAmt", Type.GetType("System.Decimal"))

            odDtlTbl.Columns.Add("mnitmSortRcp", Type.GetType("System.Int32"))
            odDtlTbl.TableName = "OdrDtlTable"

            ' Row-version list table, passed to clsDBExec as the third table.
            odDtlRowVer64.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
            odDtlRowVer64.TableName = "OdrDtlRowVer64Table"

            hdrDtlDs.Tables.Add(odHdrTbl)
            hdrDtlDs.Tables.Add(odDtlTbl)
            hdrDtlDs.Tables.Add(odDtlRowVer64)

            ' Prepends an XML declaration and encodes the whole text as UTF-16 through
            ' StrToByteArray, so XmlReader can read it from memory.
            temStream = New System.IO.MemoryStream(StrToByteArray("<?xml version=""1.0"" standalone=""yes""?>" & xmlData))

            temStream.Position = 0
            xmlSettings = New XmlReaderSettings()
            ' A document containing a DTD is rejected, and with XmlResolver set to Nothing no
            ' external resource is fetched.
            xmlSettings.DtdProcessing = DtdProcessing.Prohibit
            xmlSettings.XmlResolver = Nothing
            hdrDtlDs.ReadXml(XmlReader.Create(temStream, xmlSettings))
            dsTemp = New DataSet
            ' Resets the external-order fields so the client's values are not kept. For an
            ' existing order they are reloaded from TOdrHdr below; for a new order they stay empty
            ' or 0.
            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrRefid") = ""
            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrName") = ""
            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrEmail") = ""
            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrPhone") = ""

            hdrDtlDs.Tables(0).Rows(0)("odrhdrDvMemo") = ""
            hdrDtlDs.Tables(0).Rows(0)("odrhdrDvAddr") = ""
            hdrDtlDs.Tables(0).Rows(0)("odrhdrCstSchType") = 0
            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrEnd") = 0

            ' odrhdrid 0 marks an order that is not yet in the database, so there is no row to
            ' copy from.
            If (odHdrTbl.Rows(0)("odrhdrid") = 0) Then

            Else
                Try
                    ' odrhdrid comes from the typed Int32 column, so the concatenated value is
                    ' numeric.
                    sqlTemp = " Select *  from TOdrHdr where odrhdrid=" & odHdrTbl.Rows(0)("odrhdrid") & "; "
                    mdSqlComm.mdSQLFillData(sqlTemp, dsTemp)
                    If (dsTemp.Tables.Count > 0) Then
                        If (dsTemp.Tables(0).Rows.Count > 0) Then
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrRefid") = dsTemp.Tables(0)(0)("odrhdrEodrRefid")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrDvMemo") = dsTemp.Tables(0)(0)("odrhdrDvMemo")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrDvAddr") = dsTemp.Tables(0)(0)("odrhdrDvAddr")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrCstSchType") = dsTemp.Tables(0)(0)("odrhdrCstSchType")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrEnd") = dsTemp.Tables(0)(0)("odrhdrEodrEnd")

                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrRefNo") = dsTemp.Tables(0)(0)("odrhdrEodrRefNo")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrName") = dsTemp.Tables(0)(0)("odrhdrEodrName")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrEmail") = dsTemp.Tables(0)(0)("odrhdrEodrEmail")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrPhone") = dsTemp.Tables(0)(0)("odrhdrEodrPhone")
                            hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrPntId") = dsTemp.Tables(0)(0)("odrhdrEodrPntId")
                            ' Nullable columns are copied only when the database holds a value;
                            ' otherwise the client's value stays.
                            If (dsTemp.Tables(0)(0)("odrhdrMoney1") IsNot DBNull.Value) Then
                                hdrDtlDs.Tables(0).Rows(0)("odrhdrMoney1") = dsTemp.Tables(0)(0)("odrhdrMoney1")
                            End If
                            If (dsTemp.Tables(0)(0)("odrhdrMoney2") IsNot DBNull.Value) Then hdrDtlDs.Tables(0).Rows(0)("odrhdrMoney2") = dsTemp.Tables(0)(0)("odrhdrMoney2")
                            If (dsTemp.Tables(0)(0)("odrhdrEodrSchdTime") IsNot DBNull.Value) Then hdrDtlDs.Tables(0).Rows(0)("odrhdrEodrSchdTime") = dsTemp.Tables(0)(0)("odrhdrEodrSchdTime")
                            If (dsTemp.Tables(0)(0)("odrhdrSmsCode") IsNot DBNull.Value) Then hdrDtlDs.Tables(0).Rows(0)("odrhdrSmsCode") = dsTemp.Tables(0)(0)("odrhdrSmsCode")

                        End If

                    End If

                Catch ex As Exception
                    ' A lookup failure is logged, and parsing continues with the reset values.
                    clsCommon.LogException("GetInitVal", ex)

                End Try

            End If

            ' The header time comes from the string odrhdrTimeStr, parsed with the current
            ' culture. The four minus and discount amounts and the duration are then reset to 0.
            hdrDtlDs.Tables(0).Rows(0)("odrhdrTime") = DateTime.Parse(hdrDtlDs.Tables(0).Rows(0)("odrhdrTimeStr"))
            hdrDtlDs.Tables(0).Rows(0)("odrhdrMinusAmtBeforeTax") = 0
            hdrDtlDs.Tables(0).Rows(0)("odrhdrMinusAmtAfterTax") = 0
            hdrDtlDs.Tables(0).Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
            hdrDtlDs.Tables(0).Rows(0)("odrhdrDiscountAmtAfterTax") = 0
            hdrDtlDs.Tables(0).Rows(0)("odrhdrDuration") = 0
            ' A missing table reference becomes an empty string.
            If (hdrDtlDs.Tables(0).Rows(0)("odrhdrTblRefNo") Is DBNull.Value) Then hdrDtlDs.Tables(0).Rows(0)("odrhdrTblRefNo") = ""

            For j = 0 To hdrDtlDs.Tables(1).Rows.Count - 1
                rowOdDtl = hdrDtlDs.Tables(1).Rows(j)
                'Replace line breaks in the descriptions
                If (rowOdDtl("odrdtlDesp1") IsNot DBNull.Value AndAlso rowOdDtl("odrdtlDesp1").ToString().Contains(ControlChars.Lf)) Then
                    ' Only line feeds are replaced with a space; a carriage return in front of one
                    ' is kept.
                    rowOdDtl("odrdtlDesp1") = rowOdDtl("odrdtlDesp1").ToString().Replace(ControlChars.Lf, " ")
                End If
                If (rowOdDtl("odrdtlDesp2") IsNot DBNull.Value AndAlso rowOdDtl("odrdtlDesp2").ToString().Contains(ControlChars.Lf)) Then
                    rowOdDtl("odrdtlDesp2") = rowOdDtl("odrdtlDesp2").ToString().Replace(ControlChars.Lf, " ")
                End If
                If (rowOdDtl("odrdtlDesp3") IsNot DBNull.Value AndAlso rowOdDtl("odrdtlDesp3").ToString().Contains(ControlChars.Lf)) Then
                    rowOdDtl("odrdtlDesp3") = rowOdDtl("odrdtlDesp3").ToString().Replace(ControlChars.Lf, " ")
                End If


                ' An empty time string becomes DBNull in the typed DateTime column; any other
                ' value is parsed with the current culture.
                If (rowOdDtl("odrdtlKtnTimeStr") = "") Then
                    rowOdDtl("odrdtlKtnTime") = DBNull.Value
                Else
                    rowOdDtl("odrdtlKtnTime") = DateTime.Parse(rowOdDtl("odrdtlKtnTimeStr"))
                End If

                If (rowOdDtl("odrdtlCreateTimeStr") = "") Then
                    rowOdDtl("odrdtlCreateTime") = DBNull.Value
                Else
                    rowOdDtl("odrdtlCreateTime") = DateTime.Parse(rowOdDtl("odrdtlCreateTimeStr"))
                End If

                ' The line duration is reset to 0, like the header duration.
                rowOdDtl("odrdtlDuration") = 0
                mnitmid = rowOdDtl("mnitmid")
                stoitmid = rowOdDtl("stoitmid")
                ktnid = rowOdDtl("ktnid")

                ' Looks up whether the item carries a service charge and government tax; the two
                ' ByRef flags are then written into the row.
                GetTaxSvcFee(mnitmid, stoitmid, ktnid, rowOdDtl("odrdtlLineType"), odrdtlIsSvcChg, odrdtlIsGovTax)

                rowOdDtl("odrdtlIsSvcChg") = odrdtlIsSvcChg
                rowOdDtl("odrdtlIsGovTax") = odrdtlIsGovTax
            Next

        Catch ex As Exception

            Throw New Exception("GetHdrDtlDataSet - xmlData: " & xmlData, ex)
        End Try


        Return hdrDtlDs
    End Function

    ''' <summary>
    ''' Returns through ByRef flags whether a line carries a service charge and government tax. Open
    ''' items get True for both without a query. Otherwise a menu item id above 0 is used first,
    ''' then a stock item id. Returns False, leaving the flags unchanged, when neither id is set or
    ''' the query does not return exactly one row.
    ''' </summary>
    Private Shared Function GetTaxSvcFee(mnitmid As Integer, stoitmid As Integer, ktnid As Integer, LineType As mdConst.enumTrnDtlLineType,
                                         ByRef odrdtlIsSvcChg As Boolean, ByRef odrdtlIsGovTax As Boolean) As Boolean
        Dim dtot As DataSet

        dtot = New DataSet

        If (LineType = mdConst.enumTrnDtlLineType.LineOpenItem) Then
            odrdtlIsSvcChg = True
            odrdtlIsGovTax = True

            Return True
        End If

        Dim sSQL As String
        If (mnitmid > 0) Then
            ' The ids are Integers, so concatenation yields a numeric literal.
            sSQL = "select mnitmSvcChg,mnitmGovTax from TMnItem where mnitmid=" & mnitmid
        ElseIf (stoitmid > 0) Then
            sSQL = "select stoitmSvcChg,stoitmGovTax from TStoItmAcc where stoitmid=" & stoitmid
        Else
            clsCommon.LogException("GetTaxSvcFee Error", Nothing)
            Return False
        End If

        mdSqlComm.mdSQLFillData(sSQL, dtot)
        ' Exactly one row is required; zero rows (for example a deleted item) and several rows
        ' both fail.
        If dtot.Tables(0).Rows.Count <> 1 Then
            clsCommon.LogException("GetTaxSvcFee , Cannot find item.", Nothing)

            Return False
        End If

        ' Column 0 is the service charge flag and column 1 the tax flag, matching the SELECT order
        ' for both item kinds.
        odrdtlIsSvcChg = dtot.Tables(0).Rows(0)(0)
        odrdtlIsGovTax = dtot.Tables(0).Rows(0)(1)


        Return True
    End Function

    ''' <summary>
    ''' Parses the payment header XML into TrnHdrTable with typed columns, using the same
    ''' declaration and reader settings as GetHdrDtlDataSet, then sets the row's trnhdrType to the
    ''' sales type. Throws with the raw XML in the message when parsing fails or no row was read.
    ''' </summary>
    Private Shared Function GetTrnHdrDataSet(ByVal xmlData As String) As DataSet
        Dim hdrTbl As DataTable
        Dim ds As DataSet
        Dim temStream As System.IO.MemoryStream
        Dim xmlSettings As XmlReaderSettings
        hdrTbl = New DataTable
        ds = New DataSet
        Try
            hdrTbl.Columns.Add("trnhdrTaxFee", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrServiceFee", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrPymType", Type.GetType("System.Int32"))
            hdrTbl.Columns.Add("trnhdrPymNoDocid", Type.GetType("System.Int32"))
            hdrTbl.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))

            hdrTbl.Columns.Add("trnhdrTotalAmt", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrPymRecvAmt", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrPymChgAmt", Type.GetType("System.Decimal"))

            hdrTbl.Columns.Add("CardNum", Type.GetType("System.String"))

            hdrTbl.Columns.Add("trnhdrServicePercent", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrTaxPercent", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrGrossAmt", Type.GetType("System.Decimal"))
            hdrTbl.Columns.Add("trnhdrHide", Type.GetType("System.Boolean"))
            hdrTbl.Columns.Add("trnhdrType", Type.GetType("System.Int32"))
            hdrTbl.Columns.Add("trnhdrRefNo", Type.GetType("System.String"))

            hdrTbl.TableName = "TrnHdrTable"

            ds.Tables.Add(hdrTbl)

            temStream = New System.IO.MemoryStream(StrToByteArray("<?xml version=""1.0"" standalone=""yes""?>" & xmlData))

            temStream.Position = 0
            xmlSettings = New XmlReaderSettings()
            xmlSettings.DtdProcessing = DtdProcessing.Prohibit
            xmlSettings.XmlResolver = Nothing
            ds.ReadXml(XmlReader.Create(temStream, xmlSettings))

            ' Overrides the client's trnhdrType; the first row must exist, otherwise the index
            ' throws.
            hdrTbl.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales



        Catch ex As Exception
            Throw New Exception("GetTrnHdrDataSet - xmlData: " & xmlData, ex)

        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Voids or refunds a transaction through RefundVoidTrans. nVoidType 1 passes True for the
    ''' boolean argument, and any other value passes False. Returns "Success", or on failure "Error:
    ''' " followed by trnRefTotAmt as filled by RefundVoidTrans.
    ''' </summary>
    Public Shared Function VoidTrans(szKeyCode As String, szMerchantCode As String, nTrnHdrid As Integer, nVoidType As Integer, szVoidReason As String, szUsrName As String, szDevName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim szReturn As String = ""
        Dim decRefundAmt As Integer = 0
        Dim trnRefTotAmt As String = ""
        Dim szErr As String = ""

        Try

            If clsDBExec.RefundVoidTrans(nTrnHdrid, decRefundAmt, 0, szUsrName, trnRefTotAmt, szVoidReason, szDevName, If(nVoidType = 1, True, False), szErr) Then
                szReturn = "Success"


            Else
                szReturn = "Error: " & trnRefTotAmt
            End If

        Catch ex As Exception
            clsCommon.LogException("SendItem - subSendItem", ex)
            szReturn = "Error: Error"

        End Try
        Return szReturn

    End Function

    ''' <summary>
    ''' Validates the codes and delegates to subSendItem; any exception it throws is logged and
    ''' returned as "Error: Error".
    ''' </summary>
    Public Shared Function SendItem(szKeyCode As String, szMerchantCode As String, xmlData As String, szCmd As String, szUserName As String, szDevName As String,
                                    Optional nKtnPrinter As Integer = 0, Optional nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim szReturn As String = ""

        Try
            szReturn = subSendItem(xmlData, szCmd, szUserName, szDevName, nKtnPrinter, nReceiptType, szMerchantCode)

        Catch ex As Exception
            clsCommon.LogException("SendItem - subSendItem", ex)
            szReturn = "Error: Error"

        End Try
        Return szReturn

    End Function

    ''' <summary>
    ''' Saves or sends order lines for szCmd, prints the kitchen slips and returns the refreshed
    ''' order XML. The steps run in this order: parse the XML, copy odrdtlPKWeb for '#' orders when
    ''' sending, reserve a mobile print file, call SendSaveOrder, gather the rendered images, print
    ''' the kitchen slips, then call subGetTable. It does no key check and rethrows failures wrapped
    ''' with the raw XML; SendItem does both the validation and the catching.
    ''' </summary>
    Public Shared Function subSendItem(xmlData As String, szCmd As String, szUserName As String, szDevName As String, Optional nKtnPrinter As Integer = 0,
                                       Optional nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional szMerchantCode As String = "") As String
        Dim sErr As String
        Dim strErr As String = ""
        Dim pntHdrid As List(Of Integer)
        Dim hdrDtlDs As DataSet

        Dim t As DateTime
        Dim t2 As TimeSpan

        Dim sFileName As String


        sErr = ""
        strErr = ""
        pntHdrid = New List(Of Integer)
        hdrDtlDs = Nothing


        t = Now
        Try

            clsCommon.GetModuleStartupType()
            hdrDtlDs = GetHdrDtlDataSet(xmlData)
            t2 = Now - t

            ' Parsing slower than one second is logged.
            If (t2.TotalSeconds > 1) Then
                clsCommon.LogException("subSendItem.GetHdrDtlDataSet - " & "TotalSecond:" & t2.TotalSeconds & " , szCmd:" & szCmd & " , szUserName:" & szUserName & " , szDevName:" & szDevName & " , nKtnPrinter:" & nKtnPrinter.ToString(), Nothing)
            End If

            If szCmd = "Send" Then

                ' Same odrdtlPKWeb copy as in SplitBill, done only for the Send command.
                If (hdrDtlDs.Tables(0).Rows(0)("odrhdrOrderNo").ToString.StartsWith("#")) Then
                    Try
                        Dim nNewOdDtlID As DataTable
                        Dim dtRow As DataRow
                        Dim xy As Integer
                        nNewOdDtlID = New DataTable
                        mdSqlComm.mdSQLFillData(" Select odrdtlid, odrdtlPKWeb from TOdrDtl where odrhdrid=" & hdrDtlDs.Tables(0).Rows(0)("odrhdrid") & "; ", nNewOdDtlID)


                        For Each dtRow In nNewOdDtlID.Rows
                            For xy = 0 To hdrDtlDs.Tables(1).Rows.Count - 1
                                If dtRow("odrdtlid") = hdrDtlDs.Tables(1).Rows(xy)("odrdtlid") Then
                                    hdrDtlDs.Tables(1).Rows(xy)("odrdtlPKWeb") = dtRow("odrdtlPKWeb")
                                    Exit For
                                End If
                            Next
                        Next

                    Catch ex As Exception
                        clsCommon.LogException("GetInitVal", ex)

                    End Try

                End If
            End If
        Catch ex As Exception
            Throw New Exception("subSendItem - GetHdrDtlDataSet - xmlData: " & xmlData, ex)

        End Try

        sFileName = ""

        If (sErr = "") Then

            Try

                ' An empty order number aborts before anything is saved.
                If hdrDtlDs.Tables(0).Rows(0)("odrhdrOrderNo") = "" Then
                    clsCommon.LogException("Error subSendItem clsTorvaBex.vb: odrhdrOrderNo=0 -Cmd:" & szCmd & vbCrLf & xmlData, Nothing)
                    Return "Error: odrhdrOrderNo=0"
                End If

                t = Now
                Dim PntBillMobileFile As String

                ' The file is reserved before SendSaveOrder because that call receives the path.
                ' For non-mobile paper types the path is "", and the polling below is skipped.
                PntBillMobileFile = GetMobilePrintFile(nReceiptType)

                If (clsDBExec.SendSaveOrder(hdrDtlDs.Tables(0), hdrDtlDs.Tables(1), hdrDtlDs.Tables(2), szCmd,
                                                      szUserName, strErr, pntHdrid, nReceiptType, PntBillMobileFile, szMerchantCode, False) = False) Then
                    ' The error is recorded, but image collection still runs; kitchen printing and
                    ' the table refresh are skipped because sErr is set.
                    sErr = "Error: " & strErr

                End If
                If (PntBillMobileFile <> "") Then
                    ' Waits up to 50 × 100 ms, about 5 seconds, for part "01" to appear.
                    For i = 0 To 49
                        If (System.IO.File.Exists(PntBillMobileFile & "01") = False) Then
                            Threading.Thread.Sleep(100)
                        Else
                            Exit For
                        End If
                    Next
                    If (System.IO.File.Exists(PntBillMobileFile & "01") = True) Then
                        Dim fileRead As String
                        Dim nBillPrintfile As Integer


                        fileRead = ""
                        nBillPrintfile = 1

                        ' Reads parts 01 to 100 in order until one is missing, appending "Image:"
                        ' plus the hex bytes of each and deleting each file. Example: parts 01 and
                        ' 02 present and 03 absent give "Image:<hex01>Image:<hex02>".
                        While nBillPrintfile <= 100

                            If (System.IO.File.Exists(PntBillMobileFile & nBillPrintfile.ToString("00")) = True) Then
                                fileRead = fileRead & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(PntBillMobileFile & nBillPrintfile.ToString("00")))
                                System.IO.File.Delete(PntBillMobileFile & nBillPrintfile.ToString("00"))
                            Else
                                Exit While
                            End If

                            nBillPrintfile = nBillPrintfile + 1

                        End While

                        ' The collected images are later returned as BitmapOrder through
                        ' subGetTable.
                        sFileName = fileRead
                    End If
                End If

                t2 = Now - t
                If (t2.TotalSeconds > 1) Then
                    clsCommon.LogException("subSendItem.SendSaveOrder - " & "TotalSecond:" & t2.TotalSeconds & " , szCmd:" & szCmd & " , szUserName:" & szUserName & " , szDevName:" & szDevName & " , nKtnPrinter:" & nKtnPrinter.ToString(), Nothing)
                End If

            Catch ex As Exception
                Throw New Exception("subSendItem - SendSaveOrder - xmlData: " & xmlData, ex)

            End Try
        End If

        If (sErr = "") Then
            Dim bSentPrinter As Boolean = False
            Try

                Dim szPrintFile As String = ""
                Dim VelvodorPrinter As clsPrintESCPOS
                t = Now

                VelvodorPrinter = New clsPrintESCPOS(Nothing)
                If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                    For i = 0 To pntHdrid.Count - 1
                        VelvodorPrinter.PrintKtn(pntHdrid(i), nKtnPrinter, False, szMerchantCode)
                    Next

                Else
                    ' The per-merchant registry flag <merchant>PrintFromMobileDept decides the
                    ' target. "0", also the default, prints to the configured printers with
                    ' UseDefault paper; any other value renders into a new mobile print file.
                    If mdRegistry.mdRegGetLocalMachineString(szMerchantCode & "PrintFromMobileDept", "0") = "0" Then
                        szPrintFile = ""
                        nReceiptType = mdConst.enumReceiptPaperType.UseDefault
                    Else
                        szPrintFile = GetMobilePrintFile(nReceiptType)

                    End If

                    For i = 0 To pntHdrid.Count - 1
                        ' bSentPrinter turns True when a print into a mobile file succeeded, so
                        ' subGetTable is told to wait for that file's images.
                        If (subPrintKtn(pntHdrid(i), nKtnPrinter, nReceiptType, szPrintFile, szMerchantCode) = True) Then
                            If szPrintFile <> "" Then
                                bSentPrinter = True
                            End If
                        End If

                    Next
                End If


                ' A new order (odrhdrid 0) gets an empty DataSet's XML instead of a table refresh.
                If (hdrDtlDs.Tables(0).Rows(0)("odrhdrid") = 0) Then

                    Dim dsReturn As DataSet
                    dsReturn = New DataSet

                    sErr = dsReturn.GetXml
                Else
                    sErr = subGetTable("", 0, hdrDtlDs.Tables(0).Rows(0)("odrhdrid"), If(bSentPrinter = True, szPrintFile, ""), sFileName, VelvodorPrinter.GetTable)

                End If

                t2 = Now - t
                If (t2.TotalSeconds > 1) Then
                    clsCommon.LogException("subSendItem.subGetTable - " & "TotalSecond:" & t2.TotalSeconds & " , szCmd:" & szCmd & " , szUserName:" & szUserName & " , szDevName:" & szDevName & " , nKtnPrinter:" & nKtnPrinter.ToString(), Nothing)
                End If

            Catch ex As Exception
                Throw New Exception("subSendItem - subGetTable - xmlData: " & xmlData, ex)
            End Try
        End If

        Return sErr


    End Function

    ''' <summary>
    ''' Deletes detail lines given as a comma list of ids and prints the resulting kitchen slip for
    ''' non-ESC/POS merchants. Returns the refreshed order, or "Notice: Delete Table" when the
    ''' header id is 0.
    ''' </summary>
    Public Shared Function RowDelete(szKeyCode As String, szMerchantCode As String, xmlData As String, szUsrName As String,
                                     nOdrdtlid As String, szDevName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim sErr As String
        Dim sRet As String
        Dim strErr As String = ""
        Dim odrDtlid As List(Of Integer)
        Dim szSingleOdrDtlid() As String
        Dim index As Integer
        Dim odHdrRow As DataRow
        Dim hdrDtlDs As DataSet
        Dim pntHdrid As List(Of Integer)


        sErr = ""
        strErr = ""
        odHdrRow = Nothing
        ' Parsed outside the Try, so malformed XML throws the wrapped exception to the caller.
        hdrDtlDs = GetHdrDtlDataSet(xmlData)
        Try


            odrDtlid = New List(Of Integer)
            clsCommon.LogException("---> RowDelete 1", Nothing)

            szSingleOdrDtlid = nOdrdtlid.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            For index = 0 To szSingleOdrDtlid.Count - 1
                ' Each entry goes through mdVal before CInt; empty entries were already removed by
                ' the split.
                odrDtlid.Add(CInt(mdUtil.mdVal(szSingleOdrDtlid(index))))
            Next

            pntHdrid = New List(Of Integer)

            ' On failure strErr holds the reason, and the method returns through quitSub.
            If (clsDBExec.RowDelete(hdrDtlDs.Tables(0), hdrDtlDs.Tables(1), hdrDtlDs.Tables(2),
                                        odrDtlid, szUsrName, strErr, pntHdrid, szDevName) = False) Then
                sRet = "Error: " & strErr
                GoTo quitSub
            End If

            ' Only the first print header is printed, and only outside ESC/POS mode; the ESC/POS
            ' branch prints nothing.
            If (pntHdrid.Count > 0) Then
                clsCommon.LogException("---> RowDelete !Print", Nothing)
                If (clsCommon.UseESCPOS(szMerchantCode) = True) Then

                Else
                    Call subPrintKtn(pntHdrid(0), 0, 999, "", "")

                End If
            End If

            ' An odrhdrid of 0 in the client XML returns the notice instead of a refresh.
            If (hdrDtlDs.Tables(0).Rows(0)("odrhdrid") = 0) Then
                sRet = "Notice: Delete Table"
                GoTo quitSub
            Else

                sErr = subGetTable("", 0, hdrDtlDs.Tables(0).Rows(0)("odrhdrid"), "", "", Nothing)

            End If

        Catch ex As Exception
            clsCommon.LogException("RowDelete", ex)
            sErr = "Error: RowDelete"

        End Try

        ' Reached after a refresh or a caught exception; the quitSub label below is reached only
        ' by GoTo.
        Return sErr
quitSub:
        Return sRet

    End Function
    ''' <summary>
    ''' Edits one detail line. The line is found by odrdtlid in the client XML and copied into a
    ''' one-row table with the same schema. It is overwritten from the string parameters (numbers
    ''' through mdVal) and given new service charge and tax amounts for the active tax mode.
    ''' RowModify then saves it, a resulting kitchen slip is printed outside ESC/POS mode, and the
    ''' refreshed order is returned.
    ''' </summary>
    Public Shared Function ModifiyOdrDtlRow(szKeyCode As String, szMerchantCode As String, xmlData As String, odrdtlid As Integer, szItem As String, szProp As String, szPriceProp As String,
                                            szPrice As String, szQty As String, bTakeAway As Boolean, szUsrName As String, odrdtlPropMinusPercent As String, odrdtlPropAddAmt As String,
                                            odrdtlPropMinusAmt As String, odrdtlLineAmt As String, odrdtlLineType As String, szDevName As String, ktnid As String,
                                            odrdtlSSTCode As String, odrdtlSSTPercent As String, odrdtlIsSvcChg As String) As String

        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim sErr As String
        Dim strErr As String = ""
        Dim pntHdrid As List(Of Integer)
        Dim j As Integer
        Dim rowOdDtl As DataRow = Nothing
        Dim hdrDtlDs As DataSet
        Dim dtTemp As DataTable
        Dim odrdtlSvcChgAmt As Decimal
        Dim odrdtlSSTAmt As Decimal

        sErr = ""
        strErr = ""
        rowOdDtl = Nothing

        Try
            clsCommon.GetModuleStartupType()

            clsCommon.GetSSTTax()
            hdrDtlDs = GetHdrDtlDataSet(xmlData)


            ' Takes the first line with a matching odrdtlid.
            For j = 0 To hdrDtlDs.Tables(1).Rows.Count - 1
                If hdrDtlDs.Tables(1).Rows(j)("odrdtlid") = odrdtlid Then
                    rowOdDtl = hdrDtlDs.Tables(1).Rows(j)
                    Exit For
                End If
            Next

            If (rowOdDtl Is Nothing) Then
                sErr = "Error: OdrDtlid not found"
                GoTo quitSub
            End If

            dtTemp = New DataTable
            ' Merge copies the detail schema and rows; Clear then ImportRow leaves a copy of only
            ' the target line, so the edits below do not change hdrDtlDs.Tables(1).
            dtTemp.Merge(hdrDtlDs.Tables(1), False, MissingSchemaAction.Add)

            dtTemp.Clear()
            dtTemp.ImportRow(rowOdDtl)

            rowOdDtl = dtTemp.Rows(0)
            rowOdDtl("odrdtlDesp1") = szItem
            rowOdDtl("odrdtlDesp2") = szProp
            rowOdDtl("odrdtlDesp3") = szPriceProp
            rowOdDtl("odrdtlTakeAway") = bTakeAway

            rowOdDtl("odrdtlQty") = mdUtil.mdVal(szQty)

            rowOdDtl("odrdtlPrice") = mdUtil.mdVal(szPrice)

            rowOdDtl("odrdtlPropAddAmt") = mdUtil.mdVal(odrdtlPropAddAmt)
            rowOdDtl("odrdtlPropMinusAmt") = mdUtil.mdVal(odrdtlPropMinusAmt)
            rowOdDtl("odrdtlPropMinusPercent") = mdUtil.mdVal(odrdtlPropMinusPercent)
            rowOdDtl("odrdtlLineAmt") = mdUtil.mdVal(odrdtlLineAmt)
            rowOdDtl("odrdtlLineType") = mdUtil.mdVal(odrdtlLineType)
            rowOdDtl("ktnid") = mdUtil.mdVal(ktnid)


            rowOdDtl("odrdtlSSTCode") = odrdtlSSTCode
            rowOdDtl("odrdtlSSTPercent") = mdUtil.mdVal(odrdtlSSTPercent)
            ' Any string other than "0" counts as True.
            rowOdDtl("odrdtlIsSvcChg") = IIf(odrdtlIsSvcChg = "0", False, True)

            ' Default service charge: line amount × percent / 100, e.g. 50 at 10% gives 5. The
            ' branches below may recompute it.
            rowOdDtl("odrdtlSvcChgAmt") = (mdUtil.mdVal(odrdtlLineAmt) / 100 * mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent")))

            ' The tax mode comes from the mdConst flags; GetSSTTax runs before they are read here.
            If (mdConst.gbUseSST = True) Then

                If (mdConst.gbTaxInclusive = True) Then
                    ' Tax-inclusive SST takes the tax out of the line amount: 106 at 6% gives 106
                    ' / 106 × 6 = 6.
                    rowOdDtl("odrdtlSSTAmt") = (mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) / (mdUtil.mdVal(rowOdDtl("odrdtlSSTPercent")) + 100) * mdUtil.mdVal(rowOdDtl("odrdtlSSTPercent")))
                Else
                    ' Tax-exclusive SST is added on top: 100 at 6% gives 6.
                    rowOdDtl("odrdtlSSTAmt") = (mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) * (mdUtil.mdVal(rowOdDtl("odrdtlSSTPercent")) / 100))

                End If
                ' When the line is not flagged, the value from the default calculation above
                ' stays.
                If (rowOdDtl("odrdtlIsSvcChg") = True) Then
                    rowOdDtl("odrdtlSvcChgAmt") = (mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) * (mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent")) / 100))
                End If
            ElseIf (mdConst.gbUseGST = True) Then

                Dim totalGST As Decimal


                totalGST = CDec(mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) * (mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent")) / 100))


                odrdtlSvcChgAmt = 0
                odrdtlSSTAmt = 0
                If (mdConst.gbTaxInclusive = True) Then
                    odrdtlSvcChgAmt = CDec((totalGST * 100) / (100 + mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent"))))
                    odrdtlSSTAmt = CDec(((mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) + totalGST) * mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent"))) / (100 + mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent"))))
                Else
                    odrdtlSvcChgAmt = totalGST
                    odrdtlSSTAmt = ((mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) + totalGST) * mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent"))) / 100
                End If
                rowOdDtl("odrdtlSvcChgAmt") = odrdtlSvcChgAmt
                rowOdDtl("odrdtlSSTAmt") = odrdtlSSTAmt
            Else
                ' Without SST or GST the amount is still line × odrdtlSSTPercent / 100.
                rowOdDtl("odrdtlSSTAmt") = (mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) * (mdUtil.mdVal(rowOdDtl("odrdtlSSTPercent")) / 100))
                If (rowOdDtl("odrdtlIsSvcChg") = True) Then
                    rowOdDtl("odrdtlSvcChgAmt") = (mdUtil.mdVal(rowOdDtl("odrdtlLineAmt")) * (mdUtil.mdVal(rowOdDtl("odrdtlSvcChgPercent")) / 100))

                End If
            End If
            If (mdUtil.mdVal(odrdtlLineType) = mdConst.enumTrnDtlLineType.PromotionItem) Then
            End If

            ' Marks the edited row as unchanged before the one-row table is handed to RowModify.
            dtTemp.AcceptChanges()

            pntHdrid = New List(Of Integer)

            ' RowModify receives the full client tables plus dtTemp holding the edited line.
            If (clsDBExec.RowModify(hdrDtlDs.Tables(0), hdrDtlDs.Tables(1), hdrDtlDs.Tables(2), szUsrName, strErr, pntHdrid, dtTemp, szDevName) = False) Then
                sErr = ("Error: " & strErr)
                GoTo quitSub
            End If

            If (pntHdrid.Count > 0) Then
                If (clsCommon.UseESCPOS(szMerchantCode) = True) Then

                Else
                    Call subPrintKtn(pntHdrid(0), 0, 999, "", "")
                End If


            End If
            ' Refreshes using the client's odrhdrid.
            sErr = subGetTable("", 0, hdrDtlDs.Tables(0).Rows(0)("odrhdrid"), "", "", Nothing)

        Catch ex As Exception
            clsCommon.LogException("ModifiyOdrDtlRow", ex)
            sErr = "Error: ModifiyOdrDtlRow"

        End Try

        Return sErr
quitSub:
        Return sErr

    End Function

    ''' <summary>
    ''' Returns the order XML for a table number, a take-away flag or an order id through
    ''' subGetTable; exceptions become "Error: GetTable".
    ''' </summary>
    Public Shared Function GetTable(szKeyCode As String, szMerchantCode As String, szTblNo As String, bNewTakeAway As Integer, odrhdrid As Integer) As String
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then
            Return "Error: Code"
        End If


        Dim sErr As String

        Try

            ' Full-width commas in a multi-table list are turned into ASCII commas before the
            ' lookup.
            szTblNo = szTblNo.Replace("，", ",")
            sErr = subGetTable(szTblNo, bNewTakeAway, odrhdrid, "", "", Nothing)
        Catch ex As Exception
            clsCommon.LogException("GetTable", ex)
            sErr = "Error: GetTable"
        End Try
        Return sErr
    End Function

    ''' <summary>
    ''' Loads an order through clsCommon.GetTable and shapes the reply. A non-empty error string
    ''' from GetTable is returned as is. A single table whose first cell is empty means no order
    ''' exists and returns "NewTable"; a single table whose first cell starts with "TA" returns that
    ''' cell. Otherwise tables 0 and 1 are named OdrHdrTable and OdrDtlTable, and optional tables
    ''' are appended: BitmapTable from polled image files, BitmapOrder from szOrderListImage, and
    ''' ESCPOS from dtTicket.
    ''' </summary>
    Private Shared Function subGetTable(szTblNo As String, bNewTakeAway As Integer, odrhdrid As Integer, szImgBmpFileName As String, szOrderListImage As String, dtTicket As DataTable) As String
        Dim dt As DataSet
        dt = New DataSet
        Dim strError, szBmpData As String

        strError = clsCommon.GetTable(szTblNo, bNewTakeAway, odrhdrid, dt)
        If strError <> "" Then
            Return strError
        Else
            Try
                ' Both tests read Rows(0) of a one-table result, so GetTable must return at least
                ' one row in that case.
                If dt.Tables.Count = 1 AndAlso CStr(dt.Tables(0).Rows(0)(0)) = "" Then
                    Return "NewTable"
                ElseIf dt.Tables.Count = 1 AndAlso CStr(dt.Tables(0).Rows(0)(0)).StartsWith("TA") Then
                    Return CStr(dt.Tables(0).Rows(0)(0))
                Else
                    dt.Tables(0).TableName = "OdrHdrTable"
                    dt.Tables(1).TableName = "OdrDtlTable"

                    If (szImgBmpFileName <> "") Then
                        ' Same file protocol as subSendItem: wait about 5 seconds for part 01,
                        ' then read parts 01 to 100 until a gap, deleting each one.
                        For nTryCount = 0 To 49
                            If (System.IO.File.Exists(szImgBmpFileName & "01") = False) Then
                                Threading.Thread.Sleep(100)
                            Else
                                Exit For
                            End If
                        Next
                        If (System.IO.File.Exists(szImgBmpFileName & "01") = True) Then
                            Dim dtBmpTbl As DataTable
                            Dim dtBmpRow As DataRow
                            Dim nExitCount As Integer

                            ' The images go into a single row as one string, each part prefixed
                            ' with "Image:".
                            dtBmpTbl = dt.Tables.Add("BitmapTable")
                            dtBmpTbl.Columns.Add("BitmapData", Type.GetType("System.String"))
                            dtBmpRow = dtBmpTbl.NewRow()
                            szBmpData = ""
                            nExitCount = 1

                            While nExitCount <= 100

                                If (System.IO.File.Exists(szImgBmpFileName & nExitCount.ToString("00")) = True) Then
                                    szBmpData = szBmpData & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(szImgBmpFileName & nExitCount.ToString("00")))
                                    System.IO.File.Delete(szImgBmpFileName & nExitCount.ToString("00"))
                                Else
                                    Exit While
                                End If

                                nExitCount = nExitCount + 1

                            End While


                            dtBmpRow("BitmapData") = szBmpData
                            dtBmpTbl.Rows.Add(dtBmpRow)
                        End If
                    End If

                    ' szOrderListImage is already the joined "Image:" string built by subSendItem.
                    If (szOrderListImage <> "") Then
                        Dim dtBmpTbl As DataTable
                        Dim dtBmpRow As DataRow

                        dtBmpTbl = dt.Tables.Add("BitmapOrder")
                        dtBmpTbl.Columns.Add("BitmapData", Type.GetType("System.String"))
                        dtBmpRow = dtBmpTbl.NewRow()

                        dtBmpRow("BitmapData") = szOrderListImage
                        dtBmpTbl.Rows.Add(dtBmpRow)
                    End If

                    If (dtTicket IsNot Nothing) Then
                        If (dtTicket.Rows.Count > 0) Then
                            ' A DataTable can belong to only one DataSet, so dtTicket must not
                            ' already be in one; it is renamed ESCPOS after being added.
                            dt.Tables.Add(dtTicket)
                            dt.Tables(dt.Tables.Count - 1).TableName = "ESCPOS"
                        End If
                    End If
                End If


            Catch ex As Exception
                Throw New Exception("subGetTable ", ex)
            End Try

        End If

        Return dt.GetXml
    End Function

    ''' <summary>
    ''' Moves an order to table szTblNo, or to take-away with an empty table number when bTakeAway
    ''' is True. After MoveTable, a move slip is printed through PrintMoveTable when print headers
    ''' exist and DeptPrintMoveTable is "1" (the default); otherwise each print header is printed as
    ''' a kitchen slip. Returns the refreshed order or an "Error:" string.
    ''' </summary>
    Public Shared Function MoveTbl(szKeyCode As String, szMerchantCode As String, xmlData As String, szTblNo As String, bTakeAway As Boolean, szUsrName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim strError As String = ""
        Dim hdrDtlDs As DataSet
        Dim szOrderNo As String
        Dim sErr As String
        Dim VelvodorPrinter As clsPrintESCPOS

        Dim pntHdrid As List(Of Integer)
        Dim odHdrTbl As DataTable
        Dim odDtlTbl As DataTable
        Dim odCmbTbl As DataTable


        sErr = ""
        strError = ""
        Try

            hdrDtlDs = GetHdrDtlDataSet(xmlData)
            ' The order number is kept for the move slip.
            szOrderNo = hdrDtlDs.Tables(0).Rows(0)("odrhdrOrderNo")

            pntHdrid = New List(Of Integer)

            If (bTakeAway = True) Then

                odHdrTbl = hdrDtlDs.Tables(0)
                odDtlTbl = hdrDtlDs.Tables(1)
                odCmbTbl = hdrDtlDs.Tables(2)
                If clsDBExec.MoveTable(odHdrTbl, odDtlTbl, odCmbTbl, "", 0, "MoveTable", szUsrName, strError, pntHdrid, Nothing, Nothing) Then
                Else
                    Return "Error: " + strError
                End If
            Else
                odHdrTbl = hdrDtlDs.Tables(0)
                odDtlTbl = hdrDtlDs.Tables(1)
                odCmbTbl = hdrDtlDs.Tables(2)

                If clsDBExec.MoveTable(odHdrTbl, odDtlTbl, odCmbTbl, szTblNo, 0, "MoveTable", szUsrName, strError, pntHdrid, Nothing, Nothing) Then
                Else
                    Return "Error: " + strError
                End If
            End If
            VelvodorPrinter = New clsPrintESCPOS(Nothing)

            ' With no print headers the Else loop runs zero times, so nothing is printed.
            If (pntHdrid.Count > 0) AndAlso mdRegistry.mdRegGetLocalMachineString("DeptPrintMoveTable", "1") = "1" Then
                clsPrintShare.PrintMoveTable(szOrderNo, szTblNo)
            Else


                For i = 0 To pntHdrid.Count - 1
                    subPrintKtn(pntHdrid(i), 0, 999, "", "")
                Next
            End If

            sErr = subGetTable("", 0, hdrDtlDs.Tables(0).Rows(0)("odrhdrid"), "", "", Nothing)
        Catch ex As Exception
            clsCommon.LogException("MoveTbl", ex)
            sErr = "Error: MoveTbl"

        End Try
        Return sErr
    End Function

    ''' <summary>
    ''' Returns the client's start-up settings in two tables. InitValTable holds one row of tax,
    ''' service, day-shift and option values; PymType lists the active, non-internal payment types
    ''' by pymtypeIndex. All values come from one multi-statement batch read into dtot.
    ''' </summary>
    Public Shared Function GetInitVal(szKeyCode As String, szMerchantCode As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim dtot As DataSet
        dtot = New DataSet
        Dim dt As DataTable
        dt = New DataTable
        ' Values are assigned to these columns by name below, so their order does not depend on
        ' the batch order.
        dt.Columns.Add("TaxFee", Type.GetType("System.Decimal"))
        dt.Columns.Add("ServiceFee", Type.GetType("System.Decimal"))
        dt.Columns.Add("DayShiftedTime", Type.GetType("System.String"))
        dt.Columns.Add("ShowNoKtn", Type.GetType("System.Int32"))
        dt.Columns.Add("CompName", Type.GetType("System.String"))

        dt.Columns.Add("OrderMnStoLastDate", Type.GetType("System.String"))
        dt.Columns.Add("MobileDontShowTrans", Type.GetType("System.Int32"))
        dt.Columns.Add("AutoSvcFee", Type.GetType("System.Int32"))
        dt.Columns.Add("SwapMenuMobile", Type.GetType("System.Int32"))
        dt.Columns.Add("MobileMenuGotoRootAfterOrder", Type.GetType("System.Int32"))
        dt.Columns.Add("RoundAmtType", Type.GetType("System.Int32"))
        dt.Columns.Add("MustEnterPax", Type.GetType("System.Int32"))
        dt.Columns.Add("UseSSTCode", Type.GetType("System.Int32"))
        dt.Columns.Add("MustEnterTableRefNo", Type.GetType("System.Int32"))
        dt.Columns.Add("PrintTblOrderList", Type.GetType("System.Int32"))
        dt.Columns.Add("UseMultiCashier", Type.GetType("System.Int32"))
        dt.Columns.Add("MultiCashierType", Type.GetType("System.Int32"))

        Dim strSQL As String
        Dim szErr As String = ""


        ' Result-set indices follow the order of these appends: 0 tax, 1 service, 2 day shift, 3
        ' active kitchen count, 4 company name, 5 comid 0, 6 menu modified time, 7 to 13 the
        ' settings in the order listed, 14 payment types, 15 PrintTblOrderList, 16
        ' UseMultiCashier, 17 MultiCashierType, 18 MustEnterTableRefNo. Adding or moving a
        ' statement shifts every later index read below.
        strSQL = " Select comFloat  from TCommon where comid=" & mdConst.enumCommon.TaxFee & "; "
        strSQL = strSQL & " Select comFloat  from TCommon where comid=" & mdConst.enumCommon.SvcChgFee & "; "
        strSQL = strSQL & " Select (CONVERT(VARCHAR, comDateTime, 120)) as comDateTime  from TCommon where comid=" & mdConst.enumCommon.TimeDayShift & "; "
        strSQL = strSQL & " Select COUNT(*)  from TKitchen where ktnActive=1; "
        strSQL = strSQL & " Select cmpName  from TCompany; "
        strSQL = strSQL & " Select comInt32  from TCommon where comid=0; "
        strSQL = strSQL & " Select (CONVERT(VARCHAR, comDateTime, 120))  as comDateTime from TCommon where comid=" & mdConst.enumCommon.ModifiedAndroidMenu & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.MobileDontShowTrans & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.AutoSvcFee & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.SwapMenuMobile & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.MoveToRootMenuAfterOrder & "; "

        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.RoundAmtType & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.MustEnterPax & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.UseSSTCode & "; "
        strSQL = strSQL & " Select pymtypeid,pymtypeName from TPymType where [pymtypeActive]<>0 AND pymtypeInternalUse=0 ORDER BY pymtypeIndex ;  "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.PrintTblOrderList & "; "

        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.UseMultiCashier & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.MultiCashierType & "; "
        strSQL = strSQL & " Select comInt32 from TCommon where comid=" & mdConst.enumTCommon.MustEnterTableRefNo & "; "

        Try
            mdSqlComm.mdSQLFillData(strSQL, dtot)
            dt.TableName = "InitValTable"

            Dim row As DataRow
            row = dt.NewRow()
            row("TaxFee") = dtot.Tables(0)(0)(0)
            row("ServiceFee") = dtot.Tables(1)(0)(0)
            row("DayShiftedTime") = dtot.Tables(2)(0)(0)
            ' ShowNoKtn is 1 when no kitchen is active and 0 otherwise, so it follows the kitchen
            ' count, not a TCommon setting.
            If (dtot.Tables(3)(0)(0) = 0) Then
                row("ShowNoKtn") = 1
            Else
                row("ShowNoKtn") = 0
            End If
            ' A NULL company name becomes an empty string.
            row("CompName") = If(IsDBNull(dtot.Tables(4)(0)(0)), "", dtot.Tables(4)(0)(0))
            ' SwapMenuMobile is set to 1 here rather than read from result set 9.
            row("SwapMenuMobile") = 1
            row("OrderMnStoLastDate") = dtot.Tables(6)(0)(0)
            row("MobileDontShowTrans") = dtot.Tables(7)(0)(0)
            row("AutoSvcFee") = dtot.Tables(8)(0)(0)
            row("MobileMenuGotoRootAfterOrder") = dtot.Tables(10)(0)(0)
            row("RoundAmtType") = dtot.Tables(11)(0)(0)
            ' Settings that may have no row default to False when their result set is empty.
            row("MustEnterPax") = If(dtot.Tables(12).Rows.Count = 0, False, dtot.Tables(12)(0)(0))
            row("UseSSTCode") = If(dtot.Tables(13).Rows.Count = 0, False, dtot.Tables(13)(0)(0))
            row("MustEnterTableRefNo") = If(dtot.Tables(18).Rows.Count = 0, False, dtot.Tables(18)(0)(0))
            row("PrintTblOrderList") = If(dtot.Tables(15).Rows.Count = 0, False, dtot.Tables(15)(0)(0))
            row("UseMultiCashier") = If(dtot.Tables(16).Rows.Count = 0, False, dtot.Tables(16)(0)(0))
            row("MultiCashierType") = If(dtot.Tables(17).Rows.Count = 0, False, dtot.Tables(17)(0)(0))

            dt.Rows.Add(row)

            Dim ds As DataSet
            ds = New DataSet
            ds.Tables.Add(dt)
            ' Copied because a DataTable cannot be added to a second DataSet while it still
            ' belongs to dtot.
            ds.Tables.Add(dtot.Tables(14).Copy)
            ds.Tables(1).TableName = "PymType"

            szErr = ds.GetXml

        Catch ex As Exception
            clsCommon.LogException("GetInitVal", ex)
            szErr = "Error: GetInitVal"
        End Try

        Return szErr
    End Function

    ''' <summary>
    ''' Prints a receipt for TrnHdrid. ESC/POS merchants get the printer's command table as ESCPOS
    ''' XML, or "" when it is empty. Others print through clsPrintShare, and for mobile paper types
    ''' the rendered parts are returned as a string of "Image:" hex blocks. Failures return "Error:
    ''' PrintRcp".
    ''' </summary>
    Public Shared Function PrintRcp(szKeyCode As String, szMerchantCode As String, TrnHdrid As Integer, szUsrName As String,
                                    nReceiptType As mdConst.enumReceiptPaperType) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Code"
        End If


        Dim szPrintFile As String
        Dim RetVal As String = ""
        Dim VelvodorPrinter As clsPrintESCPOS

        clsCommon.GetModuleStartupType()

        ' Reserved before printing; for non-mobile paper it is "", and the method then returns ""
        ' after printing.
        szPrintFile = GetMobilePrintFile(nReceiptType)

        VelvodorPrinter = New clsPrintESCPOS(Nothing)
        Try
            If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                Call VelvodorPrinter.PrintRcp(TrnHdrid, szUsrName, nReceiptType, 0, False, szPrintFile, szMerchantCode, False)

                If (VelvodorPrinter.GetTable.Rows.Count > 0) Then
                    Dim ds As DataSet
                    ds = New DataSet
                    ds.Tables.Add(VelvodorPrinter.GetTable)
                    ds.Tables(0).TableName = "ESCPOS"

                    RetVal = ds.GetXml
                End If
            Else


                Call clsPrintShare.PrintRcp(Nothing, TrnHdrid, szUsrName, nReceiptType, 0, False, szPrintFile, mdConst.enumSendPostchatType.PostchatAndPrint, szMerchantCode)

                If (szPrintFile <> "") Then
                    ' Polls about 5 seconds for part 01, then collects parts 01 to 100 until a
                    ' gap, deleting each one.
                    For i = 0 To 49
                        If (System.IO.File.Exists(szPrintFile & "01") = False) Then
                            Threading.Thread.Sleep(100)
                        Else
                            Exit For
                        End If
                    Next
                    If (System.IO.File.Exists(szPrintFile & "01") = True) Then
                        Dim fileRead As String
                        Dim nBillPrintfile As Integer


                        fileRead = ""
                        nBillPrintfile = 1

                        While nBillPrintfile <= 100

                            If (System.IO.File.Exists(szPrintFile & nBillPrintfile.ToString("00")) = True) Then
                                fileRead = fileRead & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(szPrintFile & nBillPrintfile.ToString("00")))
                                System.IO.File.Delete(szPrintFile & nBillPrintfile.ToString("00"))
                            Else
                                Exit While
                            End If

                            nBillPrintfile = nBillPrintfile + 1

                        End While

                        RetVal = fileRead
                    End If
                End If
            End If

        Catch ex As Exception
            clsCommon.LogException("PrintRcp", ex)
            RetVal = "Error: PrintRcp"
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Same shape as PrintRcp, for the bill of an order by odrhdrid: ESCPOS XML for ESC/POS
    ''' merchants, otherwise "Image:" hex parts for mobile paper or "" for other paper.
    ''' </summary>
    Public Shared Function PrintBill(szKeyCode As String, szMerchantCode As String, odrhdrid As Integer, szUsrName As String,
                                     nReceiptType As mdConst.enumReceiptPaperType) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Code"
        End If

        Dim szPrintFile As String
        Dim RetVal As String = ""
        Dim VelvodorPrinter As clsPrintESCPOS

        clsCommon.GetModuleStartupType()
        szPrintFile = GetMobilePrintFile(nReceiptType)

        VelvodorPrinter = New clsPrintESCPOS(Nothing)
        Try
            If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                Call VelvodorPrinter.PrintBill(odrhdrid, szUsrName, nReceiptType, szPrintFile, szMerchantCode, 0)

                If (VelvodorPrinter.GetTable.Rows.Count > 0) Then
                    Dim ds As DataSet
                    ds = New DataSet
                    ds.Tables.Add(VelvodorPrinter.GetTable)
                    ds.Tables(0).TableName = "ESCPOS"

                    RetVal = ds.GetXml
                End If
            Else


                Call clsPrintShare.PrintBill(odrhdrid, szUsrName, Nothing, Nothing, nReceiptType, szPrintFile, szMerchantCode, 0)

                If (szPrintFile <> "") Then
                    For i = 0 To 49
                        If (System.IO.File.Exists(szPrintFile & "01") = False) Then
                            Threading.Thread.Sleep(100)
                        Else
                            Exit For
                        End If
                    Next
                    If (System.IO.File.Exists(szPrintFile & "01") = True) Then
                        Dim fileRead As String
                        Dim nBillPrintfile As Integer


                        fileRead = ""
                        nBillPrintfile = 1

                        While nBillPrintfile <= 100

                            If (System.IO.File.Exists(szPrintFile & nBillPrintfile.ToString("00")) = True) Then
                                fileRead = fileRead & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(szPrintFile & nBillPrintfile.ToString("00")))
                                System.IO.File.Delete(szPrintFile & nBillPrintfile.ToString("00"))
                            Else
                                Exit While
                            End If

                            nBillPrintfile = nBillPrintfile + 1

                        End While

                        RetVal = fileRead
                    End If
                End If
            End If

        Catch ex As Exception
            clsCommon.LogException("PrintBill", ex)
            RetVal = "Error: PrintBill"
        End Try
        Return RetVal

    End Function
    ''' <summary>
    ''' Prints the kitchen slip for one print header through clsPrintShare.PrintKtn and returns its
    ''' Boolean result; exceptions are rethrown with the header id in the message.
    ''' </summary>
    Private Shared Function subPrintKtn(PntHdrid As Integer, Optional nKtnPrinter As Integer = 0, Optional nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional ByRef szBmpFileName As String = "", Optional szMerchantCode As String = "") As Boolean
        Dim bListGenerate As Boolean

        Try
            bListGenerate = clsPrintShare.PrintKtn(PntHdrid, "", "", nKtnPrinter, False, nReceiptType, szBmpFileName, szMerchantCode)

        Catch ex As Exception
            Throw New Exception("subPrintKtn: PntHdrid: " & PntHdrid, ex)
        End Try

        Return bListGenerate
    End Function

    ''' <summary>
    ''' Lists the detail lines of one transaction as TrnDtlTable, highest trndtlIndex first. The
    ''' price is formatted with money style 1, and trndtlTakeAway is returned as '1' or '0' text.
    ''' </summary>
    Public Shared Function GetTrnDtl(szKeyCode As String, szMerchantCode As String, szTrnHdrid As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim strSQL As String
        Dim sErr As String
        Dim t As DataTable
        Dim cndStr As String
        Dim ds As DataSet
        Dim nTrnHdrid As Integer
        sErr = ""
        t = New DataTable


        'Load service fee and tax fee
        LoadTaxServiceFee()

        ' A non-numeric id leaves nTrnHdrid at 0, and the query then runs with trnhdrid=0.
        Integer.TryParse(szTrnHdrid, nTrnHdrid)
        cndStr = " trnhdrid=" & nTrnHdrid
        strSQL = "select  trndtlid,Convert(varchar,Convert(money,trndtlPrice),1) as trndtlPrice,  case when trndtlTakeAway=1 then '1' else '0' end as trndtlTakeAway ,trndtlQty,trndtlIndex,trndtlTakeAway,Desp1,Desp2,Desp3 from VTrnDtl where " & cndStr & " Order by trndtlIndex desc"

        Try
            mdSqlComm.mdSQLFillData(strSQL, t)
            t.TableName = "TrnDtlTable"
            ds = New DataSet
            ds.Tables.Add(t)
            sErr = ds.GetXml

        Catch ex As Exception
            clsCommon.LogException("GetTrnDtl", ex)
            sErr = "Error: GetTrnDtl"
        End Try
        Return sErr
    End Function

    ''' <summary>
    ''' Parses both dates with the exact format gszDateTimeShortFormat and lists the transactions in
    ''' that range; a string that does not match the format throws to the caller.
    ''' </summary>
    Public Shared Function GetTrnHdrByDate(szKeyCode As String, szMerchantCode As String, refDateFrom As String, refDateTo As String, szUsrName As String, szType As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim dtFrom As DateTime = DateTime.ParseExact(refDateFrom, mdConst.gszDateTimeShortFormat, System.Globalization.DateTimeFormatInfo.CurrentInfo)
        Dim dtTo As DateTime = DateTime.ParseExact(refDateTo, mdConst.gszDateTimeShortFormat, System.Globalization.DateTimeFormatInfo.CurrentInfo)

        Dim RetStr As String


        RetStr = subGetTrnHdrByDate(szKeyCode, szMerchantCode, dtFrom, dtTo, szUsrName, szType)

        Return RetStr
    End Function

    ''' <summary>
    ''' Lists non-voided transaction headers as TrnHdrTable, newest first. With objDateTo set to
    ''' Nothing the range is one business day built by SQLGetDayShiftedTime; otherwise it runs from
    ''' dtDateFrom to the given end. Users without the LevelTrnAllUser bit see only their own
    ''' transactions. szType "Cash", "Cheque" or "CreditCards" filters by payment type; any other
    ''' value applies no payment filter.
    ''' </summary>
    Private Shared Function subGetTrnHdrByDate(szKeyCode As String, szMerchantCode As String, dtDateFrom As DateTime, objDateTo As Object, szUsrName As String, szType As String) As String

        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Code"
        End If

        Dim strSQL As String
        Dim sErr As String

        Dim dataT As DataTable
        Dim cndStr As String
        Dim ds As DataSet
        Dim usrDs As DataSet
        Dim usrLevel As Long
        Dim dtNow As DateTime


        dataT = New DataTable
        ds = New DataSet

        ' Two result sets: the day-shift time and the user's usrLevel2.
        strSQL = " Select (CONVERT(VARCHAR, comDateTime, 120)) as comDateTime  from TCommon where comid=" & mdConst.enumCommon.TimeDayShift & "; "
        strSQL = strSQL & " Select usrLevel2  from VUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'; "

        Try
            mdSqlComm.mdSQLFillData(strSQL, ds)
        Catch ex As Exception
            clsCommon.LogException("subGetTrnHdrByDate: " & strSQL, ex)
            sErr = "Error: Error"
            GoTo ErrExit
        End Try

        ' Sets the shared gdtTimeDayShift, which the hour test below also uses.
        gdtTimeDayShift = CDate(ds.Tables(0).Rows(0)(0))
        ' An unknown user leaves usrLevel at 0, so the own-transactions filter applies.
        If ds.Tables(1).Rows.Count > 0 Then usrLevel = CLng(ds.Tables(1).Rows(0)(0))

        dtNow = Now

        ' Before the shift hour, today's business day began yesterday. Example: shift at 04:00,
        ' now 02:30 on the 10th, request for the 10th; dtDateFrom becomes the 9th.
        If dtDateFrom.Day = dtNow.Day AndAlso dtDateFrom.Month = dtNow.Month AndAlso dtDateFrom.Year = dtNow.Year AndAlso
            dtNow.Hour < gdtTimeDayShift.Hour Then
            dtDateFrom = dtDateFrom.AddDays(-1)

        End If

        dataT.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        dataT.Columns.Add("trnhdrRoundAmt", Type.GetType("System.String"))
        dataT.Columns.Add("OrderNoDisp", Type.GetType("System.String"))
        dataT.Columns.Add("Creator", Type.GetType("System.String"))
        dataT.Columns.Add("trnhdrCreateDate", Type.GetType("System.String"))

        If (objDateTo Is Nothing) Then

            cndStr = " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dtDateFrom, dtDateFrom, False, True)
        Else
            Dim dtDateTo As DateTime = CDate(objDateTo)

            cndStr = " trnhdrCreateDate between " & mdDBUtil.mdSQLDateTime(dtDateFrom, True) & " AND " & mdDBUtil.mdSQLDateTime(dtDateTo, True)
        End If


        ' An empty szUsrName skips the user filter.
        If szUsrName <> "" AndAlso (usrLevel And mdConst.enumUsrLevel.LevelTrnAllUser) = 0 Then
            cndStr = cndStr & " AND Creator=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "' "
        End If

        If szType = "Cash" Then
            cndStr = cndStr & " AND trnhdrPymType=" & mdConst.enumPymType.TypeCash & " "
        ElseIf szType = "Cheque" Then
            cndStr = cndStr & " AND trnhdrPymType=" & mdConst.enumPymType.TypeCheque & " "
        ElseIf szType = "CreditCards" Then
            cndStr = cndStr & " AND trnhdrPymType=" & mdConst.enumPymType.TypeCreditcard & " "
        End If

        strSQL = "select  trnhdrid,Convert(varchar,Convert(money,trnhdrRoundAmt),1) as trnhdrRoundAmt,OrderNoDisp,Creator,CONVERT(VARCHAR, trnhdrCreateDate, 120) as trnhdrCreateDate" &
            " from VTrnHdr where trnhdrVoidDate is null AND " & cndStr & " Order by trnhdrCreateDate desc"

        Try
            dataT = New DataTable
            mdSqlComm.mdSQLFillData(strSQL, dataT)
        Catch ex As Exception
            clsCommon.LogException("subGetTrnHdrByDate: " & strSQL, ex)
            sErr = "Error: Error"
            GoTo ErrExit
        End Try

        dataT.TableName = "TrnHdrTable"

        usrDs = New DataSet
        usrDs.Tables.Add(dataT)

        Return usrDs.GetXml

ErrExit:
        Return sErr
    End Function

    ''' <summary>
    ''' Lists one business day of transactions. refDate is parsed with the current culture, and
    ''' passing Nothing as the end date selects the day-shifted single-day range.
    ''' </summary>
    Public Shared Function GetTrnHdr(szKeyCode As String, szMerchantCode As String, refDate As String, szUsrName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim dtFrom As DateTime = DateTime.Parse(refDate)

        Dim RetStr As String

        RetStr = subGetTrnHdrByDate(szKeyCode, szMerchantCode, dtFrom, Nothing, szUsrName, "")

        Return RetStr
    End Function

    ''' <summary>
    ''' Loads the tax rate, service charge, day shift, auto service fee setting and kitchen count
    ''' into shared globals. Returns True and lets database errors propagate.
    ''' </summary>
    Public Shared Function LoadTaxServiceFee() As Boolean
        Dim dtot As DataSet
        Dim strSQL As String

        dtot = New DataSet


        strSQL = " Select comFloat  from TCommon where comid=" & mdConst.enumCommon.TaxFee & "; "
        strSQL = strSQL & " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.SvcChgFee & "; "
        strSQL = strSQL & " Select comDateTime  from TCommon where comid=" & mdConst.enumCommon.TimeDayShift & "; "
        strSQL = strSQL & " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.AutoSvcFee & "; "
        strSQL = strSQL & " Select COUNT(*)  from TKitchen where ktnActive=1; "
        strSQL = strSQL & " Select cmpName  from TCompany; "

        mdSqlComm.mdSQLFillData(strSQL, dtot)

        ' Result indices follow the append order: 0 tax, 1 service charge (read by the comFloat
        ' column name), 2 day shift, 3 AutoSvcFee, 4 active kitchens.
        gdecTaxFee = dtot.Tables(0)(0)(0)
        gdecSvcChgFee = dtot.Tables(1)(0)("comFloat")
        gdtTimeDayShift = dtot.Tables(2)(0)(0)
        ' gbAutoSvcFee becomes 0 or 1; gbNoKitchen is True only when no kitchen is active.
        gbAutoSvcFee = If(dtot.Tables(3)(0)(0) = 0, 0, 1)
        gbNoKitchen = If(dtot.Tables(4)(0)(0) = 0, True, False)
        Return True

    End Function

    ''' <summary>
    ''' Pages through the orders a kitchen is working on and returns the lines of one order as
    ''' KtnOdrDtlTable. Orders are ranked by the earliest kitchen time among their sent, unended
    ''' lines. szPageNum picks a rank, and szUp moves one rank up or down when the order at that
    ''' rank is still szodrNo.
    ''' </summary>
    Public Shared Function GetKtnOdrDtlList(szKeyCode As String, szMerchantCode As String, szKtnid As String, szodrNo As String, szPageNum As String, szUp As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If
        Dim sSql As String
        Dim dt As DataTable
        Dim odrNo As Decimal
        Dim pageNumber As Integer
        Dim x As XElement
        Dim sqlConditionOrderDetail As String


        ' Placeholders: {0} kitchen id, {1} page, {2} reference order number, {3} direction. If
        ' the order at @pageNum equals the reference, the page moves +1 (Up=1) or −1 (not below
        ' 1); otherwise it resets to 1. Example: ranks 101, 102, 103, page 2, reference 102 and Up
        ' 1 give page 3, order 103. A page past the last rank leaves @odrNo NULL and returns no
        ' rows.
        x = <a>
                <![CDATA[
DECLARE @odrNo float
DECLARE @odrNoRef INT
DECLARE @ktnid INT
DECLARE @pageNum INT
DECLARE @odrhdrOrderNo INT
DECLARE @odrHdrid INT
DECLARE @RowIndex INT
DECLARE @Up bit
DECLARE @OutTbl1 TABLE ( odrhdrOrderNo float, HdrIndex  integer)
DECLARE @OutTbl2 TABLE ( odrhdrOrderNo float, HdrIndex  integer)


set @ktnid ={0}
set @pageNum ={1}
set @odrNoRef ={2}
set @Up ={3}

INSERT INTO @OutTbl1 (odrhdrOrderNo,HdrIndex)
SELECT   odrhdrOrderNo,row_number() over(order by odrdtlKtnTime)
  FROM VOdrFull
  where odrdtlKtnTime is not null and odrdtlKtnEnd=0 and odrhdrFinish=0 and ktnid=@ktnid order by odrdtlKtnTime 


INSERT INTO @OutTbl2 (HdrIndex,odrhdrOrderNo)
select min(HdrIndex),odrhdrOrderNo from @OutTbl1 group by odrhdrOrderNo 

--select * from @OutTbl2 ORDER BY HdrIndex

set @odrNo = (select odrhdrOrderNo from (select rowNo = ROW_NUMBER() OVER( ORDER BY HdrIndex ASC ),odrhdrOrderNo from @OutTbl2 ) as ou  where ou.rowNo =@pageNum )
if(@odrNo=@odrNoRef) begin
	if(@Up=1) begin
		set @pageNum=@pageNum+1
	end else begin
		set @pageNum=@pageNum-1
	end
	if(@pageNum<1) begin
		set @pageNum=1
	end
end else begin
	set @pageNum = 1
end
set @odrNo = (select odrhdrOrderNo from (select rowNo = ROW_NUMBER() OVER( ORDER BY HdrIndex ASC ),odrhdrOrderNo from @OutTbl2 ) as ou  where ou.rowNo =@pageNum )
SELECT odrdtlDesp1 as Item,odrdtlDesp2 AS Prop,odrdtlDesp3 as PriceProp,odrdtlPrice as Price,case when odrdtlTakeAway=1 then '1' else '0' end as TakeAway,odrdtlQty as Qty,Creator  FROM VOdrFull
	where odrhdrOrderNo=@odrNo and odrdtlKtnTime is not null and odrdtlKtnEnd=0  and ktnid=@ktnid and odrhdrFinish=0 order by odrdtlIndex
     ]]>
            </a>


        sqlConditionOrderDetail = x.Value


        dt = New DataTable

        odrNo = mdUtil.mdVal(szodrNo)
        pageNumber = CInt(mdUtil.mdVal(szPageNum))
        ' Page 0 becomes 1, the first rank.
        If pageNumber = 0 Then
            pageNumber = 1
        End If
        sSql = sqlConditionOrderDetail
        ' All four values go through mdVal and numeric conversion, so only numbers reach the SQL
        ' text.
        sSql = String.Format(sSql, CInt(mdUtil.mdVal(szKtnid)), pageNumber, odrNo, CInt(mdUtil.mdVal(szUp)))
        mdSqlComm.mdSQLFillData(sSql, dt)
        dt.TableName = "KtnOdrDtlTable"


        Dim ds As DataSet
        ds = New DataSet
        ds.Tables.Add(dt)

        Return ds.GetXml


    End Function

    ''' <summary>
    ''' Checks whether a cashier action may go ahead, without performing it. Returns "" when it is
    ''' allowed. For TypeClose on an open cashier it returns the current sales figure instead;
    ''' otherwise it returns an "Error:" string with a localized message.
    ''' </summary>
    Public Shared Function DoCheckChr(szKeyCode As String, szMerchantCode As String, ChrType As mdConst.enumChrType, szUserName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim mnChrResponse As clsChrCtrl.enumChrStatus
        Dim cc As clsChrCtrl


        ' Loads gbAllowChrPendingClose, which decides whether a cashier in pending close may open
        ' again.
        InitCashierVal()

        mnChrResponse = clsChrCtrl.GetCashierStatus(szUserName)
        ' Opening is refused when the cashier is already open, or when it is pending close and the
        ' setting does not allow that.
        If ChrType = enumChrType.TypeOpen Then
            If mnChrResponse = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyOpen", "")
            ElseIf mnChrResponse = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                If (gbAllowChrPendingClose = True) Then
                Else
                    Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyOpen", "")
                End If

            End If
        ElseIf ChrType = enumChrType.TypeClose Then
            If mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotOpen Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyClose", "")

            ElseIf mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyClose", "")
            Else
                cc = New clsChrCtrl
                Return CStr(cc.GetCashierSales(szUserName))
            End If
        ElseIf ChrType = enumChrType.TypeExpenses Or ChrType = enumChrType.TypeBankIn Or
        ChrType = enumChrType.TypeAdditionalCash Then
            ' Expenses, bank-in and additional cash need an initialised cashier; one that is
            ' initialised but closed passes.
            If mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashNotYetOpen", "")
            End If
        Else
            Return "Error: Invalid Cashier Type"
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Records a cashier opening or cash movement for decAmount and szMemo, after the same status
    ''' checks as DoCheckChr. An opening by a pending-close cashier with the setting enabled is
    ''' recorded as TypePendingClose. TypeClose is not handled here and returns "Error: Invalid
    ''' Cashier Type".
    ''' </summary>
    Public Shared Function DoOpenChr(szKeyCode As String, szMerchantCode As String, ChrType As mdConst.enumChrType, szUserName As String, szMemo As String, decAmount As Decimal) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim strErr As String
        Dim mnChrResponse As clsChrCtrl.enumChrStatus
        Dim cc As clsChrCtrl

        InitCashierVal()

        mnChrResponse = clsChrCtrl.GetCashierStatus(szUserName)
        If ChrType = enumChrType.TypeOpen Then
            If mnChrResponse = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyOpen", "")
            ElseIf mnChrResponse = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                If (gbAllowChrPendingClose = True) Then
                    ChrType = enumChrType.TypePendingClose
                Else
                    Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyOpen", "")
                End If

            End If
        ElseIf ChrType = enumChrType.TypeExpenses Or ChrType = enumChrType.TypeBankIn Or
        ChrType = enumChrType.TypeAdditionalCash Then
            If mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit Then
                Return "Error: " + mdTools.mdGetLangString("Global", "CashNotYetOpen", "")

            End If
        Else
            Return "Error: Invalid Cashier Type"
        End If

        strErr = ""
        cc = New clsChrCtrl
        ' Loads the cashier info for the machine name mapped from the user; SaveOpen then records
        ' the entry.
        cc.LoadInfo(clsCommon.GetCashierMachineName(szUserName))
        If cc.SaveOpen(Nothing, decAmount, szMemo, Nothing, ChrType, szUserName, strErr) = False Then
            Return "Error: " + strErr
        Else
            Return "Success"
        End If


    End Function

    ''' <summary>
    ''' Closes the user's cashier session and returns "&lt;batch&gt;;#&lt;difference&gt;", where
    ''' difference = decAmount − _decTrnAmt − _decChrAmt from clsChrCtrl. Example: batch 12,
    ''' decAmount 500, _decTrnAmt 420 and _decChrAmt 50 give "12;#30". Refused when the cashier is
    ''' not open or not initialised.
    ''' </summary>
    Public Shared Function DoCloseChr(szKeyCode As String, szMerchantCode As String, szUserName As String, szMemo As String, decAmount As Decimal) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If


        Dim bMultiClose As Boolean = False
        Dim strErr As String
        Dim eChrResponse As clsChrCtrl.enumChrStatus
        Dim cc As clsChrCtrl
        Dim nCashAlreadyClose As Integer
        Dim nCashierClose As Integer

        InitCashierVal()

        ' This overload returns the status through eChrResponse.
        clsChrCtrl.GetCashierStatus(eChrResponse, nCashierClose, szUserName)
        nCashAlreadyClose = eChrResponse
        If nCashAlreadyClose = clsChrCtrl.enumChrStatus.ChrNotOpen Then
            Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyClose", "")

        ElseIf nCashAlreadyClose = clsChrCtrl.enumChrStatus.ChrNotInit Then

            Return "Error: " + mdTools.mdGetLangString("Global", "CashAlreadyClose", "")
        ElseIf nCashAlreadyClose = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
            bMultiClose = True
        End If
        strErr = ""
        cc = New clsChrCtrl
        cc.LoadInfo(clsCommon.GetCashierMachineName(szUserName))
        If cc.SaveCloseChr(Nothing, decAmount, szMemo, Nothing, mdConst.enumChrType.TypeClose, False, szUserName, strErr) = False Then
            Return "Error: " & strErr
        Else
            Return cc._nWorkBatchNo.ToString() & ";#" & Decimal.Subtract(Decimal.Subtract(decAmount, cc._decTrnAmt), cc._decChrAmt).ToString()
        End If

    End Function

    ''' <summary>
    ''' Runs end of day. It refuses while cashiers remain unclosed or when EOD is already closed,
    ''' and in multi-cashier mode it lists the open cashier batches. Otherwise it calls
    ''' SaveCloseEOD, deletes every open order header and detail row, and returns the EOD batch
    ''' number.
    ''' </summary>
    Public Shared Function DoEOD(szKeyCode As String, szMerchantCode As String, szUserName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim ds As DataTable
        Dim bEODClose As Boolean
        Dim sSQL As String
        Dim nLastNo As Integer
        Dim mnLastTransid As Integer
        Dim strErr As String

        InitCashierVal()

        ' False from GetEODLastTransid is reported as cashiers still open.
        If clsChrCtrl.GetEODLastTransid(mnLastTransid, nLastNo, bEODClose) = False Then
            Return "Error: " + mdTools.mdGetLangString("Global", "PleaseClosingAllTheCashier", "")

        End If

        If bEODClose = True Then
            Return "Error: " + mdTools.mdGetLangString("Global", "EODAlreadyClose", "")
        End If

        ' nLastNo −1 is the open-cashier case; multi-cashier mode adds one line per unclosed batch
        ' to the message.
        If nLastNo = -1 Then
            If clsCommon.IsMultiCashier Then
                Dim drBatch As DataRow
                Dim dtBatch As DataTable
                Dim strUnClose As String

                ' Batches with exactly one row of chrtrnType 1 or 2 are listed as not closed.
                sSQL = " SELECT chrtrnCreateTime, chrtrnUserName, MachineName FROM VChrTrn WHERE chrtrnBatch IN (SELECT chrtrnBatch FROM TChrTrn WHERE chrtrnType IN (1,2) GROUP BY chrtrnBatch HAVING COUNT(*)=1); "

                dtBatch = New DataTable
                mdSqlComm.mdSQLFillData(sSQL, dtBatch)

                strUnClose = mdTools.mdGetLangString("Global", "PleaseClosingAllTheCashier", "")

                For Each drBatch In dtBatch.Rows
                    If strUnClose <> "" Then strUnClose = strUnClose & vbCrLf
                    ' With no machine name the line names the user; in MachineName mode it names
                    ' the machine; in other modes it names the user.
                    If drBatch("MachineName") = "" Then
                        strUnClose += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(drBatch("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "by", "") & drBatch("chrtrnUserName")

                    ElseIf clsCommon.MultiCashierType = enumMultiCashierType.MachineName Then
                        strUnClose += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(drBatch("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "OnMachineName", "") & drBatch("MachineName")

                    Else
                        strUnClose += mdTools.mdGetLangString("Global", "DateOpenCash", "") & Format(drBatch("chrtrnCreateTime"), gszDateTimeShortFormat) & mdTools.mdGetLangString("Global", "ByUserName", "") & drBatch("chrtrnUserName")
                    End If
                Next

                Return "Error: " + strUnClose
            End If

            Return "Error: " + mdTools.mdGetLangString("Global", "PleaseClosingAllTheCashier", "")

        End If

        strErr = ""
        Dim dBatch As Integer = 0
        Dim nWarning As Integer = 0
        If clsChrCtrl.SaveCloseEOD(Nothing, dBatch, nWarning, szUserName, strErr) = False Then
            Return "Error: " & strErr

        End If

        'Clear the open orders once the end of day is done (after the checks that may refuse it)
        ds = New DataTable
        ' Both DELETEs have no WHERE clause, so every row of TOdrHdr and TOdrDtl is removed; the
        ' fill call only runs the batch.
        sSQL = " delete from TOdrHdr;"
        sSQL = sSQL & " delete from TOdrDtl;"
        mdSqlComm.mdSQLFillData(sSQL, ds)

        Return dBatch.ToString

    End Function

    ''' <summary>
    ''' Prints the cashier close report for nBatchNo. ESC/POS returns the printer table as ESCPOS
    ''' XML, even when it is empty. Otherwise a mobile paper type is required ("Error: No Printer"
    ''' if not), and the rendered parts return as "Image:" hex blocks, or "" if part 01 never
    ''' appears.
    ''' </summary>
    Public Shared Function PrintCloseChr(szKeyCode As String, szMerchantCode As String, szUserName As String, nBatchNo As Integer, bEOD As Boolean, nPaperType As enumReceiptPaperType) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim szPrintFile As String
        Dim VelvodorPrinter As clsPrintESCPOS
        Dim RetStr As String


        RetStr = ""
        clsCommon.GetModuleStartupType()
        VelvodorPrinter = New clsPrintESCPOS(Nothing)

        If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
            Call VelvodorPrinter.PrintCashier_Close(nBatchNo, -1, bEOD, clsCommon.GetCashierMachineName(szUserName))

            Dim ds As DataSet
            ds = New DataSet
            ds.Tables.Add(VelvodorPrinter.GetTable)
            ds.Tables(0).TableName = "ESCPOS"

            RetStr = ds.GetXml
        Else
            szPrintFile = GetMobilePrintFile(nPaperType)
            If (szPrintFile = "") Then
                Return "Error: No Printer"
            End If

            Dim cc As clsChrCtrl
            cc = New clsChrCtrl
            cc.LoadInfo(clsCommon.GetCashierMachineName(szUserName))
            cc.PrintCashier_Close(nBatchNo, bEOD, szUserName, nPaperType, szPrintFile)

            If (szPrintFile <> "") Then
                For i = 0 To 49
                    If (System.IO.File.Exists(szPrintFile & "01") = False) Then
                        Threading.Thread.Sleep(100)
                    Else
                        Exit For
                    End If
                Next
                If (System.IO.File.Exists(szPrintFile & "01") = True) Then
                    Dim fileRead As String
                    Dim nBillPrintfile As Integer


                    fileRead = ""
                    nBillPrintfile = 1

                    While nBillPrintfile <= 100

                        If (System.IO.File.Exists(szPrintFile & nBillPrintfile.ToString("00")) = True) Then
                            fileRead = fileRead & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(szPrintFile & nBillPrintfile.ToString("00")))
                            System.IO.File.Delete(szPrintFile & nBillPrintfile.ToString("00"))
                        Else
                            Exit While
                        End If

                        nBillPrintfile = nBillPrintfile + 1

                    End While

                    RetStr = fileRead
                End If
            End If
        End If

        Return RetStr
    End Function

    ''' <summary>
    ''' Lists the 30 most recent close records (by chrtrndbid) for the machine mapped from the user
    ''' as CashierListTable, or returns "NoData" when there are none.
    ''' </summary>
    Public Shared Function GetCashierList(szKeyCode As String, szMerchantCode As String, szUserName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim strSQL As String = Nothing
        Dim sErr As String
        Dim ds As DataSet
        sErr = ""
        ds = New DataSet
        Try
            strSQL = "select top 30 CONVERT(VARCHAR, chrtrnCreateTime, 120) as chrtrnCreateTime , chrtrnBatch, chrtrndbid,chrtrnUserName from VChrTrn where MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName(szUserName)) & "' AND chrtrnType=" & mdConst.enumChrType.TypeClose & " order by chrtrndbid desc "
            mdSqlComm.mdSQLFillData(strSQL, ds)

        Catch ex As Exception
            clsCommon.LogException("GetCashierList -mdSQLFillData- SQL$: " & strSQL, ex)
            sErr = "Error: CashierList -mdSQLFillData-"
        End Try

        If sErr = "" Then
            Try
                If ds.Tables(0).Rows.Count = 0 Then
                    sErr = "NoData"
                Else
                    ds.Tables(0).TableName = "CashierListTable"
                End If
                If sErr = "" Then
                    sErr = ds.GetXml
                End If
            Catch ex As Exception
                clsCommon.LogException("GetCashierList -DS table- SQL: " & strSQL, ex)
                sErr = "Error: GetCashierList -DS table-"
            End Try
        End If

        Return sErr
    End Function

    ''' <summary>
    ''' Sets the shared gbAllowChrPendingClose to 0 or 1 from the OpenCheckNoBatch setting; the
    ''' cashier functions call it before reading that flag.
    ''' </summary>
    Private Shared Sub InitCashierVal()
        Dim ds As DataSet
        Dim strSQL As String

        ds = New DataSet

        strSQL = ""
        strSQL = strSQL & " Select  comInt32 From TCommon Where comid=" & mdConst.enumCommon.OpenCheckNoBatch & "; "
        mdSqlComm.mdSQLFillData(strSQL, ds)

        gbAllowChrPendingClose = If(ds.Tables(0)(0)(0) = 0, 0, 1)

    End Sub

    ''' <summary>
    ''' Prints an order list (nPntType 0) or a kitchen list (1) for odrhdrid; any other type returns
    ''' an error. For mobile paper the rendered parts return as "Image:" hex blocks; otherwise "" is
    ''' returned.
    ''' </summary>
    Public Shared Function PrintList(szKeyCode As String, szMerchantCode As String, nPntType As Integer, szUsrName As String,
                                     odrhdrid As Integer, nPaperType As mdConst.enumReceiptPaperType) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Code"
        End If


        Dim szPrintFile As String
        Dim RetVal As String = ""

        clsCommon.GetModuleStartupType()

        szPrintFile = GetMobilePrintFile(nPaperType)

        If (nPntType = 0) Then
            clsPrintShare.PrintOderList(Nothing, odrhdrid, nPaperType, szPrintFile, szMerchantCode)
        ElseIf (nPntType = 1) Then
            clsPrintShare.PrintKitchenList(Nothing, odrhdrid, nPaperType, szPrintFile, szMerchantCode)
        Else
            Return "Error: Invalid Print Type"
        End If


        If (szPrintFile <> "") Then
            For i = 0 To 49
                If (System.IO.File.Exists(szPrintFile & "01") = False) Then
                    Threading.Thread.Sleep(100)
                Else
                    Exit For
                End If
            Next
            If (System.IO.File.Exists(szPrintFile & "01") = True) Then
                Dim fileRead As String
                Dim nBillPrintfile As Integer


                fileRead = ""
                nBillPrintfile = 1

                While nBillPrintfile <= 100

                    If (System.IO.File.Exists(szPrintFile & nBillPrintfile.ToString("00")) = True) Then
                        fileRead = fileRead & "Image:" & clsCommon.ByteArrayToHexString(System.IO.File.ReadAllBytes(szPrintFile & nBillPrintfile.ToString("00")))
                        System.IO.File.Delete(szPrintFile & nBillPrintfile.ToString("00"))
                    Else
                        Exit While
                    End If

                    nBillPrintfile = nBillPrintfile + 1

                End While

                RetVal = fileRead
            End If
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Returns the user's cashier sales as text, or an error when the cashier is not initialised or
    ''' not open.
    ''' </summary>
    Public Shared Function GetCashierSalesTotal(szKeyCode As String, szMerchantCode As String, szUsrName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Server Code"
        End If

        Dim mnChrResponse As clsChrCtrl.enumChrStatus = clsChrCtrl.GetCashierStatus(szUsrName)
        If mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotInit Or mnChrResponse = clsChrCtrl.enumChrStatus.ChrNotOpen Then
            Return "Error: " + mdTools.mdGetLangString("Global", "CashNotYetOpen", "")
        End If

        Dim cc As New clsChrCtrl
        Return CStr(cc.GetCashierSales(szUsrName))
    End Function

    ''' <summary>
    ''' Opens the cash drawer. In ESC/POS mode the drawer device is looked up for this server's
    ''' machine name, and the printer's command table is returned as ESCPOS XML. A missing or empty
    ''' device returns "" through OpenDrwErr, without the log entry. Otherwise
    ''' clsPrintDoc.PrintEmpty is called and "" is returned. A completed path records a
    ''' LogOpenDrawer entry.
    ''' </summary>
    Public Shared Function OpenDrawer(szKeyCode As String, szMerchantCode As String, szUsrName As String) As String
        If (clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False) Then
            Return "Error: Code"
        End If

        clsCommon.GetModuleStartupType()

        Dim sErr As String = ""
        Dim VelvodorPrinter As clsPrintESCPOS
        Dim ds As DataSet
        Dim sSQL As String

        Try
            If (clsCommon.UseESCPOS(szMerchantCode) = True) Then
                ds = New DataSet

                ' Environment.MachineName is the host running this code, so the drawer must be
                ' registered under that PC name.
                sSQL = " Select piDevName,piCmd,piOPOS from TPntInfo where piType=" & mdConst.enumPntType.Drw & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'"
                mdSqlComm.mdSQLFillData(sSQL, ds)


                If (ds.Tables(0).Rows.Count = 0) OrElse (ds.Tables(0).Rows(0)(0) Is DBNull.Value) OrElse (ds.Tables(0).Rows(0)(0) = "") Then
                    GoTo OpenDrwErr
                End If

                VelvodorPrinter = New clsPrintESCPOS(Nothing)
                VelvodorPrinter.OpenDrawer(ds.Tables(0).Rows(0)(0))
                If (VelvodorPrinter.GetTable.Rows.Count > 0) Then
                    ds = New DataSet
                    ds.Tables.Add(VelvodorPrinter.GetTable)
                    ds.Tables(0).TableName = "ESCPOS"

                    sErr = ds.GetXml
                End If
            Else
                clsPrintDoc.PrintEmpty()
                sErr = ""
            End If
            clsDBExec.DoDBLog(mdConst.enumDBLog.LogOpenDrawer, "android", szUsrName, "", 0)
        Catch ex As Exception
            clsCommon.LogException("OpenDrawer", ex)
            sErr = "Error: OpenDrawer"
        End Try

        Return sErr
OpenDrwErr:
        Return ""
    End Function
    ''' <summary>
    ''' Returns the printers installed on this machine, each followed by ", "; with no printers it
    ''' returns "".
    ''' </summary>
    Public Shared Function TestPrinterEnum() As String

        Dim strName As String
        Dim strTotal As String
        strTotal = ""

        For Each strName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            strTotal = strTotal & strName & ", "
        Next

        Return strTotal
    End Function
    ''' <summary>
    ''' Runs a variant of the open-order query, without the SST or NoSendItem columns, using the
    ''' sort setting. sErr is "ok1" when the XML block is reached, so the If sErr = "" test fails
    ''' and a successful run returns "ok1"; failures return "Error: Error".
    ''' </summary>
    Public Shared Function Test() As String
        Dim dt As DataTable
        Dim bShowTakeAway As Integer
        Dim sSQL As String
        Dim sErr As String = ""
        Dim ds As DataSet
        Dim sqlConditionDefault As String = ""

        Dim x As XElement

        clsCommon.LogException("aaaaaaaaaa", Nothing)
        If (clsKeyCode.IsKeyCodeValid("YOUR_KEY_CODE", "rr") = False) Then
            Return "Error: Server Code"
        End If
        sErr = ""

        dt = New DataTable
        ds = New DataSet

        x = <a>
                <![CDATA[
Select odrhdrStr1,odrhdrid, odrhdrOrderNo,CreateUserName,(CONVERT(VARCHAR, odrhdrTime, 120)) as  odrhdrTime
, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64, odrhdrDuration
, Convert(varchar,Convert(money,(select SUM(odrdtlLineAmt) from TOdrDtl where (odrdtlSpCat=0 or odrdtlSpCat=2) and odrhdrid=voh.odrhdrid)),1) as TotalAmt
, GetDate() as SvcDate, DateDiff(minute ,odrhdrTime,GetDate()) as minutesDiff, odrhdrTblGrp, odrhdrPntBill
 from VOdrHdr voh where odrhdrFinish=0  
     ]]>
            </a>
        sqlConditionDefault = x.Value

        sSQL = " select comInt32 from TCommon where comid=" & mdConst.enumCommon.TableSortBy
        sErr = "ok"
        Try
            mdSqlComm.mdSQLFillData(sSQL, dt)

        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & sSQL, ex)
            sErr = "Error: Error"
            GoTo ErrExit
        End Try

        ' Late-bound read of the first row; an absent setting row throws here.
        bShowTakeAway = dt(0)(0)

        sSQL = sqlConditionDefault
        If (bShowTakeAway = 0) Then
            sSQL = sSQL + "  order by odrhdrTime"
        ElseIf (bShowTakeAway = 1) Then
            sSQL = sSQL + "  order by odrhdrOrderNo"
        End If

        sErr = "ok1"
        Try
            mdSqlComm.mdSQLFillData(sSQL, ds)
        Catch ex As Exception
            clsCommon.LogException("GetDirtyTable -mdSQLFillData- SQL$: " & sSQL, ex)
            sErr = "Error: Error"
            GoTo ErrExit
        End Try

        If sErr = "" Then
            Try
                If ds.Tables(0).Rows.Count = 0 Then
                    sErr = "NoTable"
                Else
                    ds.Tables(0).TableName = "DirtyTable"
                End If
                If sErr = "" Then
                    sErr = ds.GetXml
                End If
            Catch ex As Exception
                clsCommon.LogException("GetDirtyTable -DS table- SQL: " & sSQL, ex)
                sErr = "Error: Error"
                GoTo ErrExit
            End Try
        End If
        Return sErr

ErrExit:
        Return sErr
    End Function

    'Converts a string to bytes so that it can be read from a memory stream
    Private Shared Function StrToByteArray(str As String) As Byte()
        ' UnicodeEncoding.GetBytes produces UTF-16 little-endian bytes without a byte order mark.
        Dim encoding As New System.Text.UnicodeEncoding
        Return encoding.GetBytes(str)
    End Function

    ''' <summary>
    ''' Prints a kitchen slip on a timer thread. The constructor starts a one-shot 100 ms timer; the
    ''' handler prints for the stored header id, logs any exception, then disposes the timer.
    ''' </summary>
    Private Class clsPntKtn
        Private tmPntKtn As Timers.Timer = Nothing
        Private m_nPntHdrid As Integer
        ''' <summary>
        ''' The report path is read once, when the object is created.
        ''' </summary>
        Private m_szLocalPath As String = mdConst.mdGetReportPath()

        Public Sub New(ByVal PntHdrid As Integer)
            tmPntKtn = New Timers.Timer(100)
            AddHandler tmPntKtn.Elapsed, AddressOf Me.tmTask_Elapsed
            ' AutoReset False makes the Elapsed handler run a single time.
            tmPntKtn.AutoReset = False
            tmPntKtn.Enabled = True
            m_nPntHdrid = PntHdrid
        End Sub

        Private Sub tmTask_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs)
            ' Stop and Enabled False both leave the timer halted before printing starts.
            tmPntKtn.Stop()

            tmPntKtn.Enabled = False
            Try
                ' Prints with the report path and fixed arguments; no merchant code is passed.
                clsPrintShare.PrintKtn(m_nPntHdrid, m_szLocalPath, "", 0, False, 999, "", "")
            Catch ex As Exception
                clsCommon.LogException("clsPntKtn - tmTask_Elapsed", ex)
            End Try

            tmPntKtn.Dispose()
            tmPntKtn = Nothing
        End Sub

    End Class
End Class
