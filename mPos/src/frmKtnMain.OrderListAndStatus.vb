' Binds order-line tables to the form's grids and keeps each line's status in step with the
' database. SQLRefreshMenu brings TKtnDtl into line with TOdrDtl, gives each order a queue number
' in ktndtlSeq, and returns the lines plus a per-order summary. InitListItem builds the columns
' those lines fill, including the Status, Weight and Print buttons whose clicks reach
' grdData_CellContentClick. A Status click reads the hidden flag cells and advances the status.
' UpdateStatus then writes the change only if the database row still matches, and tells
' DoRefreshBtn whether the local list is stale.
Imports System.Xml.Linq
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Parameters
Imports Newtonsoft.Json
Imports System.Drawing.Printing

Partial Public Class frmKtnMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inside this method the parameter lcdtList hides the form-level lcdtList collection that
    ''' UpdateStatus indexes by grid.
    ''' </summary>
    Private Sub InitListItem(ByVal lcdtList As DataTable, ByVal dgLV As DataGridView)
        Dim bdsList2 As DataView

        Dim dgc As DataGridViewButtonColumn

        bdsList2 = New DataView(lcdtList)

        ' DataTable.Columns.Add throws on a duplicate name, so this must run only once per table.
        lcdtList.Columns.Add("odrdtlid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrhdrid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrhdrOrderNo", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlQty", System.Type.GetType("System.Double"))
        lcdtList.Columns.Add("ktndtlmncatName", System.Type.GetType("System.String"))

        ' Together with odrdtlKtnPrepared this flag stores the status: pending is 0/False,
        ' prepared is 1/False and end is 1/True.
        lcdtList.Columns.Add("odrdtlKtnEnd", System.Type.GetType("System.Boolean"))

        lcdtList.Columns.Add("odrdtlKtnPrepared", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Weight", System.Type.GetType("System.Double"))
        lcdtList.Columns.Add("WeightStr", System.Type.GetType("System.String"))

        lcdtList.Columns.Add("ktndtlStatusStr", System.Type.GetType("System.String"))

        lcdtList.Columns.Add("odrdtlDisp", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlDesp1", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlDesp2", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlDesp3", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlPrice", System.Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("ktndtlmapItmPriceType", System.Type.GetType("System.Byte"))
        lcdtList.Columns.Add("ktndtlmapItmPriceRate", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("ktndtlmapItmPriceBase", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("ktndtlmapItmPriceUnit", System.Type.GetType("System.String")) ' = unit cost or qty cost

        lcdtList.Columns.Add("odrdtlTakeAway", System.Type.GetType("System.Boolean"))

        bdsList2.AllowNew = True
        ' The grid is bound while AutoGenerateColumns still has its default of True, so one column
        ' per table column exists before it is switched off. Without that step, the Columns(name)
        ' lookups below would find nothing.
        dgLV.DataSource = bdsList2

        dgLV.AutoGenerateColumns = False

        ' Each button shows its bound field as its text, so the plain WeightStr and
        ' ktndtlStatusStr columns are hidden below. The click handler dispatches on these Name
        ' values.
        dgc = New DataGridViewButtonColumn
        dgc.HeaderText = "Weight"
        dgc.Name = "WeightStrButton"
        dgc.DataPropertyName = "WeightStr"
        dgc.Width = 90
        dgc.FlatStyle = FlatStyle.Flat
        dgc.HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns.Add(dgc)

        dgc = New DataGridViewButtonColumn
        dgc.HeaderText = "Status"
        dgc.Name = "ktndtlStatusStrButton"
        dgc.DataPropertyName = "ktndtlStatusStr"
        dgc.Width = 50
        dgc.FlatStyle = FlatStyle.Flat
        dgc.HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns.Add(dgc)

        dgc = New DataGridViewButtonColumn
        dgc.HeaderText = "Print"
        dgc.Name = "PrintButton"
        dgc.DataPropertyName = "Print"
        dgc.Width = 50
        dgc.FlatStyle = FlatStyle.Flat
        dgc.HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns.Add(dgc)

        ' Hidden columns still carry values that are read back later: the flag cells in the click
        ' handler, and odrdtlid, odrhdrid and the descriptions in UpdateStatus.
        dgLV.Columns("odrdtlid").Visible = False
        dgLV.Columns("odrhdrid").Visible = False

        dgLV.Columns("odrhdrOrderNo").Visible = False
        dgLV.Columns("ktndtlStatusStr").Visible = False

        dgLV.Columns("odrdtlDesp1").Visible = False
        dgLV.Columns("odrdtlDesp2").Visible = False
        dgLV.Columns("odrdtlDesp3").Visible = False
        dgLV.Columns("odrdtlPrice").Visible = False
        dgLV.Columns("Weight").Visible = False
        dgLV.Columns("WeightStr").Visible = False
        dgLV.Columns("odrdtlKtnEnd").Visible = False

        dgLV.Columns("odrdtlKtnPrepared").Visible = False
        dgLV.Columns("ktndtlmapItmPriceType").Visible = False
        dgLV.Columns("ktndtlmapItmPriceRate").Visible = False
        dgLV.Columns("ktndtlmapItmPriceBase").Visible = False
        dgLV.Columns("ktndtlmapItmPriceUnit").Visible = False
        dgLV.Columns("odrdtlTakeAway").Visible = False


        ' These flags only hide columns, so the later Columns(name) calls still work whatever they
        ' are set to.
        If _bShowWeight = False Then
            dgLV.Columns("WeightStrButton").Visible = False
        End If
        If _bShowDept = False Then
            dgLV.Columns("ktndtlmncatName").Visible = False

        End If

        dgLV.Columns("odrdtlQty").Width = 50
        dgLV.Columns("odrdtlPrice").Width = 100
        dgLV.Columns("odrdtlPrice").HeaderText = mdGetLangString(Me.Name, "odrdtlPrice", "Price")
        ' With this format, 1234.5 shows as 1,234.50 and -3 shows as -3.00.
        dgLV.Columns("odrdtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("odrdtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrdtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("odrdtlQty").HeaderText = mdGetLangString(Me.Name, "odrdtlQty", "Qty")
        ' Up to four decimals with no trailing zeros: 3 shows as 3 and 2.5 shows as 2.5.
        dgLV.Columns("odrdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("odrdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("odrdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        dgLV.Columns("ktndtlmncatName").HeaderText = mdGetLangString(Me.Name, "ktndtlmncatName", "Category")
        dgLV.Columns("ktndtlmncatName").Width = 100

        dgLV.Columns("odrdtlDisp").HeaderText = mdGetLangString(Me.Name, "odrdtlDisp", "Name")

    End Sub
    ''' <summary>
    ''' Tables(0) holds the VKtnDtl lines for ktnid, sorted by ktndtlSeq and then mnitmKtnIndex.
    ''' When odrhdrid is 0 these are all open lines; otherwise they are all lines of that one order.
    ''' Tables(1) holds one row per order. For example, an order with 4 lines, 1 of them ended and 2
    ''' prepared, gives QtyOn 3, ItemQty 4, QtyEnd 1 and KtnEnd 0.
    ''' </summary>
    Public Function SQLRefreshMenu(ktnid As Integer, odrhdrid As Integer, bShowAll As Boolean) As DataSet
        Dim dtsTmp As DataSet
        Dim sSQL As String
        Dim sTmpSQL As String
        Dim myDB As clsSQLConn
        Dim p As XElement
        Dim ns As XNamespace
        Dim sName As XName
        ns = ""

        sName = ns.GetName("a")
        ' The batch first deletes orphaned TKtnDtl rows, inserts missing ones with ktndtlSeq 0,
        ' and refreshes the sort index, category and price-type-1 fields. Every open line of an
        ' order that has any 0 line is then reset to 0, so the order is queued again. With more
        ' than three open orders, negative order numbers take the third order's number. With more
        ' than one, odrhdrKtnDtlJump orders take the first order's number. The rest get
        ' MAX(ktndtlSeq)+1, +2 and so on by first line time: a maximum of 40 gives 41, 42.
        p = New XElement(sName,
             <![CDATA[
--DELETE FROM [TKtnDtl]

DECLARE @odrhdrid int
DECLARE @ktnid int
DECLARE @MaxSeqid int
DECLARE @SeqNum int
DECLARE @ShowAll bit
DECLARE @SortTopTbl TABLE (RowIndex int, odrhdrOrderNo int, SeqTime DateTime, ktndtlSeq int, odrhdrid int)
DECLARE @KtnEndTbl TABLE (odrhdrid int, odrhdrEnd int)

Set @ktnid={0}
Set @odrhdrid={1}
Set @ShowAll={2}

--Set @ktnid=3
--Set @odrhdrid=3

Begin Transaction

--If odrdtlid already delete, delete ktndtlid.
DELETE kd
FROM TKtnDtl  kd 
LEFT OUTER JOIN TOdrDtl od
       ON kd.odrdtlid = od.odrdtlid
WHERE od.odrdtlid is null

--If odrdtlid hv but ktndtlid don’t hv, create it.
insert into TKtnDtl(odrdtlid,usridStatus1,usridStatus2,ktndtlCreateDate,ktndtlSeq,odrhdrid,ktndtlmapItmPriceType
					,mnitmid,stoitmid,ktndtlmncatName) (
SELECT      TOdrDtl.odrdtlid,
            0,0,GetDate(),0,TOdrDtl.odrhdrid,0,TOdrDtl.mnitmid,TOdrDtl.stoitmid,N''
FROM         TKtnDtl RIGHT OUTER JOIN TOdrDtl ON TKtnDtl.odrdtlid = TOdrDtl.odrdtlid 
where TKtnDtl.odrdtlid is null )






-- refresh odrhdrid
UPDATE kd
  SET kd.odrhdrid = od.odrhdrid
  FROM TKtnDtl AS kd
  RIGHT OUTER JOIN VOdrDtl AS od
  ON kd.odrdtlid = od.odrdtlid
  WHERE od.odrdtlKtnEnd=0
  

  
UPDATE kd
  SET kd.mnitmKtnIndex = mi.stoitmIndex
  FROM TKtnDtl AS kd INNER JOIN
        VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid LEFT OUTER JOIN
        TStoItmAcc AS mi ON kd.stoitmid = mi.stoitmid
  WHERE od.odrdtlKtnEnd=0  and kd.stoitmid>0  
-----------
--insert into @CatTbl(mnitmid,mncatName) (
--SELECT      mnitmid,MIN(mncatName)
--FROM         VMapItmCat 
--where mnitmid IN (select mnitmid from TKtnDtl ) group by mnitmid)

UPDATE kd
  SET kd.ktndtlmncatName = ISNull(mi.mnktndtlcatName,''),kd.mnitmKtnIndex = ISNull(mi.mnktndtlcatIndex,0)
  FROM TKtnDtl AS kd INNER JOIN
        VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid LEFT OUTER JOIN
        VMapMnKtnDtlCat AS mi ON kd.mnitmid = mi.mnitmid
  WHERE  kd.mnitmid>0  

UPDATE kd
  SET kd.mnitmKtnIndex = mi.mnitmSortKtn+10000
  FROM  TKtnDtl AS kd INNER JOIN
        VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid LEFT OUTER JOIN
        TMnItem AS mi ON kd.mnitmid = mi.mnitmid
  WHERE od.odrdtlKtnEnd=0  and kd.mnitmid>0 and mnitmKtnIndex=0
------------
UPDATE kd
  SET kd.ktndtlmapItmPriceType = mip.mapItmPriceType
    , kd.ktndtlmapItmPriceRate = mip.mapItmPriceRate
    , kd.ktndtlmapItmPriceBase = mip.mapItmPriceBase
    , kd.ktndtlmapItmPriceUnit = mip.mapItmPriceUnit
  FROM TKtnDtl AS kd
   INNER JOIN VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid 
    INNER JOIN VMapItmPrice mip ON od.mnitmid = mip.mnitmid
WHERE     (mip.mapItmPriceType = 1) AND od.odrdtlKtnEnd=0
 

insert into @SortTopTbl(RowIndex,odrhdrOrderNo,SeqTime,ktndtlSeq,odrhdrid) (
	select  ROW_NUMBER() OVER(ORDER BY MIN(odrdtlCreateTime) ) AS RowIndex, odrhdrOrderNo, MIN(odrhdrTime)
	,MAX(ktndtlSeq) as SeqTime,odrhdrid from VKtnDtl where ktndtlSeq=0    group by odrhdrid,odrhdrOrderNo 
 )
 

 ------------------
 UPDATE kd
  SET kd.ktndtlSeq = st.ktndtlSeq
   FROM  TKtnDtl AS kd INNER JOIN
    VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid 
	INNER JOIN @SortTopTbl AS st
  ON kd.odrhdrid = st.odrhdrid
  WHERE od.odrdtlKtnEnd=0
 
 ------------------

  
 delete from @SortTopTbl
 insert into @SortTopTbl(RowIndex,odrhdrOrderNo,SeqTime,ktndtlSeq,odrhdrid) (
	select  ROW_NUMBER() OVER(ORDER BY MIN(odrdtlCreateTime) ) AS RowIndex, odrhdrOrderNo, MIN(odrhdrTime)
	,MAX(ktndtlSeq) as SeqTime,odrhdrid from VKtnDtl where odrdtlKtnEnd=0    group by odrhdrid,odrhdrOrderNo 
 )
-- select * from @SortTopTbl
 
 if(select count(*) from @SortTopTbl)>3 begin

	set @SeqNum=(select ktndtlSeq from @SortTopTbl where RowIndex=3)
		
	 UPDATE kd
  SET kd.ktndtlSeq = @SeqNum
  FROM TKtnDtl AS kd
  INNER JOIN @SortTopTbl AS st
  ON kd.odrhdrid = st.odrhdrid
  WHERE st.odrhdrOrderNo<0 and  kd.ktndtlSeq=0
  
	

  
	
 end
  if(select count(*) from @SortTopTbl)>1 begin

	set @SeqNum=(select ktndtlSeq from @SortTopTbl where RowIndex=1)
	

	   
	   
	UPDATE kd
	  SET kd.ktndtlSeq = @SeqNum
	  FROM TKtnDtl AS kd
	  INNER JOIN TOdrHdr AS oh
	  ON kd.odrhdrid = oh.odrhdrid
	  WHERE oh.odrhdrKtnDtlJump=1 and  kd.ktndtlSeq=0
	   

 end
 
  -- get max seq
  SET @MaxSeqid=(select MAX(ktndtlSeq) from TKtnDtl)

 
 delete from @SortTopTbl
 insert into @SortTopTbl(RowIndex,odrhdrOrderNo,SeqTime,ktndtlSeq,odrhdrid) (
	select  @MaxSeqid+ROW_NUMBER() OVER(ORDER BY MIN(odrdtlCreateTime) ) AS RowIndex
	, odrhdrOrderNo, MIN(odrhdrTime),MAX(ktndtlSeq) as SeqTime,odrhdrid 
	from VKtnDtl where ktndtlSeq=0    group by odrhdrid,odrhdrOrderNo  
 )
 
 
/* if(@ShowAll=0) begin;
    UPDATE kd
      SET kd.ktndtlSeq = st.RowIndex
      FROM TKtnDtl AS kd INNER JOIN
      VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid 
      INNER JOIN @SortTopTbl AS st
      ON kd.odrhdrid = st.odrhdrid
      WHERE od.odrdtlKtnEnd=0 and kd.ktndtlSeq =0;
 end else begin; */
    UPDATE kd
      SET kd.ktndtlSeq = st.RowIndex
      FROM TKtnDtl AS kd INNER JOIN
      VOdrDtl AS od ON kd.odrdtlid = od.odrdtlid 
      INNER JOIN @SortTopTbl AS st
      ON kd.odrhdrid = st.odrhdrid
      WHERE kd.ktndtlSeq =0;
 -- end;
 
Commit  Transaction
if(@odrhdrid=0) begin
    select * from VKtnDtl where odrdtlKtnEnd=0 and ktnid=@ktnid   order by ktndtlSeq,mnitmKtnIndex
end else begin
    select * from VKtnDtl where  ktnid=@ktnid and odrhdrid=@odrhdrid   order by ktndtlSeq,mnitmKtnIndex
end

if(@ShowAll=0) begin


  insert into @KtnEndTbl(odrhdrid,odrhdrEnd) 
  Select odrhdrid,CASE WHEN COUNT(*)=SUM(case when odrdtlKtnEnd=1 or odrdtlKtnPrepared=1 then 1 else 0 end) then 1 else 0 end
  FROM VKtnDtl
 where ktnid=@ktnid 
  GROUP BY odrhdrid;


    select SUM(case when odrdtlKtnEnd=1 or odrdtlKtnPrepared=1 then 1 else 0 end) as QtyOn
    ,count(*) as ItemQty,odrhdrOrderNo,kd.odrhdrid, MIN(odrdtlCreateTime) as odrdtlCreateTime
    ,case when SUM(case when odrdtlKtnEnd=1 then 1 else 0 end) =count(*) then 1 else 0 end as KtnEnd
    ,SUM(case when odrdtlKtnEnd=1 then 1 else 0 end) as QtyEnd
    from VKtnDtl kd  INNER JOIN @KtnEndTbl AS ke  ON kd.odrhdrid = ke.odrhdrid where ke.odrhdrEnd=0 and ktnid=@ktnid  group by ktndtlSeq, kd.odrhdrid,odrhdrOrderNo   order by ktndtlSeq
end else begin
    select SUM(case when odrdtlKtnEnd=1 or odrdtlKtnPrepared=1 then 1 else 0 end) as QtyOn
    ,count(*) as ItemQty,odrhdrOrderNo,odrhdrid, MIN(odrdtlCreateTime) as odrdtlCreateTime
    ,case when SUM(case when odrdtlKtnEnd=1 then 1 else 0 end) =count(*) then 1 else 0 end as KtnEnd
    ,SUM(case when odrdtlKtnEnd=1 then 1 else 0 end) as QtyEnd
    from VKtnDtl where odrdtlCreateTime>DateAdd(hh, -5, GetDate()) and ktnid=@ktnid  group by ktndtlSeq, odrhdrid,odrhdrOrderNo   order by ktndtlSeq

end




        ]]>)

        sSQL = p.Value

        dtsTmp = New DataSet

        ' The placeholders are {0} ktnid, {1} odrhdrid and {2} ShowAll. With ShowAll 0 the summary
        ' lists orders with a line that is neither prepared nor ended; with 1 it lists orders with
        ' lines created in the last five hours. The SQL must contain no other braces, or
        ' String.Format throws.
        sTmpSQL = String.Format(sSQL, ktnid, odrhdrid, If(bShowAll = True, 1, 0))

        ' Disposing in Finally releases the connection even when FillData throws; the exception
        ' still reaches the caller.
        myDB = New clsSQLConn(mdGetSQLConnectString)
        Try
            myDB.FillData(sTmpSQL, dtsTmp, Nothing)
        Finally
            If (myDB IsNot Nothing) Then
                myDB.Dispose()
            End If
        End Try

        Return dtsTmp
    End Function

    ''' <summary>
    ''' nIndex is the sender's position in _dgLV and selects the matching lcdtList table in
    ''' UpdateStatus. It stays 0 when the sender is not found.
    ''' </summary>
    Private Sub grdData_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV1.CellContentClick _
        , dgLV6.CellContentClick, dgLV5.CellContentClick, dgLV4.CellContentClick, dgLV3.CellContentClick, dgLV2.CellContentClick

        Dim dgv As DataGridView
        Dim colIndex As String
        Dim i As Int32
        Dim nIndex As Int32
        Dim drNewStatus As DataRow
        Dim nStatus As Int32

        dgv = sender
        For i = 0 To _dgLV.Length - 1
            If sender.Equals(_dgLV(i)) Then
                nIndex = i
                Exit For

            End If
        Next

        ' Header clicks give -1 as the row or column index, so they are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Exit Sub
        End If

        colIndex = dgv.Columns(e.ColumnIndex).Name

        ' The status cycles from pending 0 to prepared 1 to end 2 and back to 0. It is derived
        ' from the hidden flag cells, not from the button text.
        If colIndex = "ktndtlStatusStrButton" Then
            Call KtnBitToStatus(nStatus, CInt(dgv.Rows(e.RowIndex).Cells("odrdtlKtnPrepared").Value), CBool(dgv.Rows(e.RowIndex).Cells("odrdtlKtnEnd").Value))
            If nStatus = 0 Then
                nStatus = 1
            ElseIf nStatus = 1 Then
                nStatus = 2
            ElseIf nStatus = 2 Then
                nStatus = 0

            End If
            ' DataBoundItem is a DataRowView because the grid is bound to a DataView. UpdateStatus
            ' reads the old flags from this row, so it must still hold them.
            drNewStatus = DirectCast(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
            If UpdateStatus(drNewStatus, nStatus, nIndex) = False Then
                Exit Sub
            End If
            Dim odrdtlKtnPrepared1 As Integer
            Dim odrdtlKtnEnd1 As Boolean
            ' The cells are written only after UpdateStatus returns True, which means the database
            ' row was changed.
            Call StatusToKtnBit(nStatus, odrdtlKtnPrepared1, odrdtlKtnEnd1)
            dgv.Rows(e.RowIndex).Cells("odrdtlKtnPrepared").Value = odrdtlKtnPrepared1
            dgv.Rows(e.RowIndex).Cells("odrdtlKtnEnd").Value = odrdtlKtnEnd1

            Call DoColor(dgv, e.RowIndex, nIndex)

        ElseIf colIndex = "WeightStrButton" Then
            Call DoWeight(dgv, e.RowIndex, nIndex)
        ElseIf colIndex = "PrintButton" Then
            Call DoPrint(dgv, e.RowIndex, nIndex)
        End If
    End Sub

    ''' <summary>
    ''' Any status outside 0 to 2 leaves both ByRef arguments as the caller set them, so callers set
    ''' defaults first.
    ''' </summary>
    Private Sub StatusToKtnBit(ByVal nStatus As Int32, ByRef odrdtlKtnPrepared As Integer, ByRef odrdtlKtnEnd As Boolean)
        If nStatus = 0 Then
            'pending
            odrdtlKtnPrepared = 0
            odrdtlKtnEnd = False
        ElseIf nStatus = 1 Then
            'prepared
            odrdtlKtnPrepared = 1
            odrdtlKtnEnd = False
        ElseIf nStatus = 2 Then
            'end
            odrdtlKtnPrepared = 1
            odrdtlKtnEnd = True

        End If

    End Sub
    ''' <summary>
    ''' End is tested last, so End True gives 2 whatever the prepared value. A prepared value other
    ''' than 0 or 1 with End False leaves nStatus unchanged.
    ''' </summary>
    Private Sub KtnBitToStatus(ByRef nStatus As Int32, ByVal odrdtlKtnPrepared As Integer, ByVal odrdtlKtnEnd As Boolean)
        If odrdtlKtnPrepared = 0 And odrdtlKtnEnd = False Then
            nStatus = 0
        ElseIf odrdtlKtnPrepared = 1 And odrdtlKtnEnd = False Then
            nStatus = 1
        ElseIf odrdtlKtnEnd = True Then
            nStatus = 2

        End If

    End Sub
    ''' <summary>
    ''' TOdrDtl is changed only if exactly one VKtnDtl row still matches drRef's id, order, amount,
    ''' descriptions and old flags. A line edited elsewhere is therefore refused. The function
    ''' returns True only when that update ran. Separately, DoRefreshBtn receives True if the update
    ''' was refused or if another open line of the order differs from lcdtList(nIndex).
    ''' </summary>
    Private Function UpdateStatus(ByVal drRef As DataRow, ByVal nNewStatus As Int32, ByVal nIndex As Int32) As Boolean
        Dim odrdtlid As Int32

        Dim dtsTmp As DataSet
        Dim sSQL As String
        Dim sTmpSQL As String
        Dim myDB As clsSQLConn
        Dim p As XElement

        Dim i As Int32
        Dim bNewOdrKtnEnd As Boolean
        Dim nNewOdrKtnPrepared As Int32
        Dim dtNew As DataTable

        odrdtlid = drRef("odrdtlid")
        nNewOdrKtnPrepared = 0
        bNewOdrKtnEnd = False
        ' With these defaults, a status outside 0 to 2 writes pending.
        StatusToKtnBit(nNewStatus, nNewOdrKtnPrepared, bNewOdrKtnEnd)

        p = <a><![CDATA[

DECLARE @count int
DECLARE @ktnid int
DECLARE @odrdtlid int
DECLARE @odrhdrid int


--DECLARE @ktndtlNewStatus int


DECLARE @NewodrdtlKtnEnd bit
DECLARE @NewodrdtlKtnPrepared int
DECLARE @OldodrdtlKtnEnd bit
DECLARE @OldodrdtlKtnPrepared int

DECLARE @odrdtlLineAmt money

DECLARE @odrdtlDesp1 nvarchar(250)
DECLARE @odrdtlDesp2 nvarchar(250)
DECLARE @odrdtlDesp3 nvarchar(250)

--DECLARE @SortTopTbl TABLE (RowIndex int, odrhdrOrderNo int, SeqTime DateTime, ktndtlSeq int, odrhdrid int)

Set @odrdtlid={0};
Set @odrhdrid={1};
Set @odrdtlLineAmt={2};

Set @OldodrdtlKtnPrepared={3};
Set @OldodrdtlKtnEnd={4};
Set @NewodrdtlKtnPrepared={5};
Set @NewodrdtlKtnEnd={6};


Set @ktnid={7};
Set @odrdtlDesp1=N'{8}';
Set @odrdtlDesp2=N'{9}';
Set @odrdtlDesp3=N'{10}';


--Begin Transaction;
--EXEC sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 5000;


set @count=(select count(*) from VKtnDtl where odrdtlid=@odrdtlid and odrhdrid=@odrhdrid and odrdtlLineAmt=@odrdtlLineAmt 
                                    and odrdtlDesp1=@odrdtlDesp1 and odrdtlDesp2=@odrdtlDesp2 and odrdtlDesp3=@odrdtlDesp3 
                                    and odrdtlKtnPrepared=@OldodrdtlKtnPrepared and odrdtlKtnEnd=@OldodrdtlKtnEnd);

--set @OdrDtlStatus=(select CASE WHEN odrdtlKtnEnd=1 then 2 else CASE WHEN odrdtlKtnPrepared=1 then 1 else 0 end end from TOdrDtl where odrdtlid=@odrdtlid)




if @count=1 begin
    update TOdrDtl SET odrdtlKtnPrepared=@NewodrdtlKtnPrepared,odrdtlKtnEnd=@NewodrdtlKtnEnd where odrdtlid=@odrdtlid;
    select 1;
end else begin
    select 0;
end;
--Commit  Transaction;
select * from VKtnDtl where odrdtlKtnEnd=0 and ktnid=@ktnid and odrhdrid=@odrhdrid;

        ]]></a>

        sSQL = p.Value

        dtsTmp = New DataSet
        ' The old flags are taken from drRef, so drRef must not be updated before this call. The
        ' descriptions go through mdSQLMkStr into N'...' literals.
        sTmpSQL = String.Format(sSQL, CInt(drRef("odrdtlid")), CInt(drRef("odrhdrid")), CDbl(drRef("odrdtlLineAmt")),
                                CInt(drRef("odrdtlKtnPrepared")), If(CBool(drRef("odrdtlKtnEnd")) = True, 1, 0),
                                nNewOdrKtnPrepared, If(bNewOdrKtnEnd = True, 1, 0), CInt(drRef("ktnid")), mdSQLMkStr(CStr(drRef("odrdtlDesp1"))), mdSQLMkStr(CStr(drRef("odrdtlDesp2"))), mdSQLMkStr(CStr(drRef("odrdtlDesp3"))))

        myDB = New clsSQLConn(mdGetSQLConnectString)
        Try
            myDB.FillData(sTmpSQL, dtsTmp, Nothing)
        Finally
            If (myDB IsNot Nothing) Then
                myDB.Dispose()
            End If
        End Try

        ' Result set 0 is the single 1 or 0 selected by the batch. Result set 1 holds the order's
        ' open lines after the update.
        UpdateStatus = False

        ' A refused update, reported as 0, marks the local list as stale.
        If dtsTmp.Tables(0).Rows(0)(0) = 0 Then
            UpdateStatus = True

        End If

        dtNew = dtsTmp.Tables(1)

        For i = 0 To dtNew.Rows.Count - 1

            ' For each returned line, rows in lcdtList(nIndex) with the same odrdtlid are compared
            ' field by field. A returned line with no local match sets nothing.
            For j As Int32 = 0 To lcdtList(nIndex).Rows.Count - 1
                ' The clicked line is skipped because its flags changed on purpose. This Continue
                ' For moves to the next j.
                If drRef("odrdtlid") = dtNew.Rows(i)("odrdtlid") Then
                    Continue For

                End If

                If lcdtList(nIndex).Rows(j)("odrdtlid") = dtNew.Rows(i)("odrdtlid") Then
                    If lcdtList(nIndex).Rows(j)("odrhdrid") = dtNew.Rows(i)("odrhdrid") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlLineAmt") = dtNew.Rows(i)("odrdtlLineAmt") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlKtnEnd") = dtNew.Rows(i)("odrdtlKtnEnd") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlKtnPrepared") = dtNew.Rows(i)("odrdtlKtnPrepared") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlDesp1") = dtNew.Rows(i)("odrdtlDesp1") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlDesp2") = dtNew.Rows(i)("odrdtlDesp2") _
                        AndAlso lcdtList(nIndex).Rows(j)("odrdtlDesp3") = dtNew.Rows(i)("odrdtlDesp3") Then
                        Continue For
                    Else
                        UpdateStatus = True

                    End If
                End If

            Next


        Next


        ' This is called before the return value is decided, so DoRefreshBtn sees the stale flag
        ' rather than the update result.
        Call DoRefreshBtn(nIndex, UpdateStatus)
        ' This replaces the flag: the function returns True only when the database reported that
        ' the update ran.
        If dtsTmp.Tables(0).Rows(0)(0) = 1 Then
            UpdateStatus = True

        Else
            Return False

        End If


    End Function

End Class
