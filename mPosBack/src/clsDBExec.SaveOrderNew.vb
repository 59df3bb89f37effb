' Saves one order, and for the "Send" command also routes it to the kitchen, using the caller's
' header and detail DataTables. It works in two phases. First, in .NET, it validates the rows,
' applies custom and time-based menu prices, can re-apply a phone-number discount, and merges
' duplicate lines. Then it builds one T-SQL batch that takes an exclusive application lock inside
' a transaction, resolves or allocates the header id, checks the rows against the database, stages
' the rows in @tblDtl, inserts TOdrDtl and inserts or updates TOdrHdr. On "Send" the batch
' finishes by running the kitchen-print template, which creates TPntHdr and TPntDtl rows. The
' batch returns either a single error value or three result sets: header, details and new print
' header ids. Those results replace the contents of the ByRef tables and are appended to the ByRef
' list.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports System.Drawing.Text
Imports mDMCBData
Imports System.IO
Imports System.IO.Ports
Imports System.Linq
Imports System.Math

Imports System.Text

Partial Public Class clsDBExec

    ''' <summary>
    ''' Returns True after a committed save. It returns False with szErr set when validation fails
    ''' or the batch answers with a message. Any other exception is rethrown wrapped with the
    ''' command name and a line number. dtOdrHdr must hold at least one row, because Rows(0) is read
    ''' throughout. szCmd "Send" enables merging, kitchen printing and extra consistency checks,
    ''' while "order" suppresses printing inside the SQL loop.
    ''' </summary>
    Private Shared Function subSendSaveOrderNew(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), bEorderMarkEnd As Boolean) As Boolean
        ' Holds the batch that reads price mappings and settings. It is reused further down to
        ' re-read each saved row's print fields.
        Dim szSqlSelect As String
        ' Becomes an OR chain such as "mnitmid=5 OR mnitmid=7", which filters VMapItmPrice to the
        ' items on this order.
        Dim szPropTableStr As String
        ' Becomes a comma list of the positive odrdtlid values, such as "12,13". On "Send" it lets
        ' the batch detect unprinted database lines that the caller's table does not hold.
        Dim szPntArray As String
        ' True when the TCommon value read last in the settings query is non-null and non-zero. It
        ' switches on the stock balance check that is generated in two places in the batch.
        Dim bDount As Boolean
        ' This is a kitchen-print template, filled by String.Format with {0} (order number without
        ' '#') and {1} (print header type), so any literal brace added to it must be doubled. It
        ' runs inside the main batch and uses that batch's variables (@hdrid, @bchid,
        ' @docUserNameid, @PntOdrDtlMapTbl, @PntHdrIDTbl). It gathers this order's lines that have
        ' no print header and are not kitchen-ended, with kitchen-only rows sorted last via 9999.
        ' It fills names, sort keys and a per-item split flag, then numbers the rows by kitchen,
        ' split flag and sort key. A new TPntHdr starts whenever the kitchen changes or the row is
        ' split, and its ids are max plus one.
        Dim szCmdSendSaveOrder As String = <a><![CDATA[

 DECLARE @PntHdrTbl TABLE (ktnid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int )
 DECLARE @PntIndex TABLE (rowno int, odrdtlid int, ktnid int,stoitmid int, mnitmid int, mnitmSortKtn int,mnitmKtnRcpSplit int, odrdtlPrice money,odrdtlQty float,odrdtlTakeAway bit,mnitmKtnName nvarchar(4000),mnitmName nvarchar(250),mnitmOdrName nvarchar(250), nLineType int
                        ,pntdtlPropAddAmt money ,pntdtlPropMinusAmt money,pntdtlPropMinusPercent float,pntdtlLineAmt money) 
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
 declare @ItmPntCount int

 SET @ktnFormat = (select  comInt32 from TCommon where comid=17)
 SET @OpenItemPntKtnSplit = (select  comInt32 from TCommon where comid=5)
 SET @pnthdrOrderNo=N'{0}';
 SET @pnthdrType={1};
 SET @prevktnid=-1;
 SET @tblgrpid=ISNULL((SELECT TOP 1 tblgrpid FROM TTblPos WHERE tblposNum=@pnthdrOrderNo),1);


 Insert @PntIndex(odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmKtnRcpSplit,mnitmKtnName,mnitmOdrName,nLineType,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt) 
 (select odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,@OpenItemPntKtnSplit,odrdtlDesp1,odrdtlDesp1,odrdtlLineType,odrdtlPropAddAmt,odrdtlPropMinusAmt,odrdtlPropMinusPercent,odrdtlLineAmt 
 from [VOdrDtl] 
 where odrhdrid=@hdrid and (mnitmid>0 or stoitmid>0) and (pnthdrid=0 or pnthdrid is null) and odrdtlKtnEnd=0)

  Insert @PntIndex(odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,mnitmSortKtn,mnitmKtnRcpSplit,mnitmKtnName,mnitmOdrName,nLineType,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt) 
 (select odrdtlid,ktnid,stoitmid,mnitmid,odrdtlPrice,odrdtlQty,odrdtlTakeAway,9999,@OpenItemPntKtnSplit,odrdtlDesp1,odrdtlDesp1,odrdtlLineType,odrdtlPropAddAmt,odrdtlPropMinusAmt,odrdtlPropMinusPercent,odrdtlLineAmt 
 from [VOdrDtl] 
 where odrhdrid=@hdrid and (mnitmid=0 and stoitmid=0 and ktnid>0)  and (pnthdrid=0 or pnthdrid is null) and odrdtlKtnEnd=0);

 update @PntIndex set mnitmSortKtn=mc.mnitmSortKtn,mnitmKtnRcpSplit=mc.mnitmKtnRcpSplit,mnitmKtnName=mc.mnitmKtnName,mnitmName=mc.mnitmName 
 FROM @PntIndex tdt INNER JOIN     TMnItem mc ON     tdt.mnitmid = mc.mnitmid where tdt.nLineType=1 or tdt.nLineType=4 or tdt.nLineType=5 ; --Not implement, or Cmd item

 update @PntIndex set mnitmSortKtn=ISNULL(mc.stoitmIndex,0),mnitmKtnRcpSplit=0,mnitmKtnName=mc.stoitmKtnName 
 FROM @PntIndex tdt INNER JOIN TStoItmAcc mc ON  tdt.stoitmid = mc.stoitmid where tdt.nLineType=2;

 update @PntIndex set mnitmKtnName=mnitmOdrName, mnitmName=mnitmOdrName where nLineType=3; --open item

 delete @PntIndex where mnitmKtnName=N'';

 update @PntIndex set mnitmKtnName=mnitmOdrName where mnitmOdrName<>mnitmName;

 UPDATE a SET mnitmKtnRcpSplit=1 FROM @PntIndex as a
 WHERE EXISTS (SELECT * FROM TMapItmPnt as b WHERE b.mnitmid=a.mnitmid AND tblgrpid=@tblgrpid);

 WITH cte As (SELECT rowno, ROW_NUMBER() OVER (ORDER BY ktnid,mnitmKtnRcpSplit,mnitmSortKtn) AS RN FROM @PntIndex)
 UPDATE cte SET rowno=RN

 SET @NumberRecords=(SELECT COUNT(*) FROM @PntIndex)
 SET @RowCount=1

 WHILE @RowCount<=@NumberRecords
 BEGIN
	SET @odrdtlid=(select odrdtlid from @PntIndex where rowno=@RowCount)
	SET @ktnid=(select ktnid from @PntIndex where rowno=@RowCount)
    SET @mnitmid=(select mnitmid from @PntIndex where rowno=@RowCount)
    
    IF((@ktnFormat & 0x00000010)<>0) BEGIN
        if(LEFT(@pnthdrOrderNo,2)=N'TA') begin
            SET @itmSplit=0
        END ELSE BEGIN
	        SET @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where rowno=@RowCount)
        END
    END ELSE BEGIN
	    SET @itmSplit=(select mnitmKtnRcpSplit from @PntIndex where rowno=@RowCount)
    END

	select @odrdtlPrice=(select odrdtlPrice from @PntIndex where rowno=@RowCount)
	select @odrdtlQty=(select odrdtlQty from @PntIndex where rowno=@RowCount)
	select @odrdtlTakeAway=(select odrdtlTakeAway from @PntIndex where rowno=@RowCount)
	select @ItmName=(select mnitmKtnName from @PntIndex where rowno=@RowCount)

	select @pntdtlPropAddAmt=(select pntdtlPropAddAmt from @PntIndex where rowno=@RowCount)
	select @pntdtlPropMinusAmt=(select pntdtlPropMinusAmt from @PntIndex where rowno=@RowCount)
	select @pntdtlPropMinusPercent=(select pntdtlPropMinusPercent from @PntIndex where rowno=@RowCount)
	select @pntdtlLineAmt=(select pntdtlLineAmt from @PntIndex where rowno=@RowCount)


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
		Insert TPntHdr(pnthdrid,pnthdrKtnNameid,pnthdrIndex,ktnid,pnthdrCreateTime,pnthdrCreateUserDocid,pnthdrType,pnthdrRefpnthdrid,pnthdrOrderNo,pnthdrktnSeq,pnthdrPax,bchid,pnthdrTableMemoDocid,tblgrpid)
			VALUES(@pnthdrid,@ktnDocid,@pnthdrIndex,@ktnid,GETDATE(),@docUserNameid,@pnthdrType,0,@pnthdrOrderNo,@odrhdrKtnSeq,@odrhdrPax,@bchid,@docTableMemoid,@tblgrpid)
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
	 
	Insert TPntDtl(pnthdrid,pntdtlIndex,pntdtlDesp1id,pntdtlDesp2id,pntdtlDesp3id,pntdtlPrice,pntdtlQty,pntdtlTakeAway,pnthdrRefpntdtlIndex,pntdtlPropAddAmt,pntdtlPropMinusAmt,pntdtlPropMinusPercent,pntdtlLineAmt,bchid, mnitmid)
			VALUES(@pnthdrid,@pntdtlIndex,@docid1,@docid2,@docid3,@odrdtlPrice,@odrdtlQty,@odrdtlTakeAway,0,@pntdtlPropAddAmt,@pntdtlPropMinusAmt,@pntdtlPropMinusPercent,@pntdtlLineAmt,@bchid, @mnitmid)
	update TOdrDtl SET pntdtlIndex=@pntdtlIndex,pnthdrid=@pnthdrid,odrdtlKtnTime=GetDate() Where odrdtlid=@odrdtlid
	 

	select @pntdtlIndex=(@pntdtlIndex+1)

	SET @RowCount = @RowCount + 1
 END
     ]]></a>.Value
        ' Stays True unless a "Send" finds a line already attached to a print header and not
        ' kitchen-ended. When the add-on button is inactive, it decides bShdOrder.
        Dim bFirstOrder As Boolean = True
        ' Set when any line's second description contains the add-on button name, or overridden
        ' from bFirstOrder. It is written to odrhdrKtnDtlJump and selects print header type 6
        ' instead of 1.
        Dim bShdOrder As Boolean = False
        szPropTableStr = ""
        szPntArray = ""
        bDount = False
        Dim dsOpenTbl As New DataSet
        ' False is the default result, so every early Return False and every thrown exception
        ' leaves the function reporting failure.
        subSendSaveOrderNew = False
        Dim cmdString As StringBuilder

        Dim bMnCustomPrice As Boolean
        Dim lMnItemPriceTimeBased As Boolean
        Dim dtMapItmPrice As DataTable

        Dim dttime As DateTime
        Dim szAoName As String
        Dim szOdrNo As String
        Dim szOdrHdrid As Integer
        Dim iModuleType As mdConst.enumModuleType
        Dim dtOpenTbl As DataTable
        Dim lstPropStr As List(Of String)
        Dim szPropStr As String
        Dim enmCstSchTypeNew As mdConst.enumTCstSchType

        Dim szOldPersionOrderNoPrefix As String

        ' An empty order number aborts before any database work. The comparison reads the first
        ' header row directly, so the header table must not be empty.
        If dtOdrHdr.Rows(0).Item("odrhdrOrderNo") = "" Then
            clsCommon.LogException("Error SendSaveOrder: odrhdrOrderNo=0", Nothing)
            Return False
        End If

        ' ChkIsError receives szErr ByRef, so its message reaches the caller when it rejects the
        ' detail rows.
        If Not ChkIsError(dtOdrDtl, szErr, False) Then Return False
        ' Under one specific key code, PaxArrange and then DupProp rework the tables in place.
        ' This happens before ids, prices or SQL are derived from the tables, so their changes
        ' flow into everything below.
        If clsKeyCode.GetKeyCode() = "K3yHt6" Then
            PaxArrange(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
            DupProp(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
        End If

        ' 0 means the order has no header row in the database yet. That value decides between the
        ' new-order and existing-order SQL paths.
        szOdrHdrid = dtOdrHdr.Rows(0).Item("odrhdrid")
        szOdrNo = dtOdrHdr.Rows(0).Item("odrhdrOrderNo")

        szPropTableStr = ""
        ' This one pass builds both filters. For example, rows with mnitmid 5, 7, 5 and odrdtlid
        ' 0, 12, 13 give "mnitmid=5 OR mnitmid=7 OR mnitmid=5" and "12,13". The repeated item is
        ' harmless in an OR, and new rows (id 0) are left out of the id list.
        For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1 Step 1
            With dtOdrDtl.Rows(iRow)
                If szPropTableStr <> "" Then szPropTableStr &= " OR "
                szPropTableStr += "mnitmid=" & .Item("mnitmid") 'Might have more than 1 item, condition=>same itmid
                If (mdVal(.Item("odrdtlid"))) > 0 Then
                    If szPntArray <> "" Then szPntArray &= ","
                    szPntArray &= .Item("odrdtlid").ToString
                End If

            End With
        Next
        ' With no detail rows, the always-false "1=0" keeps the VMapItmPrice query valid, and it
        ' returns no mappings.
        If szPropTableStr = "" Then
            szPropTableStr = "1=0"
        End If
        'PART I. CHECK TIME BASED ITEM AND SET APPROPIATE PRICE
        '------ I. SPECIAL PRICE PAYMENT -----
        szSqlSelect = " Select * from VMapItmPrice Where " & szPropTableStr & "; "
        ' Five statements go in one round trip. The code below reads Tables(0) to Tables(4) by
        ' position, so the order of these Select statements must not change.
        szSqlSelect &= " Select comString  from TCommon where comid=" & 134 & "; "
        szSqlSelect &= " Select comInt32 from TCommon where comid=" & 53 & ";"
        szSqlSelect &= " Select * from TKitchen where ktnActive=1 and ktnOpenItem=1; "
        szSqlSelect &= " Select comInt32 from TCommon where comid=" & 191 & ";"
        mdSQLFillData(szSqlSelect, dsOpenTbl, Nothing)

        ' The add-on menu button caption comes from the local machine registry, with "<Add On>" as
        ' the default. Lines whose second description contains it mark the order as an add-on.
        szAoName = mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonName", "<Add On>")
        dtMapItmPrice = dsOpenTbl.Tables(0)
        bMnCustomPrice = False
        lMnItemPriceTimeBased = False
        ' The row must exist in TCommon. This prefix is passed to PropStringGetTableProp and is
        ' stripped from each converted property name when the table memo is built.
        szOldPersionOrderNoPrefix = dsOpenTbl.Tables(1).Rows(0).Item(0)
        iModuleType = dsOpenTbl.Tables(2).Rows(0).Item(0)
        dtOpenTbl = dsOpenTbl.Tables(3)
        ' AndAlso short-circuits, so a DBNull value never reaches the Boolean conversion.
        bDount = Not IsDBNull(dsOpenTbl.Tables(4).Rows(0).Item("comInt32")) AndAlso dsOpenTbl.Tables(4).Rows(0).Item("comInt32")

        ' ========================================
        ' If Not Outlet Module, cannot insert Tableless
        ' ========================================
        If (iModuleType And mdConst.enumModuleType.AdvanceRestaurantFeature) = 0 Then
            ' Without the advanced restaurant module bit, an order number containing a comma
            ' (several tables joined) is refused. The same comma test later decides whether a new
            ' header gets a table group.
            If szOdrNo.Contains(",") Then
                szErr = mdTools.mdGetLangString("Global", "CannotUse", "") & ", ."
                Return False
            End If
        End If

        ' Only the time of day is kept, and it is placed on 1 Jan 2000, so that it can be compared
        ' with the stored price window From and To values. The comparison is meaningful only if
        ' those values carry the same date part.
        dttime = New DateTime(2000, 1, 1, mdConst.mdGetTime().Hour, mdConst.mdGetTime().Minute, mdConst.mdGetTime().Second)

        ' This loop validates each line and reprices lines that have not been saved yet. It
        ' changes the rows in place, so it must finish before the SQL text is built from them.
        For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1 Step 1

            With dtOdrDtl.Rows(iRow)

                ' A new line (id 0) must not already carry a creator doc id. If it does, the whole
                ' save is refused with the ErrorUserName text.
                If .Item("odrdtlid") = 0 Then
                    If .Item("odrdtlCreateUserDocid") <> 0 Then
                        szErr = mdTools.mdGetLangString("Global", "ErrorUserName", "")
                        Return False
                    End If
                Else
                    If .Item("odrdtlCreateUserDocid") = 0 Then
                    End If
                End If

                ' When an active open-item kitchen exists, every open-item line, saved or new, is
                ' routed to the first such kitchen. This happens before the Continue, so saved
                ' lines are re-routed too.
                If dtOpenTbl.Rows.Count > 0 Then
                    If .Item("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem Then
                        'Open Item
                        .Item("ktnid") = dtOpenTbl.Rows(0).Item("ktnid")
                    End If
                End If

                ' Lines that already have a database id keep their stored price. Only new lines go
                ' through the custom and time-based pricing below.
                If .Item("odrdtlid") <> 0 Then Continue For

                ' If any loaded mapping is a custom price, each new line of a mapped item is
                ' switched to the custom-price line type, and its third description is cleared.
                If dtMapItmPrice.Select("mapItmPriceType=" & enumMnItmPriceType.CustomPrice, "").Length > 0 Then
                    For Each drMapItmPrice As DataRow In dtMapItmPrice.Rows

                        If .Item("mnitmid") = drMapItmPrice.Item("mnitmid") Then
                            If drMapItmPrice.Item("mapItmPriceType") = enumMnItmPriceType.CustomPrice Then
                                If .Item("odrdtlLineType") <> enumTrnDtlLineType.LineMnCustomPrice Then
                                    .Item("odrdtlLineType") = enumTrnDtlLineType.LineMnCustomPrice
                                End If
                                If .Item("odrdtlDesp3") <> "" Then
                                    .Item("odrdtlDesp3") = ""
                                End If
                            End If
                        End If
                    Next
                End If

                ' The item counts as time-priced when any of its mapping rows has a start time.
                ' The flag is reset for every line so one line's result does not carry into the
                ' next.
                lMnItemPriceTimeBased = False
                For Each dr As DataRow In dtMapItmPrice.Rows
                    If .Item("mnitmid") = dr.Item("mnitmid") AndAlso dr.Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                        lMnItemPriceTimeBased = True
                        Exit For
                    End If
                Next
                ' The first mapping whose window contains the current time sets the price, and
                ' Exit For stops the search. The bounds are exclusive. For example, 11:00-14:00
                ' accepts 12:00 but not exactly 11:00. A window of 22:00-02:00 (From later than
                ' To) wraps midnight, so both 23:30 and 01:00 match.
                If lMnItemPriceTimeBased Then
                    bMnCustomPrice = False
                    For Each dr As DataRow In dtMapItmPrice.Rows
                        If .Item("mnitmid") = dr.Item("mnitmid") Then
                            If dr.Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                                Dim dtFrom As DateTime = CDate(dr.Item("mnPriceTimeFrom"))
                                Dim dtTo As DateTime = CDate(dr.Item("mnPriceTimeTo"))
                                If dtFrom > dtTo Then
                                    If dttime > dtFrom Or dttime < dtTo Then
                                        bMnCustomPrice = True
                                    End If
                                Else
                                    If (dttime > dtFrom And dttime < dtTo) Then
                                        bMnCustomPrice = True
                                    End If
                                End If
                            End If
                            If bMnCustomPrice Then
                                ' The line total is (price + add amount), adjusted by a signed
                                ' percent, times quantity. For example, price 10, add 2 and
                                ' percent -10 give 12 - 1.2 = 10.8; with quantity 3 the line
                                ' amount is 32.4. At SST 6% the tax is 1.944, rounded to 4 places.
                                ' The minus amount is not part of this base.
                                .Item("odrdtlPrice") = dr.Item("mapItmPricePrice")
                                .Item("odrdtlDesp3") = dr.Item("mnPriceName")
                                Dim odrlinatmamount As Decimal = .Item("odrdtlPrice") + .Item("odrdtlPropAddAmt")
                                If .Item("odrdtlPropMinusPercent") > 0 Then
                                    odrlinatmamount = odrlinatmamount + (odrlinatmamount / 100 * .Item("odrdtlPropMinusPercent"))
                                ElseIf .Item("odrdtlPropMinusPercent") < 0 Then
                                    odrlinatmamount = odrlinatmamount - (odrlinatmamount / 100 * (-.Item("odrdtlPropMinusPercent")))
                                End If
                                .Item("odrdtlLineAmt") = mdVal(CDec(odrlinatmamount * .Item("odrdtlQty")))
                                .Item("odrdtlSSTAmt") = clsCommon.Round(.Item("odrdtlLineAmt") * mdVal(.Item("odrdtlSSTPercent")) / 100, 4)
                                .Item("odrdtlSvcChgAmt") = clsCommon.Round(.Item("odrdtlLineAmt") * mdVal(.Item("odrdtlSvcChgPercent")) / 100, 4)
                                Exit For
                            End If
                        End If
                    Next

                    ' A time-priced item ordered outside all of its windows refuses the whole
                    ' save. The message is the item's first description followed by the
                    ' TimeCannotOrder text.
                    If Not bMnCustomPrice Then
                        szErr = "'" & .Item("odrdtlDesp1") & "'" & mdTools.mdGetLangString("Global", "TimeCannotOrder", "")
                        Return False
                    End If
                End If
            End With
        Next

        ' A fresh DataSet receives the final batch results. The result table count is what tells
        ' an error message apart from a successful save.
        dsOpenTbl = New DataSet
        Dim iTmpId As Integer
        ' Each row gets odrdtlPK = random base + row position. A base of 1000 gives 1000, 1001,
        ' 1002 in table order, so the rows of one save carry distinct consecutive values. The
        ' upper bound sits 16,777,216 below Integer.MaxValue, leaving room for the added row
        ' index.
        iTmpId = clsUtil.GetRandom(10, 2130706431)
        szPropStr = ""

        lstPropStr = New List(Of String)
        For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1 Step 1
            With dtOdrDtl.Rows(iRow)
                ' Table-level properties found in each line's second description are collected
                ' into lstPropStr. Duplicates are handled inside that helper.
                PropStringGetTableProp(.Item("odrdtlDesp2"), lstPropStr, szOldPersionOrderNoPrefix)
                .Item("odrdtlPK") = iTmpId + iRow
            End With
        Next

        ' The collected properties are joined with ", " into one string, which the batch turns
        ' into @docTableMemoid. Substring assumes each converted name is at least as long as the
        ' prefix; a shorter name throws ArgumentOutOfRangeException.
        For i As Integer = 0 To lstPropStr.Count - 1
            If szPropStr <> "" Then
                szPropStr &= ", "
            End If
            Dim szProp As String = ""
            Dim sztable As String = ""
            clsPrintShare.ConvertPropName(lstPropStr(i), szProp, sztable, True)
            szPropStr &= szProp.Substring(szOldPersionOrderNoPrefix.Length)
        Next

        ' Under one specific key code, the discount for every line, saved or new, is recomputed
        ' from the customer search type. If both the stored type and the new type are Non, nothing
        ' changes.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then

            Dim bReDisCount As Boolean = True
            Dim dtOdrSchType As New DataTable
            Dim enmCstSchTypeOld As mdConst.enumTCstSchType

            ' For a saved header the previous type is read from TOdrHdr. A new header counts as
            ' Non.
            If dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then
                mdSQLFillData("SELECT odrhdrCstSchType FROM TOdrHdr WHERE odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid"), dtOdrSchType, Nothing)
                enmCstSchTypeOld = dtOdrSchType(0)(0)
            Else
                enmCstSchTypeOld = mdConst.enumTCstSchType.Non
            End If

            ' When the header table has no odrhdrCstSchType column, the new type equals the old
            ' one. In that case the lines are only recalculated, never newly discounted.
            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                enmCstSchTypeNew = mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType"))
            Else
                enmCstSchTypeNew = enmCstSchTypeOld
            End If

            If enmCstSchTypeOld = mdConst.enumTCstSchType.Non AndAlso enmCstSchTypeNew = mdConst.enumTCstSchType.Non Then
                bReDisCount = False
            End If

            If bReDisCount Then
                For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    With dtOdrDtl.Rows(iRow)
                        ' A PhoneNum search gives entitled items -10 percent; every other line,
                        ' and every line under other types, is reset to 0. For example, price 20,
                        ' quantity 2 at -10 gives 18 × 2 = 36.
                        If enmCstSchTypeNew = mdConst.enumTCstSchType.PhoneNum Then
                            If IsEntitleDiscount(.Item("mnitmid"), .Item("stoitmid")) Then
                                .Item("odrdtlPropMinusPercent") = -10
                            Else
                                .Item("odrdtlPropMinusPercent") = 0
                            End If
                        Else
                            .Item("odrdtlPropMinusPercent") = 0
                        End If

                        'Recalc Total
                        Dim odrlinatmamount As Decimal = .Item("odrdtlPrice") + .Item("odrdtlPropAddAmt")
                        If .Item("odrdtlPropMinusPercent") > 0 Then
                            odrlinatmamount = odrlinatmamount + (odrlinatmamount / 100 * .Item("odrdtlPropMinusPercent"))
                        ElseIf .Item("odrdtlPropMinusPercent") < 0 Then
                            odrlinatmamount = odrlinatmamount - (odrlinatmamount / 100 * (-.Item("odrdtlPropMinusPercent")))
                        End If
                        .Item("odrdtlLineAmt") = mdVal(CDec(odrlinatmamount * .Item("odrdtlQty")))
                        .Item("odrdtlSSTAmt") = clsCommon.Round(.Item("odrdtlLineAmt") * mdVal(.Item("odrdtlSSTPercent")) / 100, 4)
                        .Item("odrdtlSvcChgAmt") = clsCommon.Round(.Item("odrdtlLineAmt") * mdVal(.Item("odrdtlSvcChgPercent")) / 100, 4)
                    End With
                Next
            End If
        End If


        ' On "Send", one line already on a print header and not kitchen-ended is enough to mark
        ' this as a follow-up send rather than the first one.
        If szCmd = "Send" Then
            For Each drOdrDtl As DataRow In dtOdrDtl.Rows
                If Not IsDBNull(drOdrDtl.Item("pnthdrid")) AndAlso drOdrDtl.Item("pnthdrid") > 0 AndAlso drOdrDtl.Item("odrdtlKtnEnd") = 0 Then
                    bFirstOrder = False
                    Exit For
                End If
            Next
        End If

        ' A new order with no lines has nothing to store. It succeeds without opening a
        ' transaction, and the caller's tables are left untouched.
        If szOdrHdrid = 0 AndAlso dtOdrDtl.Rows.Count = 0 Then
            Return True
        End If

        cmdString = New StringBuilder
        Dim sFields As New StringBuilder
        Dim sValues As New StringBuilder
        Dim cmdStr As New StringBuilder
        Try

            Dim szTOdrDtlCol As String

            ' The TOdrDtl column list is used both as the INSERT target and as the SELECT from
            ' @tblDtl. @tblDtl therefore has to carry every one of these columns.
            szTOdrDtlCol = GetTableColumn("TOdrDtl", New List(Of String))

            ' VarTableSendSaveOrder's text is placed first, so it precedes every statement
            ' appended after it.
            cmdStr.AppendLine(VarTableSendSaveOrder())

            cmdStr.AppendLine(" declare @Count int ")
            cmdStr.AppendLine(" declare @dtlid int ")
            cmdStr.AppendLine(" declare @hdrid int ")
            cmdStr.AppendLine(" declare @NewBillNo int ")
            cmdStr.AppendLine(" declare @docid1 int ")
            cmdStr.AppendLine(" declare @docid2 int ")
            cmdStr.AppendLine(" declare @docid3 int ")
            cmdStr.AppendLine(" declare @docKtnNameid int ")
            cmdStr.AppendLine(" declare @odrdtlid int ")
            cmdStr.AppendLine(" declare @mnitmid int ")
            cmdStr.AppendLine(" declare @stoitmid int ")
            cmdStr.AppendLine(" declare @ktnid int ")
            cmdStr.AppendLine(" declare @odrdtlPKWeb int ")
            cmdStr.AppendLine(" declare @odrdtlBillNo int ")
            cmdStr.AppendLine(" declare @bPrinter bit ")
            cmdStr.AppendLine(" declare @odrdtlKtnEnd bit ")
            cmdStr.AppendLine(" declare @odrdtlDesp1 nvarchar(MAX) ")
            cmdStr.AppendLine(" declare @odrdtlDesp2 nvarchar(MAX) ")
            cmdStr.AppendLine(" declare @odrdtlDesp3 nvarchar(MAX) ")
            cmdStr.AppendLine(" declare @odrdtlRdmPhoneNumber nvarchar(MAX) ")
            cmdStr.AppendLine(" declare @odrdtlCreateUser nvarchar(MAX) ")
            cmdStr.AppendLine(" declare @odrdtlKtnTime datetime ")
            cmdStr.AppendLine(" declare @odrdtlCreateTime datetime ")
            cmdStr.AppendLine(" declare @odrdtlUnpaidQty float ")
            cmdStr.AppendLine(" declare @pnthdrid int ")
            cmdStr.AppendLine(" declare @pnthdrIndex int ")
            cmdStr.AppendLine(" declare @pntdtlIndex int ")
            cmdStr.AppendLine(" declare @docUserNameid int ")
            cmdStr.AppendLine(" declare @docBillUserid int ")
            cmdStr.AppendLine(" declare @docUserNameDtlid int ")
            cmdStr.AppendLine(" declare @DtlRowCount int ")
            cmdStr.AppendLine(" declare @odrhdrKtnSeq int ")
            cmdStr.AppendLine(" DECLARE @tmpBit bit ")
            cmdStr.AppendLine(" DECLARE @OldHdr bit ")
            cmdStr.AppendLine(" declare @KtnName nvarchar(4000) ")
            cmdStr.AppendLine(" declare @odrhdrPax int ")
            cmdStr.AppendLine(" declare @docRdmPhoneNumberid int ")
            cmdStr.AppendLine(" declare @docTableMemoid int ")
            cmdStr.AppendLine(" declare @trndtlPropAddAmt money ")
            cmdStr.AppendLine(" declare @trndtlPropMinusAmt money ")
            cmdStr.AppendLine(" declare @trndtlPropMinusPercent money ")
            cmdStr.AppendLine(" declare @trndtlLineAmt money ")
            cmdStr.AppendLine(" declare @bchid int ")
            cmdStr.AppendLine(" declare @TblGrp int ")
            ' @PntOdrDtlMapTbl maps each detail id to its description doc ids for the print
            ' template. @PntHdrIDTbl collects the print header ids that are returned to the
            ' caller.
            cmdStr.AppendLine(" DECLARE @PntOdrDtlMapTbl TABLE (dtlid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int , docid1 int,docid2 int,docid3 int) ")
            cmdStr.AppendLine(" DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) ")
            cmdStr.AppendLine(" DECLARE @DelHdrId int ")
            cmdStr.AppendLine(" DECLARE @odrhdrEodrRefid nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @odrhdrEodrRefNo nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @odrhdrEodrName nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @odrhdrEodrEmail nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @odrhdrEodrPhone nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @chkMsg nvarchar(MAX) ")
            cmdStr.AppendLine(" DECLARE @tblChkBal TABLE (mnitmid int, odrdtlDesp1 nvarchar(MAX), stoitmid int, OdrQty float, BalQty float, isErr bit) ")
            cmdStr.AppendLine(" DECLARE @tblgrpid int ")

            ' Every max()+1 id allocation below relies on this exclusive application lock, which
            ' is owned by the transaction and released at commit or rollback. A negative result
            ' means the 10000 ms wait failed; the batch then rolls back and returns one message
            ' row.
            cmdStr.AppendLine(" begin transaction ")
            cmdStr.AppendLine(" DECLARE @getLockRes int ")
            cmdStr.AppendLine(" EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
            cmdStr.AppendLine(" IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "")) & "' RETURN END ")

            ' The branch id comes from TCompany, falling back to 0. It is stamped on new headers,
            ' detail rows and doc names.
            cmdStr.AppendLine(" SET @bchid=(ISNULL((Select bchid From TCompany),0)) ")
            ' @DelHdrId stays 0 unless a '#' order is being merged into another open order with
            ' the same number.
            cmdStr.AppendLine(" SET @DelHdrId=0 ")
            cmdStr.AppendLine(" SET @chkMsg='' ")

            'Get Order Number 
            If szOdrHdrid = 0 Then
                'New OrderNo
                cmdStr.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrNo) & "') ")
                ' For a new order, more than one open header with this number is a conflict.
                ' Exactly one means the lines join that open order. Zero leaves @hdrid at 0, so a
                ' new id is allocated further down.
                cmdStr.AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                cmdStr.AppendLine(" if @Count=1 BEGIN ")
                cmdStr.AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrNo) & "') ")
                cmdStr.AppendLine(" END ELSE BEGIN ")
                cmdStr.AppendLine(" select @hdrid=0 ")
                cmdStr.AppendLine(" END ")
            Else
                ' A '#' number on "Send" marks a held order. The header must still carry that
                ' exact number, otherwise it was already sent. If another open header has the
                ' number without '#' (for example "#12" becomes "12"), the lines move into it and
                ' the held header is queued for deletion via @DelHdrId.
                If szCmd = "Send" AndAlso szOdrNo.StartsWith("#") Then
                    'Update Order Number
                    cmdStr.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrOrderNo=N'" & mdSQLMkStr(szOdrNo) & "' AND odrhdrid=" & szOdrHdrid & ") ")
                    cmdStr.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "ThisOrderHasBeenSent", "")) & "' RETURN END ")

                    cmdStr.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrNo.Replace("#", "")) & "' AND odrhdrid<>" & szOdrHdrid & ") ")
                    cmdStr.AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                    cmdStr.AppendLine(" if @Count=1 BEGIN ")
                    cmdStr.AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrNo.Replace("#", "")) & "' AND odrhdrid<>" & szOdrHdrid & ") ")
                    cmdStr.AppendLine(" select @DelHdrId=(" & szOdrHdrid & ") ")
                    cmdStr.AppendLine(" END ELSE BEGIN ")
                    cmdStr.AppendLine(" select @hdrid=(" & szOdrHdrid & ") ")
                    cmdStr.AppendLine(" END ")

                    ' The caller's TableNo becomes the number without '#'. It is used for the
                    ' table group lookup and is restored on the refreshed header.
                    dtOdrHdr.Rows(0).Item("TableNo") = szOdrNo.Replace("#", "")
                Else
                    'Old OrderNo
                    cmdStr.AppendLine(" select @hdrid=(" & szOdrHdrid & ") ")
                    ' A saved header that is missing or already finished means the caller is out
                    ' of date, so the batch rolls back with FailNeedRefresh.
                    cmdStr.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrid=@hdrid and odrhdrFinish=0) ")
                    cmdStr.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "")) & "' RETURN END ")
                End If

                'odrdtlid will be always>0
                If gStartUpType <> enumStartUpType.POS_RetailBarcode AndAlso _
                    gStartUpType <> enumStartUpType.POS_RetailNoInventory AndAlso _
                    gStartUpType <> enumStartUpType.POS_Eyewear AndAlso _
                    gStartUpType <> enumStartUpType.POS_RetailTouchScreen AndAlso _
                    gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                    ' Outside the retail startup types, each saved line is compared with the
                    ' database. Its print fields are re-read into the row, and the batch requires
                    ' a row with the same price, paid quantity, quantity and three descriptions,
                    ' failing with FailNeedRefresh otherwise. IBPayDiscount lines are skipped.
                    For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1
                        With dtOdrDtl.Rows(iRow)
                            If .Item("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then Continue For

                            If .Item("odrdtlid") > 0 Then
                                Dim dtTmp As DataTable
                                dtTmp = New DataTable
                                ' The stored print header, print index and kitchen time are copied
                                ' back into the row, so that reinserting it keeps its existing
                                ' kitchen state.
                                szSqlSelect = " Select pnthdrid,pntdtlIndex,odrdtlKtnTime from TOdrDtl Where odrdtlid=" & .Item("odrdtlid") & "; "
                                mdSQLFillData(szSqlSelect, dtTmp, Nothing)
                                If dtTmp.Rows.Count <> 0 Then
                                    .Item("pnthdrid") = dtTmp(0).Item("pnthdrid")
                                    .Item("pntdtlIndex") = dtTmp(0).Item("pntdtlIndex")
                                    .Item("odrdtlKtnTime") = dtTmp(0).Item("odrdtlKtnTime")
                                End If

                                cmdStr.AppendLine(" select @Count=(Select count(*) From VOdrDtl Where odrdtlid=" & .Item("odrdtlid"))
                                cmdStr.AppendLine("   and odrdtlPrice=" & mdVal(.Item("odrdtlPrice")) & " ")
                                cmdStr.AppendLine("   and odrdtlQtyPaid=" & mdVal(.Item("odrdtlQtyPaid")) & " ")
                                cmdStr.AppendLine("   and odrdtlQty=" & mdVal(.Item("odrdtlQty")) & " ")
                                cmdStr.AppendLine("   and odrdtlDesp1=N'" & mdSQLMkStr(.Item("odrdtlDesp1")) & "' ")
                                cmdStr.AppendLine("   and odrdtlDesp2=N'" & mdSQLMkStr(.Item("odrdtlDesp2")) & "' ")
                                cmdStr.AppendLine("   and odrdtlDesp3=N'" & mdSQLMkStr(.Item("odrdtlDesp3")) & "') ")

                                cmdStr.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 2")) & "' RETURN END ")
                            End If
                        End With
                    Next
                End If
            End If


            ' On "Send", a line of this header that has no print header and is absent from the
            ' caller's id list means another terminal added it, so the batch refuses.
            If szCmd = "Send" AndAlso szPntArray <> "" Then
                cmdStr.AppendLine(" select @Count=(SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=" & szOdrHdrid & " AND pnthdrid=0 AND odrdtlid NOT IN (" & szPntArray & ")) ")
                cmdStr.AppendLine(" if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            End If

            ' An existing header keeps its kitchen sequence and e-order fields. New lines get bill
            ' number max+1; for example, if the highest existing bill number is 3, they get 4. A
            ' new header starts at bill number 1, and its id is the highest TOdrHdr id plus 1.
            cmdStr.AppendLine(" if @hdrid>0 begin ")
            cmdStr.AppendLine(" select @odrhdrKtnSeq=(Select isnull(odrhdrKtnSeq,0) From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid) ")
            cmdStr.AppendLine(" select @NewBillNo=(ISNULL((Select max(odrdtlBillNo) From TOdrDtl where OdrHdrid=@hdrid),0) + 1) ")
            cmdStr.AppendLine(" select @odrhdrEodrRefid=ISNULL((Select odrhdrEodrRefid From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            cmdStr.AppendLine(" select @odrhdrEodrRefNo=ISNULL((Select odrhdrEodrRefNo From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            cmdStr.AppendLine(" select @odrhdrEodrName=ISNULL((Select odrhdrEodrName From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            cmdStr.AppendLine(" select @odrhdrEodrEmail=ISNULL((Select odrhdrEodrEmail From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            cmdStr.AppendLine(" select @odrhdrEodrPhone=ISNULL((Select odrhdrEodrPhone From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            cmdStr.AppendLine(" select @OldHdr=1 ")
            cmdStr.AppendLine(" end else begin ")
            cmdStr.AppendLine(" select @odrhdrKtnSeq=0 ")
            cmdStr.AppendLine(" select @NewBillNo=1 ")
            cmdStr.AppendLine(" select @odrhdrEodrRefid='' ")
            cmdStr.AppendLine(" select @odrhdrEodrRefNo='' ")
            cmdStr.AppendLine(" select @odrhdrEodrName='' ")
            cmdStr.AppendLine(" select @odrhdrEodrEmail='' ")
            cmdStr.AppendLine(" select @odrhdrEodrPhone='' ")
            cmdStr.AppendLine(" select @OldHdr=0 ")
            cmdStr.AppendLine(" select @hdrid=(ISNULL((Select max(odrhdrid) From TOdrHdr),0) + 1) ")
            cmdStr.AppendLine(" end  ")
            ' A missing or zero kitchen sequence is taken as the highest across all headers plus
            ' 1.
            cmdStr.AppendLine(" if @odrhdrKtnSeq=0 begin select @odrhdrKtnSeq=(ISNULL((Select max(odrhdrKtnSeq) From TOdrHdr),0) + 1) end ")
            ' The table group comes from TTblPos by table number, defaulting to 1 when the table
            ' is not found.
            cmdStr.AppendLine(" select @tblgrpid=ISNULL((Select tblgrpid From TTblPos Where tblposNum=N'" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("TableNo")) & "'),1) ")
            ' @dtlid is the next free detail id. The row loop hands it out and increments it for
            ' each new line.
            cmdStr.AppendLine(" select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0) + 1) ")

            If szCmd = "Send" Then
                ' On "Send", when no open header exists at all, the kitchen sequence restarts at
                ' 1. This overrides the value computed just above.
                cmdStr.AppendLine(" if (Select count(*) From TOdrHdr Where odrhdrFinish=0)=0 BEGIN select @odrhdrKtnSeq=1 END ")
            End If

            ' The final argument is False here, where a .NET string is passed, and True later,
            ' where the value is the name of a SQL variable.
            SQLGetDocName(cmdStr, "@docTableMemoid", szPropStr, False)
            SQLGetDocName(cmdStr, "@docUserNameid", szUserName, False)
            SQLGetDocName(cmdStr, "@docBillUserid", dtOdrHdr.Rows(0).Item("BillUserName"), False)

            ' Every id in the caller's table, including 0 for new lines, goes into a delete of
            ' TOdrDtl. Those rows are then written again from @tblDtl. Database lines of this
            ' header whose ids are not in the table are not removed by this statement.
            Dim strOdrDtlId As String
            strOdrDtlId = ""
            For Each drOdrDtl As DataRow In dtOdrDtl.Rows
                If strOdrDtlId <> "" Then strOdrDtlId &= ","
                strOdrDtlId &= drOdrDtl.Item("odrdtlid").ToString
            Next
            If strOdrDtlId <> "" Then mdSQLTransDelete(cmdStr, "TOdrDtl", "odrdtlid IN (" & strOdrDtlId & ")")

            Dim drows() As DataRow

            ' When a held order is sent, identical unprinted lines (same item, descriptions 2 and
            ' 3, and take-away flag, not combo and not ended) are merged into the first. For
            ' example, quantities 1 and 2 at price 10 with add amount 1 become one line of
            ' quantity 3 with amount 33, and the other rows are deleted.
            If szCmd = "Send" AndAlso szOdrNo.StartsWith("#") Then
                For Each drOdrDtl As DataRow In dtOdrDtl.Rows
                    If drOdrDtl.RowState <> DataRowState.Deleted AndAlso drOdrDtl.Item("odrdtlKtnEnd") <> True Then
                        If drOdrDtl.Item("pnthdrid") > 0 Then Continue For
                        If drOdrDtl.Item("odrdtlCmbGp") > 0 Then Continue For
                        drows = dtOdrDtl.Select("mnitmid=" & drOdrDtl.Item("mnitmid") & " AND odrdtlDesp2='" & mdSQLMkStr(drOdrDtl.Item("odrdtlDesp2")) & "' AND odrdtlDesp3='" & mdSQLMkStr(drOdrDtl.Item("odrdtlDesp3")) & "' AND odrdtlTakeAway=" & If(drOdrDtl.Item("odrdtlTakeAway"), "1", "0") & " AND odrdtlKtnEnd=0 AND pnthdrid=0 AND odrdtlCmbGp=0")
                        If drows.Length > 1 Then
                            Dim decQty As Decimal
                            decQty = 0
                            For Dtlcount As Integer = 0 To drows.Length - 1
                                decQty = decQty + drows(Dtlcount).Item("odrdtlQty")
                            Next
                            For Dtlcount As Integer = 0 To drows.Length - 1
                                If Dtlcount = 0 Then
                                    Dim decprice As Decimal
                                    ' Unlike the repricing above, the base here also adds the
                                    ' minus amount before the percent is applied.
                                    decprice = drows(Dtlcount).Item("odrdtlPrice") + drows(Dtlcount).Item("odrdtlPropAddAmt") + drows(Dtlcount).Item("odrdtlPropMinusAmt")
                                    If drows(Dtlcount).Item("odrdtlPropMinusPercent") > 0 Then
                                        decprice = decprice + (decprice / 100 * drows(Dtlcount).Item("odrdtlPropMinusPercent"))
                                    ElseIf drows(Dtlcount).Item("odrdtlPropMinusPercent") < 0 Then
                                        decprice = decprice - (decprice / 100 * (-drows(Dtlcount).Item("odrdtlPropMinusPercent")))
                                    End If
                                    drows(Dtlcount).Item("odrdtlQty") = decQty
                                    drows(Dtlcount).Item("odrdtlLineAmt") = mdVal(decprice * decQty)
                                    drows(Dtlcount).Item("odrdtlSSTAmt") = clsCommon.Round(drows(Dtlcount).Item("odrdtlLineAmt") * mdVal(drows(Dtlcount).Item("odrdtlSSTPercent")) / 100, 4)
                                    drows(Dtlcount).Item("odrdtlSvcChgAmt") = clsCommon.Round(drows(Dtlcount).Item("odrdtlLineAmt") * mdVal(drows(Dtlcount).Item("odrdtlSvcChgPercent")) / 100, 4)
                                Else
                                    drows(Dtlcount).Delete()
                                End If
                            Next
                        End If
                    End If
                Next

                ' AcceptChanges drops the deleted rows. The row positions used by the staging loop
                ' are then contiguous again and match the 1-based index given to each staged row.
                dtOdrDtl.AcceptChanges()
            End If

            ' Each row becomes an insert into @tblDtl, with odrdtlIndex = position + 1. The SQL
            ' loop walks @tblDtl by that index from 1 to the row count, so the numbers must have
            ' no gaps.
            For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1

                With dtOdrDtl.Rows(iRow)
                    cmdString = New StringBuilder
                    sFields = New StringBuilder
                    sValues = New StringBuilder

                    ' Once an add-on line is seen, the flag stays set for the rest of the rows.
                    If Not bShdOrder AndAlso CStr(.Item("odrdtlDesp2")).Contains(szAoName) Then bShdOrder = True

                    mdDBInstString(cmdString, sFields, "odrdtlIndex", iRow + 1, sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlid", .Item("odrdtlid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "pnthdrid", mdVal(.Item("pnthdrid")), sValues, False)
                    mdDBInstString(cmdString, sFields, "pntdtlIndex", .Item("pntdtlIndex"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlRdmPoint", .Item("odrdtlRdmPoint"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlRdmMbinfid", .Item("odrdtlRdmMbinfid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlRdmPsvid", .Item("odrdtlRdmPsvid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlIsSvcChg", .Item("odrdtlIsSvcChg"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlIsGovTax", .Item("odrdtlIsGovTax"), sValues, False)

                    ' A held order being sent resets the bill number to 0, which makes the SQL
                    ' loop give the lines the header's next bill number. It also records the
                    ' current user as the line creator.
                    If szCmd = "Send" AndAlso szOdrNo.StartsWith("#") Then
                        mdDBInstString(cmdString, sFields, "odrdtlBillNo", 0, sValues, False)
                    Else
                        mdDBInstString(cmdString, sFields, "odrdtlBillNo", .Item("odrdtlBillNo"), sValues, False)
                    End If

                    mdDBInstString(cmdString, sFields, "odrdtlQty", .Item("odrdtlQty"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlPrice", .Item("odrdtlPrice"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlTakeAway", .Item("odrdtlTakeAway"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlKtnEnd", .Item("odrdtlKtnEnd"), sValues, False)

                    ' A DBNull category id and category maximum price are stored as 0.
                    mdDBInstString(cmdString, sFields, "catitmid", If(IsDBNull(.Item("catitmid")), 0, .Item("catitmid")), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSpCat", .Item("odrdtlSpCat"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlcatMaxPrice", If(IsDBNull(.Item("odrdtlcatMaxPrice")), 0, .Item("odrdtlcatMaxPrice")), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlKtnPrepared", .Item("odrdtlKtnPrepared"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlPropMinusPercent", .Item("odrdtlPropMinusPercent"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlPropAddAmt", .Item("odrdtlPropAddAmt"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlPropMinusAmt", .Item("odrdtlPropMinusAmt"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlLineAmt", .Item("odrdtlLineAmt"), sValues, False)

                    mdDBInstString(cmdString, sFields, "odrdtlPK", .Item("odrdtlPK"), sValues, False)

                    mdDBInstString(cmdString, sFields, "odrdtlLineType", .Item("odrdtlLineType"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlPKWeb", mdVal(.Item("odrdtlPKWeb")), sValues, False)
                    ' odrdtlInt1 is copied only when the caller's table has that column. Otherwise
                    ' @tblDtl keeps whatever it holds for that column.
                    If dtOdrDtl.Columns.Contains("odrdtlInt1") Then mdDBInstString(cmdString, sFields, "odrdtlInt1", .Item("odrdtlInt1"), sValues, False)

                    ' The True argument passes "NULL" as a raw SQL expression instead of a quoted
                    ' string. The loop later fills a missing kitchen time only for printing lines,
                    ' and a missing creation time always.
                    If .Item("odrdtlKtnTime") Is DBNull.Value Then
                        mdDBInstString(cmdString, sFields, "odrdtlKtnTime", "NULL", sValues, True)
                    Else
                        mdDBInstString(cmdString, sFields, "odrdtlKtnTime", .Item("odrdtlKtnTime"), sValues, False)
                    End If
                    If .Item("odrdtlCreateTime") Is DBNull.Value Then
                        mdDBInstString(cmdString, sFields, "odrdtlCreateTime", "NULL", sValues, True)
                    Else
                        mdDBInstString(cmdString, sFields, "odrdtlCreateTime", .Item("odrdtlCreateTime"), sValues, False)
                    End If

                    mdDBInstString(cmdString, sFields, "odrdtlQtyPaid", .Item("odrdtlQtyPaid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "mnitmid", .Item("mnitmid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "stoitmid", .Item("stoitmid"), sValues, False)
                    mdDBInstString(cmdString, sFields, "ktnid", mdVal(.Item("ktnid")), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlCmbGp", .Item("odrdtlCmbGp"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlCmbParent", .Item("odrdtlCmbParent"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlDuration", mdVal(.Item("odrdtlDuration")), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSvcChgPercent", .Item("odrdtlSvcChgPercent"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSvcChgAmt", .Item("odrdtlSvcChgAmt"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSSTCode", .Item("odrdtlSSTCode"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSSTPercent", .Item("odrdtlSSTPercent"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSSTAmt", .Item("odrdtlSSTAmt"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSvcTaxPercent", .Item("odrdtlSvcTaxPercent"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrdtlSvcTaxAmt", .Item("odrdtlSvcTaxAmt"), sValues, False)
                    ' A zero placeholder is staged here. The SQL loop overwrites it with the doc
                    ' id resolved for the phone number text.
                    mdDBInstString(cmdString, sFields, "odrdtlRdmPhoneNumberDocid", 0, sValues, False)

                    mdDBInstString(cmdString, sFields, "odrdtlDesp1", .Item("odrdtlDesp1"), sValues, False)

                    mdDBInstString(cmdString, sFields, "odrdtlDesp2", .Item("odrdtlDesp2"), sValues, False)

                    mdDBInstString(cmdString, sFields, "odrdtlDesp3", .Item("odrdtlDesp3"), sValues, False)
                    If szCmd = "Send" AndAlso szOdrNo.StartsWith("#") Then
                        mdDBInstString(cmdString, sFields, "odrdtlCreateUser", szUserName, sValues, False)
                    Else
                        mdDBInstString(cmdString, sFields, "odrdtlCreateUser", .Item("odrdtlCreateUser"), sValues, False)
                    End If

                    mdDBInstString(cmdString, sFields, "odrdtlRdmPhoneNumber", .Item("odrdtlRdmPhoneNumber"), sValues, False)
                    ' The insert into the @tblDtl table variable is appended to the batch. Nothing
                    ' is written to TOdrDtl until the loop below finishes.
                    mdSQLTransInsert(cmdStr, "@tblDtl", cmdString, sFields)
                End With
            Next

            cmdString = New StringBuilder
            sFields = New StringBuilder
            sValues = New StringBuilder

            ' The row loop resolves ids, flags and doc names for each staged row in turn.
            cmdStr.AppendLine(" SET @NumberRecords=(SELECT COUNT(*) FROM @tblDtl) ")
            cmdStr.AppendLine(" SET @RowCount=(1) ")
            cmdStr.AppendLine(" WHILE @RowCount <= @NumberRecords ")
            cmdStr.AppendLine(" BEGIN ")
            cmdStr.AppendLine("  SELECT @odrdtlid=odrdtlid, @mnitmid=mnitmid, @stoitmid=stoitmid, @ktnid=ktnid, @odrdtlPKWeb=odrdtlPKWeb, @pnthdrid=pnthdrid, @pntdtlIndex=pntdtlIndex, @odrdtlKtnEnd=odrdtlKtnEnd, @odrdtlBillNo=odrdtlBillNo, @odrdtlKtnTime=odrdtlKtnTime, ")
            cmdStr.AppendLine("         @odrdtlDesp1=odrdtlDesp1, @odrdtlDesp2=odrdtlDesp2, @odrdtlDesp3=odrdtlDesp3, @odrdtlRdmPhoneNumber=odrdtlRdmPhoneNumber, @odrdtlCreateUser=odrdtlCreateUser, @odrdtlCreateTime=odrdtlCreateTime, @odrdtlUnpaidQty=(odrdtlQty-odrdtlQtyPaid) ")
            cmdStr.AppendLine("  FROM @tblDtl WHERE odrdtlIndex=@RowCount ")

            ' Negative unpaid quantities are clamped to 0. For example, quantity 2 with 3 paid
            ' gives 0, so overpaid lines add no stock demand.
            cmdStr.AppendLine("  IF (@odrdtlUnpaidQty<0) BEGIN SET @odrdtlUnpaidQty=0 END ")

            ' The earlier delete removed these ids. If one is still found in any open order,
            ' another order owns it, and the batch returns the DtlIdDuplicate marker, which
            ' triggers the detailed log after execution.
            cmdStr.AppendLine("  IF (@odrdtlid>0) BEGIN ")
            cmdStr.AppendLine("   IF (Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlid=@odrdtlid)>0 BEGIN ROLLBACK TRANSACTION SELECT N'DtlIdDuplicate' RETURN END ")
            cmdStr.AppendLine("  END ")

            ' A line for an inactive menu item or stock item cancels the whole save. The
            ' ItemNotActive text is followed by the line's first description.
            cmdStr.AppendLine("  IF (@mnitmid>0) BEGIN ")
            cmdStr.AppendLine("   IF (Select count(*) From TMnItem Where mnitmActive=1 and mnitmid=@mnitmid)=0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(String.Format(mdTools.mdGetLangString("Global", "ItemNotActive", ""), "")) & "' + @odrdtlDesp1 RETURN END ")
            cmdStr.AppendLine("  END ELSE IF (@stoitmid>0) BEGIN ")
            cmdStr.AppendLine("   IF (Select count(*) From TStoItmAcc Where stoitmActive=1 and stoitmid=@stoitmid)=0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(String.Format(mdTools.mdGetLangString("Global", "ItemNotActive", ""), "")) & "' + @odrdtlDesp1 RETURN END ")
            cmdStr.AppendLine("  END ")

            ' A new line whose web key already exists in an open order is dropped from @tblDtl.
            ' @RowCount must be advanced before CONTINUE, or the loop would repeat this index
            ' forever.
            cmdStr.AppendLine("  IF (@odrdtlid=0 AND @odrdtlPKWeb>0) BEGIN ")
            cmdStr.AppendLine("   IF (Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlPKWeb=@odrdtlPKWeb)>0 BEGIN ")

            cmdStr.AppendLine("    DELETE @tblDtl WHERE odrdtlIndex=@RowCount ")
            cmdStr.AppendLine("    SET @RowCount = @RowCount + 1 ")
            cmdStr.AppendLine("    CONTINUE ")
            cmdStr.AppendLine("   END ")
            cmdStr.AppendLine("  END ")

            If bDount Then
                ' For each unpaid menu line, the demand is the mapped stock quantity × unpaid
                ' quantity. For example, a mapping of 0.2 with 3 unpaid gives 0.6 of that stock
                ' item.
                cmdStr.AppendLine("  IF (@mnitmid>0 AND @odrdtlUnpaidQty>0) BEGIN ")
                cmdStr.AppendLine("   INSERT INTO @tblChkBal (mnitmid, odrdtlDesp1, stoitmid, OdrQty, BalQty, isErr) ")
                cmdStr.AppendLine("   SELECT mnitmid, @odrdtlDesp1, stoitmid, mapMnItmStoItmQty*@odrdtlUnpaidQty, 0, 0 FROM TMapMnItmStoItm WHERE mnitmid=@mnitmid ")
                cmdStr.AppendLine("  END ")
            End If

            ' The command is lowercased before comparison, so "Order" matches. The order command
            ' and lines with no item, stock item or kitchen never print. Other lines print only
            ' when they have no print header and are not kitchen-ended.
            cmdStr.AppendLine("  IF ('" & mdSQLMkStr(szCmd.ToLower) & "'='order' OR (@mnitmid=0 AND @stoitmid=0 AND @ktnid=0)) BEGIN ")
            cmdStr.AppendLine("    SET @bPrinter=0 ")
            cmdStr.AppendLine("  END ELSE IF ((@pnthdrid is null or @pnthdrid=0) AND @odrdtlKtnEnd=0) BEGIN ")
            cmdStr.AppendLine("    SET @bPrinter=1 ")
            cmdStr.AppendLine("  END ELSE BEGIN ")
            cmdStr.AppendLine("    SET @bPrinter=0 ")
            cmdStr.AppendLine("  END ")

            ' A line without a kitchen takes it from its menu item, or failing that from its stock
            ' item. If neither exists it stays 0.
            cmdStr.AppendLine("  IF (@ktnid=0) BEGIN ")
            cmdStr.AppendLine("    IF (@mnitmid>0) BEGIN ")
            cmdStr.AppendLine("      SET @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=@mnitmid),0)) ")
            cmdStr.AppendLine("    END ELSE IF (@stoitmid>0) BEGIN ")
            cmdStr.AppendLine("      SET @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=@stoitmid),0)) ")
            cmdStr.AppendLine("    END ")
            cmdStr.AppendLine("  END ")

            ' Each description text, the creator name and the redemption phone number are turned
            ' into doc name ids, which are what TOdrDtl stores.
            SQLGetDocName(cmdStr, "@docid1", "@odrdtlDesp1", True)
            SQLGetDocName(cmdStr, "@docid2", "@odrdtlDesp2", True)
            SQLGetDocName(cmdStr, "@docid3", "@odrdtlDesp3", True)
            SQLGetDocName(cmdStr, "@docUserNameDtlid", "@odrdtlCreateUser", True)
            SQLGetDocName(cmdStr, "@docRdmPhoneNumberid", "@odrdtlRdmPhoneNumber", True)

            ' Clearing the print header makes the line look unprinted to the kitchen template. The
            ' template selects lines whose pnthdrid is null or 0.
            cmdStr.AppendLine("  IF (@bPrinter=1) BEGIN SET @pnthdrid=NULL; SET @pntdtlIndex=NULL; END ")

            ' A bill number of 0 takes the header's next number, computed once, so every new line
            ' in this save shares one bill number.
            cmdStr.AppendLine("  IF (@odrdtlBillNo=0) BEGIN SET @odrdtlBillNo=@NewBillNo; END ")

            ' Only new lines consume an allocated id. Saved lines keep theirs.
            cmdStr.AppendLine("  IF (@odrdtlid=0) BEGIN SET @odrdtlid=@dtlid; SET @dtlid=@dtlid+1; END ")
            cmdStr.AppendLine("  IF (@odrdtlKtnTime IS NULL AND @bPrinter=1) BEGIN SET @odrdtlKtnTime=GETDATE(); END ")
            cmdStr.AppendLine("  IF (@odrdtlCreateTime IS NULL) BEGIN SET @odrdtlCreateTime=GETDATE(); END ")

            ' The template looks up the second and third description doc ids here by detail id.
            cmdStr.AppendLine("  Insert @PntOdrDtlMapTbl(dtlid, docid1 ,docid2 ,docid3) VALUES(@odrdtlid,@docid1,@docid2,@docid3)  ")

            ' These assignments write the resolved values back into the current @tblDtl row,
            ' matched by odrdtlIndex=@RowCount.
            mdDBInstString(cmdString, sFields, "odrhdrid", "@hdrid", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlid", "@odrdtlid", sValues, True)

            mdDBInstString(cmdString, sFields, "odrdtlDesp1id", "@docid1", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlDesp2id", "@docid2", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlDesp3id", "@docid3", sValues, True)

            mdDBInstString(cmdString, sFields, "odrdtlCreateUserDocid", "@docUserNameDtlid", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", sValues, True)

            mdDBInstString(cmdString, sFields, "pnthdrid", "@pnthdrid", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlBillNo", "@odrdtlBillNo", sValues, True)

            mdDBInstString(cmdString, sFields, "odrdtlKtnTime", "@odrdtlKtnTime", sValues, True)
            mdDBInstString(cmdString, sFields, "odrdtlCreateTime", "@odrdtlCreateTime", sValues, True)
            mdDBInstString(cmdString, sFields, "ktnid", "@ktnid", sValues, True)
            ' A processed row's odrdtlIndex becomes 1. Later iterations are unaffected, because
            ' every unvisited row still has its own distinct, higher index.
            mdDBInstString(cmdString, sFields, "odrdtlIndex", "1", sValues, False)
            mdDBInstString(cmdString, sFields, "bchid", "@bchid", sValues, True)

            mdSQLTransSet(cmdStr, "@tblDtl", sValues, "odrdtlIndex=@RowCount")

            cmdStr.AppendLine("  SET @RowCount = @RowCount + 1 ")
            cmdStr.AppendLine(" END ")

            ' Stock check: the balance per stock item is the branch's TStoTrans total, minus
            ' unpaid demand from other open orders. The save fails when this order's summed demand
            ' exceeds that balance. For example, stock 10 with 4 used elsewhere leaves 6, and a
            ' need of 7 fails, listing the item names one per line.
            If bDount Then
                cmdStr.AppendLine(" IF (SELECT COUNT(*) FROM @tblChkBal)>0 BEGIN ")
                cmdStr.AppendLine("  UPDATE a SET BalQty=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans as b WHERE b.bchid=@bchid AND b.stoitmid=a.stoitmid),0) FROM @tblChkBal as a ")
                cmdStr.AppendLine("  UPDATE a SET BalQty=BalQty-(ISNULL((SELECT SUM(CASE WHEN (b.odrdtlQty-b.odrdtlQtyPaid)<0 THEN 0 ELSE (b.odrdtlQty-b.odrdtlQtyPaid)*c.mapMnItmStoItmQty END) FROM TOdrDtl as b right join TMapMnItmStoItm as c ON b.mnitmid=c.mnitmid WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrHdr WHERE odrhdrFinish=0 AND odrhdrid<>" & szOdrHdrid & ") AND c.stoitmid=a.stoitmid),0)) FROM @tblChkBal as a ")
                cmdStr.AppendLine("  UPDATE a SET isErr=(CASE WHEN (SELECT SUM(OdrQty) FROM @tblChkBal as b WHERE b.stoitmid=a.stoitmid)>a.BalQty THEN 1 ELSE 0 END) FROM @tblChkBal as a ")
                cmdStr.AppendLine("  IF (SELECT COUNT(*) FROM @tblChkBal WHERE isErr=1)>0 BEGIN ROLLBACK TRANSACTION ")
                cmdStr.AppendLine("   SELECT @chkMsg=@chkMsg + (CASE WHEN @chkMsg='' THEN '' ELSE CHAR(10) END) + odrdtlDesp1 FROM @tblChkBal WHERE isErr=1 GROUP BY odrdtlDesp1 ")
                cmdStr.AppendLine("   SELECT N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(10) + @chkMsg ")
                cmdStr.AppendLine("  RETURN END ")
                cmdStr.AppendLine(" END ")
            End If

            ' All staged rows go into TOdrDtl in one statement.
            cmdStr.AppendLine(" INSERT INTO TOdrDtl (" & szTOdrDtlCol & ") ")
            cmdStr.AppendLine(" SELECT " & szTOdrDtlCol & " FROM @tblDtl ORDER BY odrdtlIndex ")

            ' When the add-on button is inactive (the registry default is "0"), add-on detection
            ' is discarded. Any send after the first counts as an add-on.
            If mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonActive", "0") = "0" Then
                bShdOrder = Not bFirstOrder
            End If

            ' A saved order whose table arrives empty loses its header row.
            If dtOdrDtl.Rows.Count = 0 Then
                mdSQLTransDelete(cmdStr, "TOdrHdr", "odrhdrid=@hdrid")
            Else
                ' odrdtlIndex is set equal to odrdtlid for every line of the header.
                cmdStr.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")
                ' An existing header is updated only if it still has lines.
                cmdStr.AppendLine(" if @OldHdr=1 begin ")

                cmdStr.AppendLine(" SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=@hdrid); ")
                cmdStr.AppendLine(" if @DtlRowCount>0 BEGIN  ")
                ' @tmpBit is 1 when every line is fully paid (quantity = paid quantity). It is
                ' written to odrhdrFinish, so a fully paid order closes itself.
                cmdStr.AppendLine(" SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=@hdrid) = @DtlRowCount) THEN  1 ELSE 0 end); ")
                cmdString = New StringBuilder
                sFields = New StringBuilder
                sValues = New StringBuilder
                mdDBInstString(cmdString, sFields, "odrhdrPntBill", 0, sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrKtnSeq", "@odrhdrKtnSeq", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), sValues, False)
                mdDBInstString(cmdString, sFields, "cstid", dtOdrHdr.Rows(0).Item("cstid"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrFinish", "@tmpBit", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrBillUserDocid", "@docBillUserid", sValues, True)
                ' The add-on decision is stored on the header as "1" or "0".
                mdDBInstString(cmdString, sFields, "odrhdrKtnDtlJump", If(bShdOrder, "1", "0"), sValues, False)

                mdDBInstString(cmdString, sFields, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), sValues, False)
                ' On a held-order send, the header takes the number without '#'. When merging
                ' (@DelHdrId>0), each e-order value is appended to the target's value. For
                ' example, "A1" plus "B2" gives "A1,B2"; names, emails and phones use ", " as the
                ' separator.
                If szCmd = "Send" AndAlso szOdrNo.StartsWith("#") Then
                    mdDBInstString(cmdString, sFields, "odrhdrOrderNo", szOdrNo.Replace("#", ""), sValues, False)
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                        cmdStr.AppendLine(" IF (@odrhdrEodrRefid<>'') BEGIN SET @odrhdrEodrRefid = @odrhdrEodrRefid + ',' END ")
                        cmdStr.AppendLine(" SET @odrhdrEodrRefid = @odrhdrEodrRefid + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")) & "' ")
                        cmdStr.AppendLine(" END ELSE BEGIN ")
                        cmdStr.AppendLine(" SET @odrhdrEodrRefid = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")) & "' ")
                        cmdStr.AppendLine(" END ")

                        mdDBInstString(cmdString, sFields, "odrhdrEodrRefid", "@odrhdrEodrRefid", sValues, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") IsNot DBNull.Value Then
                            If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") <> "" Then
                                cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                                cmdStr.AppendLine(" IF (@odrhdrEodrRefNo<>'') BEGIN SET @odrhdrEodrRefNo = @odrhdrEodrRefNo + ',' END ")
                                cmdStr.AppendLine(" SET @odrhdrEodrRefNo = @odrhdrEodrRefNo + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo")) & "' ")
                                cmdStr.AppendLine(" END ELSE BEGIN ")
                                cmdStr.AppendLine(" SET @odrhdrEodrRefNo = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo")) & "' ")
                                cmdStr.AppendLine(" END ")
                            End If
                        End If

                        ' The reference number is assigned even when the incoming value is empty
                        ' or DBNull. @odrhdrEodrRefNo then keeps the value read from the existing
                        ' header.
                        mdDBInstString(cmdString, sFields, "odrhdrEodrRefNo", "@odrhdrEodrRefNo", sValues, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrName") AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrName") IsNot DBNull.Value AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrName") <> "" Then

                        cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                        cmdStr.AppendLine(" IF (@odrhdrEodrName<>'') BEGIN SET @odrhdrEodrName = @odrhdrEodrName + ', ' END ")
                        cmdStr.AppendLine(" SET @odrhdrEodrName = @odrhdrEodrName + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrName")) & "' ")
                        cmdStr.AppendLine(" END ELSE BEGIN ")
                        cmdStr.AppendLine(" SET @odrhdrEodrName = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrName")) & "' ")
                        cmdStr.AppendLine(" END ")

                        mdDBInstString(cmdString, sFields, "odrhdrEodrName", "@odrhdrEodrName", sValues, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") IsNot DBNull.Value AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") <> "" Then

                        cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                        cmdStr.AppendLine(" IF (@odrhdrEodrEmail<>'') BEGIN SET @odrhdrEodrEmail = @odrhdrEodrEmail + ', ' END ")
                        cmdStr.AppendLine(" SET @odrhdrEodrEmail = @odrhdrEodrEmail + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrEmail")) & "' ")
                        cmdStr.AppendLine(" END ELSE BEGIN ")
                        cmdStr.AppendLine(" SET @odrhdrEodrEmail = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrEmail")) & "' ")
                        cmdStr.AppendLine(" END ")

                        mdDBInstString(cmdString, sFields, "odrhdrEodrEmail", "@odrhdrEodrEmail", sValues, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") IsNot DBNull.Value AndAlso
                        dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") <> "" Then

                        cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                        cmdStr.AppendLine(" IF (@odrhdrEodrPhone<>'') BEGIN SET @odrhdrEodrPhone = @odrhdrEodrPhone + ', ' END ")
                        cmdStr.AppendLine(" SET @odrhdrEodrPhone = @odrhdrEodrPhone + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrPhone")) & "' ")
                        cmdStr.AppendLine(" END ELSE BEGIN ")
                        cmdStr.AppendLine(" SET @odrhdrEodrPhone = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrPhone")) & "' ")
                        cmdStr.AppendLine(" END ")

                        mdDBInstString(cmdString, sFields, "odrhdrEodrPhone", "@odrhdrEodrPhone", sValues, True)
                    End If
                    ' The header's creator becomes the user sending the held order.
                    mdDBInstString(cmdString, sFields, "odrhdrCreateUserDocid", "@docUserNameid", sValues, True)
                Else
                    ' Outside the held-order send, each e-order column present in the table
                    ' overwrites the stored value, and DBNull is written as an empty string.
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") Is DBNull.Value Then
                            mdDBInstString(cmdString, sFields, "odrhdrEodrRefid", "", sValues, False)
                        Else
                            mdDBInstString(cmdString, sFields, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), sValues, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") Is DBNull.Value Then
                            mdDBInstString(cmdString, sFields, "odrhdrEodrRefNo", "", sValues, False)
                        Else
                            mdDBInstString(cmdString, sFields, "odrhdrEodrRefNo", dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo"), sValues, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrName") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrName") Is DBNull.Value Then
                            mdDBInstString(cmdString, sFields, "odrhdrEodrName", "", sValues, False)
                        Else
                            mdDBInstString(cmdString, sFields, "odrhdrEodrName", dtOdrHdr.Rows(0).Item("odrhdrEodrName"), sValues, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") Is DBNull.Value Then
                            mdDBInstString(cmdString, sFields, "odrhdrEodrEmail", "", sValues, False)
                        Else
                            mdDBInstString(cmdString, sFields, "odrhdrEodrEmail", dtOdrHdr.Rows(0).Item("odrhdrEodrEmail"), sValues, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") Is DBNull.Value Then
                            mdDBInstString(cmdString, sFields, "odrhdrEodrPhone", "", sValues, False)
                        Else
                            mdDBInstString(cmdString, sFields, "odrhdrEodrPhone", dtOdrHdr.Rows(0).Item("odrhdrEodrPhone"), sValues, False)
                        End If
                    End If
                End If

                ' A DBNull deposit reference is written as SQL NULL rather than as an empty
                ' string.
                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") Is DBNull.Value Then
                        mdDBInstString(cmdString, sFields, "odrhdrDpstRefid", "NULL", sValues, True)
                    Else
                        mdDBInstString(cmdString, sFields, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), sValues, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), sValues, False)
                End If

                ' The search type comes from the header column when present, then from the type
                ' computed under the discount key code, and is 0 otherwise.
                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(cmdString, sFields, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), sValues, False)
                Else
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then
                        mdDBInstString(cmdString, sFields, "odrhdrCstSchType", CInt(enmCstSchTypeNew), sValues, False)
                    Else
                        mdDBInstString(cmdString, sFields, "odrhdrCstSchType", 0, sValues, False)
                    End If
                End If

                ' Delivery address, memo, e-order end flag and print id fall back to empty or 0
                ' when the caller's table lacks the column.
                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(cmdString, sFields, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrDvAddr", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(cmdString, sFields, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrDvMemo", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrEnd") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEnd", dtOdrHdr.Rows(0).Item("odrhdrEodrEnd"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEnd", 0, sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrPntId") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPntId", dtOdrHdr.Rows(0).Item("odrhdrEodrPntId"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPntId", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrSchdTime") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrSchdTime", dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime"), sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrSmsCode") AndAlso dtOdrHdr.Rows(0).Item("odrhdrSmsCode") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrSmsCode", dtOdrHdr.Rows(0).Item("odrhdrSmsCode"), sValues, False)
                End If

                ' The table group resolved from TableNo is stored on every header update.
                mdDBInstString(cmdString, sFields, "tblgrpid", "@tblgrpid", sValues, True)

                cmdStr.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")

                mdSQLTransSet(cmdStr, "TOdrHdr", sValues, "odrhdrid=@hdrid")

                ' The first end closes the line-count check. The "end else begin" closes the
                ' existing-header branch and opens the new-header branch, which its own end closes
                ' after the insert.
                cmdStr.AppendLine(" end ")
                cmdStr.AppendLine(" end else begin ")
                cmdString = New StringBuilder
                sFields = New StringBuilder
                sValues = New StringBuilder

                ' A comma-joined order number gets a new table group, one above the highest among
                ' open orders. A single table gets group 0.
                If dtOdrHdr.Rows(0).Item("odrhdrOrderNo").ToString.Contains(",") Then
                    cmdStr.AppendLine(" select @TblGrp=(ISNULL((Select max(odrhdrTblGrp) From TOdrHdr WHERE odrhdrFinish=0),0)) ")
                    cmdStr.AppendLine(" select @TblGrp=@TblGrp + 1 ")
                Else
                    cmdStr.AppendLine(" select @TblGrp=(0)")
                End If

                mdDBInstString(cmdString, sFields, "odrhdrid", "@hdrid", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrOrderNo", dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrFinish", 0, sValues, False)
                ' A missing order time is set to the server time by a raw GetDate() expression.
                If dtOdrHdr.Rows(0).Item("odrhdrTime") Is DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrTime", "GetDate()", sValues, True)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrTime", dtOdrHdr.Rows(0).Item("odrhdrTime"), sValues, False)
                End If
                mdDBInstString(cmdString, sFields, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrCreateUserDocid", "@docUserNameid", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrKtnSeq", "@odrhdrKtnSeq", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrBillUserDocid", "@docBillUserid", sValues, True)
                mdDBInstString(cmdString, sFields, "odrhdrTblGrp", "@TblGrp", sValues, True)

                mdDBInstString(cmdString, sFields, "cstid", dtOdrHdr.Rows(0).Item("cstid"), sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrPntBill", 0, sValues, False)
                mdDBInstString(cmdString, sFields, "odrhdrKtnDtlJump", If(bShdOrder, "1", "0"), sValues, False)


                ' The four discount and minus amounts are copied only when the caller's table has
                ' the before-tax discount column.
                If dtOdrHdr.Columns.Contains("odrhdrDiscountAmtBeforeTax") Then
                    mdDBInstString(cmdString, sFields, "odrhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrhdrMinusAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax"), sValues, False)
                    mdDBInstString(cmdString, sFields, "odrhdrMinusAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrMoney1") AndAlso dtOdrHdr.Rows(0).Item("odrhdrMoney1") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrMoney1", dtOdrHdr.Rows(0).Item("odrhdrMoney1"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrMoney2") AndAlso dtOdrHdr.Rows(0).Item("odrhdrMoney2") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrMoney2", dtOdrHdr.Rows(0).Item("odrhdrMoney2"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(cmdString, sFields, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), sValues, False)
                Else
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then
                        mdDBInstString(cmdString, sFields, "odrhdrCstSchType", CInt(enmCstSchTypeNew), sValues, False)
                    Else
                        mdDBInstString(cmdString, sFields, "odrhdrCstSchType", 0, sValues, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), sValues, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(cmdString, sFields, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrDvAddr", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(cmdString, sFields, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrDvMemo", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrEnd") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEnd", dtOdrHdr.Rows(0).Item("odrhdrEodrEnd"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEnd", 0, sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrRefNo", dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrRefNo", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrName") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrName", dtOdrHdr.Rows(0).Item("odrhdrEodrName"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrName", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEmail", dtOdrHdr.Rows(0).Item("odrhdrEodrEmail"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrEmail", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPhone", dtOdrHdr.Rows(0).Item("odrhdrEodrPhone"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPhone", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrPntId") Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPntId", dtOdrHdr.Rows(0).Item("odrhdrEodrPntId"), sValues, False)
                Else
                    mdDBInstString(cmdString, sFields, "odrhdrEodrPntId", "", sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrSchdTime") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrEodrSchdTime", dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime"), sValues, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrSmsCode") AndAlso dtOdrHdr.Rows(0).Item("odrhdrSmsCode") IsNot DBNull.Value Then
                    mdDBInstString(cmdString, sFields, "odrhdrSmsCode", dtOdrHdr.Rows(0).Item("odrhdrSmsCode"), sValues, False)
                End If

                mdDBInstString(cmdString, sFields, "bchid", "@bchid", sValues, True)
                mdDBInstString(cmdString, sFields, "tblgrpid", "@tblgrpid", sValues, True)
                ' The new header row is inserted with the id allocated earlier in the batch.
                mdSQLTransInsert(cmdStr, "TOdrHdr", cmdString, sFields)
                cmdStr.AppendLine(" end  ")
            End If

            ' Only "Send" deletes the held header that was merged away and runs the kitchen-print
            ' template.
            If szCmd = "Send" Then
                'Delete Temp Table if exist Temp Word after update exist table
                cmdStr.AppendLine(" IF @DelHdrId>0 BEGIN ")
                mdSQLTransDelete(cmdStr, "TOdrHdr", "odrhdrid=@DelHdrId")
                cmdStr.AppendLine(" END ")
                cmdStr.AppendLine(" SET @odrhdrPax=" & dtOdrHdr.Rows(0).Item("odrhdrPax"))
                ' The template is appended after the lines are inserted, so its select sees this
                ' save's unprinted lines. It receives the number without '#' and header type 6 for
                ' add-ons or 1 otherwise.
                cmdStr.AppendLine(String.Format(szCmdSendSaveOrder, mdSQLMkStr(szOdrNo.Replace("#", "")), If(bShdOrder, 6, 1)))
            End If

            ' Commit happens only if no error path returned earlier. The lock is released here.
            cmdStr.AppendLine(" COMMIT TRANSACTION ")

            ' Three result sets follow: the header with its row version as bigint, the lines with
            ' the menu item's receipt sort, and the print header ids created by the template.
            cmdStr.AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=@hdrid ")
            cmdStr.AppendLine(" Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64, mnitmSortRcp from VOdrDtl LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid where odrhdrid=@hdrid order by odrdtlIndex ")
            cmdStr.AppendLine(" Select *  from @PntHdrIDTbl ")

            ' The total batch duration is written to the exception log in milliseconds.
            Dim dtSendOrder As DateTime = Now
            mdSQLFillData(cmdStr.ToString, dsOpenTbl, Nothing)
            Dim dFinishOrdert As TimeSpan = Now - dtSendOrder
            clsCommon.LogException("-----SendSaveOrderNew---TotalMilliseconds--- : " & dFinishOrdert.TotalMilliseconds & " ", Nothing)

        Catch ex As Exception
            Dim trace As New StackTrace(ex, True)
            ' The line number comes from the innermost stack frame. It reads 0 when no debug
            ' symbols are available.
            Throw New Exception("SendSaveOrderNew - mdSQLFillData-" & szCmd & "- Line: " & trace.GetFrame(0).GetFileLineNumber().ToString() & " - " & ex.Message, ex)
        End Try

        Try
            ' Every error path in the batch selects a single value and returns, while success
            ' yields three tables. One table therefore always means failure, and its first cell
            ' becomes szErr.
            If dsOpenTbl.Tables.Count = 1 Then
                szErr = dsOpenTbl.Tables(0).Rows(0).Item(0)
                ' The duplicate-id marker is replaced by its localized text. The header XML, the
                ' detail XML and the full script are logged for diagnosis.
                If szErr = "DtlIdDuplicate" Then
                    szErr = mdTools.mdGetLangString("Global", "DtlIdDuplicate", "")
                    Dim szLogErr As String
                    Dim sw As New StringWriter()
                    szLogErr = "Duplicate Order Detail ID : szCmd=" & szCmd & ", szUserName=" & szUserName & vbCrLf & vbCrLf
                    dtOdrHdr.WriteXml(sw, System.Data.XmlWriteMode.IgnoreSchema)
                    szLogErr &= "dtOdrHdr : " & sw.ToString() + vbCrLf + vbCrLf
                    szLogErr &= "------------------------------------------------" + vbCrLf + vbCrLf
                    sw = New StringWriter()
                    dtOdrDtl.WriteXml(sw, System.Data.XmlWriteMode.IgnoreSchema)
                    szLogErr &= "dtOdrDtl : " & sw.ToString() + vbCrLf + vbCrLf
                    szLogErr &= "------------------------------------------------" + vbCrLf + vbCrLf
                    szLogErr &= "Script : " & cmdStr.ToString() + vbCrLf + vbCrLf
                    szLogErr &= "------------------------------------------------" + vbCrLf + vbCrLf

                    clsCommon.LogException(szLogErr, Nothing)
                End If
                Return False
            End If

            Dim bSplit As Boolean
            Dim bMoveHdr As Boolean

            ' These flags and display names are captured before Clear and written back after
            ' Merge. The TOdrHdr result may not carry them, and the merged row would otherwise
            ' lack them.
            bSplit = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrSplitBill")), False, dtOdrHdr.Rows(0).Item("odrhdrSplitBill"))
            bMoveHdr = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill"))
            Dim szCusName As String
            Dim szBillUser As String
            Dim szCreateUser As String
            Dim szTableNo As String

            szCusName = If(IsDBNull(dtOdrHdr.Rows(0).Item("cstDispName")), "", dtOdrHdr.Rows(0).Item("cstDispName"))
            szBillUser = If(IsDBNull(dtOdrHdr.Rows(0).Item("BillUserName")), "", dtOdrHdr.Rows(0).Item("BillUserName"))
            szCreateUser = If(IsDBNull(dtOdrHdr.Rows(0).Item("CreateUserName")), "", dtOdrHdr.Rows(0).Item("CreateUserName"))
            szTableNo = If(IsDBNull(dtOdrHdr.Rows(0).Item("TableNo")), "", dtOdrHdr.Rows(0).Item("TableNo"))

            dtOdrHdr.Clear()
            ' The header table is cleared and refilled from the database row, so the caller sees
            ' the real id, finish flag and row version.
            dtOdrHdr.Merge(dsOpenTbl.Tables(0), False, MissingSchemaAction.Ignore)
            dtOdrHdr.Rows(0).Item("odrhdrSplitBill") = bSplit
            dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill") = bMoveHdr
            dtOdrHdr.Rows(0).Item("cstDispName") = szCusName
            dtOdrHdr.Rows(0).Item("BillUserName") = szBillUser
            dtOdrHdr.Rows(0).Item("CreateUserName") = szCreateUser
            dtOdrHdr.Rows(0).Item("TableNo") = szTableNo


            'Update EORDER Ref
            If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso
                dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso
                dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                ' Failures of the e-order service calls are only logged. The order is already
                ' committed, and the function still returns True.
                Try
                    ' Mark End
                    If mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 1 Then
                        ' An end flag of 1 stamps the end date on the e-order. Otherwise the
                        ' e-order is linked to this table number and header id.
                        clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), enumEOrder_SetTransDate.EndDate)
                    Else
                        clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), szTableNo, dtOdrHdr.Rows(0).Item("odrhdrid"))
                    End If
                Catch ex As Exception
                    clsCommon.LogException("subSendSaveOrderNew.SetHdrRefId.Error : ", ex)
                End Try
            End If

            'Update return back to original table (next formula call)
            dtOdrDtl.Clear()
            ' The detail table and the row-version table are both refilled from the same detail
            ' result set.
            dtOdrDtl.Merge(dsOpenTbl.Tables(1), True, MissingSchemaAction.Ignore)
            dtOdrDtlRowVersion.Clear()
            dtOdrDtlRowVersion.Merge(dsOpenTbl.Tables(1), True, MissingSchemaAction.Ignore)

            ' The new print header ids are appended to the caller's list, which is not cleared
            ' first.
            For iRow As Integer = 0 To dsOpenTbl.Tables(2).Rows.Count - 1
                lstPntHdrid.Add(dsOpenTbl.Tables(2).Rows(iRow)(0))
            Next

            ' True is set only after every table has been refreshed. An exception before this
            ' point leaves the result False and is rethrown.
            subSendSaveOrderNew = True
        Catch ex As Exception
            Dim trace As New StackTrace(ex, True)
            ' This wraps failures while the results are merged back. The message names this stage
            ' and the command, keeping it apart from batch execution failures.
            Throw New Exception("SendSaveOrderNew - Data set -" & szCmd & "- Line: " & trace.GetFrame(0).GetFileLineNumber().ToString() & " - " & ex.Message, ex)
        End Try

    End Function


End Class
