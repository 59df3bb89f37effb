' Saves an order header and its detail lines to SQL Server in one generated T-SQL batch and, for
' the "Send" command, also creates kitchen print headers and lines for details not yet printed.
' subSendSaveOrderNew first checks and adjusts the client's DataTables in memory: time-window
' prices, custom-price line types, customer scheme discounts, the table memo, row keys and merged
' duplicate lines. It then builds a script that takes an exclusive application lock, validates the
' order against the database, deletes and reinserts the client's detail rows through the @tblDtl
' table variable, and updates or inserts the header. The embedded print script is appended only
' for "Send" and runs in the same transaction, reading @hdrid and other variables the outer script
' has set. On success the batch returns the header, the details and the new print header ids,
' which are merged back into the ByRef tables and list; a failure path in the script rolls back
' and returns a single value, which becomes szErr.
Partial Public Class clsDBExec
    ''' <summary>
    ''' Returns True once the batch has committed and its three result sets have been merged back.
    ''' Returns False with szErr set when an in-memory check or a rollback in the script stops the
    ''' save; the empty order number check is the exception and leaves szErr as it was. szCmd "Send"
    ''' switches on '#' merging, duplicate grouping and kitchen printing, while "order" (compared in
    ''' lower case inside the script) stops lines from being marked for printing. dtOdrHdr must hold
    ''' at least one row, because Rows(0) is read throughout.
    ''' </summary>
    Private Shared Function subSendSaveOrderNew(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), bEorderMarkEnd As Boolean) As Boolean
        Dim szSQL As String
        Dim drDtl As DataRow
        Dim bErr As Boolean
        Dim bSplitBill As Boolean
        Dim szTmp As String
        Dim szOdrDtlIds As String
        Dim szTableMemo As String
        ' Latched True once any line's odrdtlDesp2 contains the add-on menu button name. When the
        ' registry value AddOnMenuButtonActive is "0" it is instead replaced by the inverse of
        ' bShowKitchenButton. It is written to odrhdrKtnDtlJump and selects print header type 6
        ' instead of 1.
        Dim bKtnDtlJump As Boolean
        Dim dsReload As DataSet
        Dim dtItmPrice As DataTable
        Dim dtKtn As DataTable
        Dim bcrItmPriceName As String
        Dim dtmnPriceTimeFrom As Date
        Dim dtmnPriceTimeTo As Date
        Dim dtrnow As Date
        Dim szAddOnMenuButtonName As String
        Dim nmodule As mdConst.enumModuleType
        Dim nodrhdrCstSchType As mdConst.enumTCstSchType
        Dim nCustomerSchEntitlementType As mdConst.enumTCstSchType
        Dim nRnd As Integer
        ' Read from the fifth lookup result; when True the script adds up the stock each unpaid
        ' menu line consumes and rolls back if any stock item would exceed its balance.
        Dim CalReload As Boolean
        ' Stays True unless a Send finds a line that already has a print header but is not
        ' kitchen-ended.
        Dim bShowKitchenButton As Boolean

        Dim xmlColumnSQL As XElement
        ' Kitchen print script, appended only for Send after the detail rows are written and
        ' formatted with String.Format: {0} takes the order number without '#', {1} the print
        ' header type, so any literal brace added to the script must be doubled. It reads the
        ' header's details that have no print header and are not kitchen-ended, numbers them by
        ' kitchen, split flag and kitchen sort key, and opens a new TPntHdr whenever the kitchen
        ' changes or a row's split flag is 1. Each row becomes a TPntDtl, and its TOdrDtl row
        ' receives the pnthdrid and pntdtlIndex.
        xmlColumnSQL = <a><![CDATA[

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
     ]]></a>
        ' Example of the script's grouping: rows ordered as kitchen 1 (split 0, sort 5), kitchen 1
        ' (split 0, sort 9), kitchen 2 (split 1, sort 3), kitchen 2 (split 1, sort 4) give three
        ' print headers. The two kitchen 1 rows share one header with pntdtlIndex 1 and 2, and
        ' each kitchen 2 row gets its own header with pntdtlIndex 1. The split flag is forced to 0
        ' for order numbers starting with "TA" when bit 0x10 of the comid 17 value is set. A row
        ' gets split 1 only through TMapItmPnt for the order's table group, and rows with an empty
        ' kitchen name are dropped.
        Dim szPntSql As String = xmlColumnSQL.Value

        ' These flags are reset on each call. dsReload is used for the lookup query and replaced
        ' before the main batch, so the result-count test at the end sees only the batch's tables.
        bShowKitchenButton = True
        bKtnDtlJump = False
        szTmp = ""
        szOdrDtlIds = ""
        CalReload = False
        dsReload = New DataSet
        bErr = False

        '-----Check order header
        If dtOdrHdr.Rows(0).Item("odrhdrOrderNo") = "" Then
            ' An empty order number stops the save before any database work; szErr is not set, so
            ' the caller gets False together with whatever text it passed in.
            clsCommon.LogException("Error SendSaveOrder: odrhdrOrderNo=0", Nothing)
            Return False
        End If

        '-----Check order details
        If ChkIsError(dtOdrDtl, szErr, False) = False Then Return False

        ' When clsKeyCode.GetKeyCode returns this one code, PaxArrange and then DupProp run on the
        ' same ByRef tables before prices are checked; their return values are not used, so the
        ' save continues whatever they report.
        If clsKeyCode.GetKeyCode = "K3yHt6" Then
            Call PaxArrange(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
            Call DupProp(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid)
        End If

        ' The header id decides the path later. With 0, the script looks for an open header with
        ' the same order number or allocates a new one; a positive id updates that header. The
        ' order number may carry a leading '#', which is handled for Send below.
        Dim nOdrHdrID As Integer = dtOdrHdr.Rows(0).Item("odrhdrid")
        Dim szOdrBil As String = dtOdrHdr.Rows(0).Item("odrhdrOrderNo")
        szTmp = ""

        ' One pass builds two strings: an OR filter of every line's mnitmid for the price query,
        ' and a comma list of the positive odrdtlids for the Send check on lines added elsewhere.
        ' Example: lines (mnitmid 5, odrdtlid 0) and (mnitmid 7, odrdtlid 12) give "mnitmid=5 OR
        ' mnitmid=7" and "12".
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            drDtl = dtOdrDtl.Rows(i)
            If szTmp <> "" Then szTmp = szTmp & " OR "
            szTmp += "mnitmid=" & CInt(drDtl.Item("mnitmid")).ToString()
            If mdVal(drDtl.Item("odrdtlid")) > 0 Then
                If szOdrDtlIds <> "" Then szOdrDtlIds = szOdrDtlIds & ","
                szOdrDtlIds = szOdrDtlIds & CInt(drDtl.Item("odrdtlid")).ToString()
            End If
        Next
        ' With no detail lines the filter would be empty and the WHERE clause invalid; 1=0 keeps
        ' the query valid and returns no price rows.
        If szTmp = "" Then szTmp = "1=0"

        ' Five statements go in one round trip and are read back only by position (tables 0 to 4),
        ' so adding or reordering a statement shifts every index used below. Tables 1, 2 and 4
        ' must each return a row, because their Rows(0) is read without a count check.
        szSQL = " Select * from VMapItmPrice Where " + szTmp + "; "
        szSQL = szSQL + " Select comString  from TCommon where comid=" & 134 & "; "
        szSQL = szSQL + " Select comInt32 from TCommon where comid=" & 53 & ";"
        szSQL = szSQL + " Select * from TKitchen where ktnActive=1 and ktnOpenItem=1; "
        szSQL = szSQL + " Select comInt32 from TCommon where comid=" & 191 & ";"
        mdSqlComm.mdSQLFillData(szSQL, dsReload, Nothing)

        ' The default "<Add On>" applies when the registry value is missing; this text is searched
        ' for inside odrdtlDesp2 to decide bKtnDtlJump.
        szAddOnMenuButtonName = mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonName", "<Add On>")

        dtItmPrice = dsReload.Tables(0)
        Dim bApplyItmPrice As Boolean = False
        Dim bApplyItmSpPrice As Boolean = False
        ' This string is passed to PropStringGetTableProp, and its length is later cut from the
        ' front of each converted property name when the table memo is built.
        bcrItmPriceName = dsReload.Tables(1).Rows(0).Item(0)
        nmodule = dsReload.Tables(2).Rows(0).Item(0)
        dtKtn = dsReload.Tables(3)
        ' A NULL value counts as False; any nonzero integer counts as True through CBool.
        CalReload = If(IsDBNull(dsReload.Tables(4).Rows(0)("comInt32")), False, CBool(dsReload.Tables(4).Rows(0)("comInt32")))

        ' nmodule is tested as a bit mask. Without the AdvanceRestaurantFeature bit, an order
        ' number containing a comma is refused, because the new-header insert treats such numbers
        ' as a grouped order and gives them a fresh odrhdrTblGrp.
        If (nmodule And mdConst.enumModuleType.AdvanceRestaurantFeature) = 0 Then
            If szOdrBil.Contains(",") Then
                szErr = mdTools.mdGetLangString("Global", "CannotUse", "") + ", ."
                Return False
            End If
        End If

        ' The current time of day is placed on a fixed date (1 January 2000), so the window checks
        ' below compare only hours, minutes and seconds. This works as long as mnPriceTimeFrom and
        ' mnPriceTimeTo carry that same date.
        dtrnow = New Date(2000, 1, 1, mdConst.mdGetTime().Hour, mdConst.mdGetTime().Minute, mdConst.mdGetTime().Second)
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            drDtl = dtOdrDtl.Rows(i)

            ' A new line (odrdtlid 0) must not already carry a creator document id; if it does,
            ' the whole save stops with ErrorUserName before anything is written.
            If drDtl.Item("odrdtlid") = 0 Then
                If drDtl.Item("odrdtlCreateUserDocid") <> 0 Then
                    szErr = mdTools.mdGetLangString("Global", "ErrorUserName", "")
                    Return False
                End If
            Else
                If drDtl.Item("odrdtlCreateUserDocid") = 0 Then
                End If
            End If
            'get kitchen from single open item
            If dtKtn.Rows.Count > 0 Then
                If drDtl.Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineOpenItem Then
                    drDtl.Item("ktnid") = dtKtn.Rows(0)("ktnid")
                End If
            End If

            ' The custom-price and time-window steps below apply only to new lines; existing lines
            ' keep the price they were saved with.
            If drDtl.Item("odrdtlid") <> 0 Then Continue For '---Not new record

            ' Runs only when at least one price row has mapItmPriceType 2. Each new line whose
            ' item has a CustomPrice row becomes a LineMnCustomPrice line and has its odrdtlDesp3
            ' cleared; the time-window step that follows may refill Desp3 with a price name.
            If dtItmPrice.Select("mapItmPriceType=" & 2, "").Length > 0 Then
                For Each drPrice As DataRow In dtItmPrice.Rows
                    If drDtl.Item("mnitmid") = drPrice.Item("mnitmid") Then
                        If drPrice.Item("mapItmPriceType") = mdConst.enumMnItmPriceType.CustomPrice Then
                            If drDtl.Item("odrdtlLineType") <> mdConst.enumTrnDtlLineType.LineMnCustomPrice Then
                                drDtl.Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineMnCustomPrice
                            End If
                            If drDtl.Item("odrdtlDesp3") <> "" Then
                                drDtl.Item("odrdtlDesp3") = ""
                            End If
                        End If
                    End If
                Next
            End If

            ' An item counts as time-priced when any of its price rows has a start time. Items
            ' without one skip the window check and keep the client's price.
            bApplyItmSpPrice = False
            For Each drPrice As DataRow In dtItmPrice.Rows
                If drDtl.Item("mnitmid") = drPrice.Item("mnitmid") Then
                    If drPrice.Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                        bApplyItmSpPrice = True
                        Exit For
                    End If
                End If
            Next

            ' For a time-priced item, the first of its rows whose window contains the current time
            ' sets the price, Desp3 and the amounts, and the search stops there. If no window
            ' matches, the line cannot be ordered now and the save fails with TimeCannotOrder,
            ' naming the line's odrdtlDesp1.
            If bApplyItmSpPrice = True Then
                bApplyItmPrice = False
                For Each drPrice As DataRow In dtItmPrice.Rows
                    If drDtl.Item("mnitmid") = drPrice.Item("mnitmid") Then

                        If drPrice.Item("mnPriceTimeFrom") IsNot DBNull.Value Then
                            dtmnPriceTimeFrom = drPrice.Item("mnPriceTimeFrom")
                            dtmnPriceTimeTo = drPrice.Item("mnPriceTimeTo")

                            '---check dtmnPriceTimeFrom time
                            If dtmnPriceTimeFrom > dtmnPriceTimeTo Then
                                ' From later than To means the window wraps past midnight: 22:00
                                ' to 02:00 accepts 23:30 (after From) and 01:00 (before To) but
                                ' not 12:00. Both bounds are exclusive, so exactly 22:00 does not
                                ' match.
                                If dtrnow > dtmnPriceTimeFrom Or dtrnow < dtmnPriceTimeTo Then bApplyItmPrice = True
                            Else
                                ' A window within one day: 11:00 to 14:00 accepts 12:00 but not
                                ' exactly 11:00 or 14:00.
                                If dtrnow > dtmnPriceTimeFrom And dtrnow < dtmnPriceTimeTo Then bApplyItmPrice = True
                            End If
                        End If
                        If bApplyItmPrice = True Then
                            drDtl.Item("odrdtlPrice") = drPrice.Item("mapItmPricePrice")
                            drDtl.Item("odrdtlDesp3") = drPrice.Item("mnPriceName")

                            ' The unit amount is the price plus odrdtlPropAddAmt, raised by a
                            ' positive odrdtlPropMinusPercent and lowered by a negative one;
                            ' odrdtlPropMinusAmt is not part of it here. Example: price 10, add 2
                            ' and percent -10 give 12 - 1.2 = 10.8; with quantity 3 the line
                            ' amount is 32.4.
                            Dim nItmAmt As Decimal = drDtl.Item("odrdtlPrice") + drDtl.Item("odrdtlPropAddAmt")
                            If drDtl.Item("odrdtlPropMinusPercent") > 0 Then
                                nItmAmt += nItmAmt / 100 * drDtl.Item("odrdtlPropMinusPercent")
                            ElseIf drDtl.Item("odrdtlPropMinusPercent") < 0 Then
                                nItmAmt -= nItmAmt / 100 * -drDtl.Item("odrdtlPropMinusPercent")
                            End If

                            drDtl.Item("odrdtlLineAmt") = mdVal(CDec(nItmAmt * drDtl.Item("odrdtlQty")))
                            ' Taxes follow the new line amount and are rounded to four decimals: a
                            ' line amount of 32.4 with an SST percent of 6 gives an SST amount of
                            ' 1.944. A NULL percent counts as 0 through mdVal.
                            drDtl.Item("odrdtlSSTAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdVal(drDtl.Item("odrdtlSSTPercent")) / 100, 4)
                            drDtl.Item("odrdtlSvcChgAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdVal(drDtl.Item("odrdtlSvcChgPercent")) / 100, 4)
                            Exit For
                        End If
                    End If
                Next
                If bApplyItmPrice = False Then
                    szErr = "'" & drDtl.Item("odrdtlDesp1") & "'" & mdTools.mdGetLangString("Global", "TimeCannotOrder", "")
                    Return False
                End If
            End If
        Next

        ' A fresh DataSet lets the final batch fill an empty set, because the success test later
        ' counts only the batch's result tables.
        dsReload = New DataSet
        ' Random base for odrdtlPK; each line gets the base plus its row index, so keys are
        ' distinct within one save. The upper bound leaves 16,777,216 values below Int32.MaxValue
        ' for the added index.
        nRnd = clsUtil.GetRandom(10, 2130706431)

        szTableMemo = ""
        Dim aryPntProp As New List(Of String)
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            drDtl = dtOdrDtl.Rows(i)
            ' Collects into aryPntProp the properties found in each line's odrdtlDesp2, given
            ' bcrItmPriceName, and stamps odrdtlPK in the same pass.
            PropStringGetTableProp(drDtl.Item("odrdtlDesp2"), aryPntProp, bcrItmPriceName)
            drDtl.Item("odrdtlPK") = nRnd + i
        Next
        ' Builds the table memo as a list separated by comma and space. Each collected property is
        ' converted by ConvertPropName, and the first bcrItmPriceName.Length characters of the
        ' result are removed, so every converted name must be at least that long or Substring
        ' throws. The memo becomes @docTableMemoid in the script.
        For i As Integer = 0 To aryPntProp.Count - 1
            If szTableMemo <> "" Then szTableMemo = szTableMemo & ", "
            Dim szProp As String = ""
            Dim szPropCode As String = ""
            clsPrintShare.ConvertPropName(aryPntProp.Item(i), szProp, szPropCode, True)
            szTableMemo = szTableMemo & szProp.Substring(bcrItmPriceName.Length)
        Next

        ' Under this key code, a customer scheme discount is recalculated for every line, new or
        ' existing. For a saved header, the stored scheme type is read from TOdrHdr, and that row
        ' must exist because row 0 is read. The type sent by the client wins when its column is
        ' present.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            Dim bApplyCstSchType As Boolean = True
            Dim dtcmb As New DataTable
            If dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then
                mdSqlComm.mdSQLFillData("SELECT odrhdrCstSchType FROM TOdrHdr WHERE odrhdrid=" & CInt(dtOdrHdr.Rows(0).Item("odrhdrid")).ToString(), dtcmb, Nothing)
                nodrhdrCstSchType = dtcmb(0).Item(0)
            Else
                nodrhdrCstSchType = mdConst.enumTCstSchType.Non
            End If

            If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                nCustomerSchEntitlementType = mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType"))
            Else
                nCustomerSchEntitlementType = nodrhdrCstSchType
            End If

            ' When neither the stored type nor the requested type is set, the lines are left
            ' untouched.
            If nodrhdrCstSchType = mdConst.enumTCstSchType.Non AndAlso nCustomerSchEntitlementType = mdConst.enumTCstSchType.Non Then
                bApplyCstSchType = False
            End If

            ' Only a PhoneNum type with an entitled item gets -10 percent. Every other line has
            ' its percent reset to 0, which removes any earlier percent. Example: price 20, add 0
            ' and quantity 2 at -10 give 18 per unit and 36 for the line.
            If bApplyCstSchType = True Then
                For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    drDtl = dtOdrDtl.Rows(i)
                    If nCustomerSchEntitlementType = mdConst.enumTCstSchType.PhoneNum Then
                        If IsEntitleDiscount(drDtl.Item("mnitmid"), drDtl.Item("stoitmid")) = True Then
                            drDtl.Item("odrdtlPropMinusPercent") = -10
                        Else
                            drDtl.Item("odrdtlPropMinusPercent") = 0
                        End If
                    Else
                        drDtl.Item("odrdtlPropMinusPercent") = 0
                    End If

                    Dim ndtlAmt As Decimal = drDtl.Item("odrdtlPrice") + drDtl.Item("odrdtlPropAddAmt")
                    If drDtl.Item("odrdtlPropMinusPercent") > 0 Then
                        ndtlAmt += ndtlAmt / 100 * drDtl.Item("odrdtlPropMinusPercent")
                    ElseIf drDtl.Item("odrdtlPropMinusPercent") < 0 Then
                        ndtlAmt -= ndtlAmt / 100 * -drDtl.Item("odrdtlPropMinusPercent")
                    End If

                    drDtl.Item("odrdtlLineAmt") = mdUtil.mdVal(CDec(ndtlAmt * drDtl.Item("odrdtlQty")))
                    drDtl.Item("odrdtlSSTAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdVal(drDtl.Item("odrdtlSSTPercent")) / 100, 4)
                    drDtl.Item("odrdtlSvcChgAmt") = clsCommon.Round(drDtl.Item("odrdtlLineAmt") * mdVal(drDtl.Item("odrdtlSvcChgPercent")) / 100, 4)
                Next
            End If
        End If

        ' For Send, a line that already has a print header but is not kitchen-ended clears
        ' bShowKitchenButton. This matters only when AddOnMenuButtonActive is "0", where it sets
        ' bKtnDtlJump.
        If szCmd = "Send" Then
            For Each drw As DataRow In dtOdrDtl.Rows
                If IsDBNull(drw("pnthdrid")) = False Then
                    If drw("pnthdrid") > 0 AndAlso drw("odrdtlKtnEnd") = 0 Then
                        bShowKitchenButton = False
                        Exit For
                    End If
                End If
            Next
        End If

        ' Nothing to store: there is no header yet and no lines, so True is returned without
        ' running any SQL and the ByRef tables stay as they are.
        If nOdrHdrID = 0 AndAlso dtOdrDtl.Rows.Count = 0 Then Return True
        '-----Do Insert/Update---------------------------------------------
        Dim builder As New Text.StringBuilder
        Dim strDesp1Column As New Text.StringBuilder
        Dim hdrColumn As New Text.StringBuilder
        Dim strSQL As New Text.StringBuilder

        Try
            ' The TOdrDtl column list is used for both the INSERT and the SELECT from @tblDtl at
            ' the end, so @tblDtl must carry every one of these columns under the same names.
            Dim szDtlColumn As String = GetTableColumn("TOdrDtl", New List(Of String))

            ' VarTableSendSaveOrder's text opens the script; the lines below use @tblDtl,
            ' @NumberRecords and @RowCount without declaring them. All variables here are shared
            ' with the print script, which is appended later in the same batch and reads @hdrid,
            ' @bchid, @odrhdrKtnSeq, @odrhdrPax, @docUserNameid, @docTableMemoid, @PntOdrDtlMapTbl
            ' and @PntHdrIDTbl.
            strSQL.AppendLine(VarTableSendSaveOrder())
            strSQL.AppendLine(" declare @Count int ")
            strSQL.AppendLine(" declare @dtlid int ")
            strSQL.AppendLine(" declare @hdrid int ")
            strSQL.AppendLine(" declare @NewBillNo int ")
            strSQL.AppendLine(" declare @docid1 int ")
            strSQL.AppendLine(" declare @docid2 int ")
            strSQL.AppendLine(" declare @docid3 int ")
            strSQL.AppendLine(" declare @docKtnNameid int ")
            strSQL.AppendLine(" declare @odrdtlid int ")
            strSQL.AppendLine(" declare @mnitmid int ")
            strSQL.AppendLine(" declare @stoitmid int ")
            strSQL.AppendLine(" declare @ktnid int ")
            strSQL.AppendLine(" declare @odrdtlPKWeb int ")
            strSQL.AppendLine(" declare @odrdtlBillNo int ")
            strSQL.AppendLine(" declare @bPrinter bit ")
            strSQL.AppendLine(" declare @odrdtlKtnEnd bit ")
            strSQL.AppendLine(" declare @odrdtlDesp1 nvarchar(MAX) ")
            strSQL.AppendLine(" declare @odrdtlDesp2 nvarchar(MAX) ")
            strSQL.AppendLine(" declare @odrdtlDesp3 nvarchar(MAX) ")
            strSQL.AppendLine(" declare @odrdtlRdmPhoneNumber nvarchar(MAX) ")
            strSQL.AppendLine(" declare @odrdtlCreateUser nvarchar(MAX) ")
            strSQL.AppendLine(" declare @odrdtlKtnTime datetime ")
            strSQL.AppendLine(" declare @odrdtlCreateTime datetime ")
            strSQL.AppendLine(" declare @odrdtlUnpaidQty float ")
            strSQL.AppendLine(" declare @pnthdrid int ")
            strSQL.AppendLine(" declare @pnthdrIndex int ")
            strSQL.AppendLine(" declare @pntdtlIndex int ")
            strSQL.AppendLine(" declare @docUserNameid int ")
            strSQL.AppendLine(" declare @docBillUserid int ")
            strSQL.AppendLine(" declare @docUserNameDtlid int ")
            strSQL.AppendLine(" declare @DtlRowCount int ")
            strSQL.AppendLine(" declare @odrhdrKtnSeq int ")
            strSQL.AppendLine(" DECLARE @tmpBit bit ")
            strSQL.AppendLine(" DECLARE @OldHdr bit ")
            strSQL.AppendLine(" declare @KtnName nvarchar(4000) ")
            strSQL.AppendLine(" declare @odrhdrPax int ")
            strSQL.AppendLine(" declare @docRdmPhoneNumberid int ")
            strSQL.AppendLine(" declare @docTableMemoid int ")
            strSQL.AppendLine(" declare @trndtlPropAddAmt money ")
            strSQL.AppendLine(" declare @trndtlPropMinusAmt money ")
            strSQL.AppendLine(" declare @trndtlPropMinusPercent money ")
            strSQL.AppendLine(" declare @trndtlLineAmt money ")
            strSQL.AppendLine(" declare @bchid int ")
            strSQL.AppendLine(" declare @TblGrp int ")
            strSQL.AppendLine(" DECLARE @PntOdrDtlMapTbl TABLE (dtlid int, Pnthdrid int,pnthdrIndex int,pntdtlIndex int , docid1 int,docid2 int,docid3 int) ")
            strSQL.AppendLine(" DECLARE @PntHdrIDTbl TABLE (Pnthdrid int) ")
            strSQL.AppendLine(" DECLARE @DelHdrId int ")
            strSQL.AppendLine(" DECLARE @odrhdrEodrRefid nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @odrhdrEodrRefNo nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @odrhdrEodrName nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @odrhdrEodrEmail nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @odrhdrEodrPhone nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @chkMsg nvarchar(MAX) ")
            strSQL.AppendLine(" DECLARE @tblChkBal TABLE (mnitmid int, odrdtlDesp1 nvarchar(MAX), stoitmid int, OdrQty float, BalQty float, isErr bit) ")
            strSQL.AppendLine(" DECLARE @tblgrpid int ")
            ' Everything up to COMMIT runs in one transaction. The exclusive application lock is
            ' owned by the transaction and held until commit or rollback, so concurrent saves wait
            ' up to 10 seconds for it. The max-plus-one id allocations for headers, details, print
            ' headers and document names rely on this serialisation.
            strSQL.AppendLine(" begin transaction ")
            strSQL.AppendLine(" DECLARE @LockResult int EXEC @LockResult = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
            ' A negative lock result means a timeout or failure. Like the other failure paths
            ' written in this script, it rolls back, selects one text value and returns, so the
            ' caller sees exactly one result table and uses that value as szErr.
            strSQL.AppendLine(" IF @LockResult<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            strSQL.AppendLine(" SET @bchid=(ISNULL((Select bchid From TCompany),0)) ")
            strSQL.AppendLine(" SET @DelHdrId=0 ")
            strSQL.AppendLine(" SET @chkMsg='' ")

            ' New header from the client: an unfinished header with the same order number is
            ' reused, so lines from two terminals on the same table end up in one order. More than
            ' one such header is an error, and none leaves @hdrid at 0 so that a new id is
            ' allocated further down.
            If nOdrHdrID = 0 Then
                strSQL.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrBil) & "') ")
                strSQL.AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                strSQL.AppendLine(" if @Count=1 BEGIN ")
                strSQL.AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrBil) & "') ")
                strSQL.AppendLine(" END ELSE BEGIN ")
                strSQL.AppendLine(" select @hdrid=0 ")
                strSQL.AppendLine(" END ")
            Else
                ' Send of a '#' order: the draft header must still exist under that number,
                ' otherwise it was already sent. If an unfinished header exists under the number
                ' without '#', the lines move into it and the draft id goes into @DelHdrId for
                ' deletion after the save. Example: draft "#12" with id 40 and open "12" with id
                ' 33 give @hdrid 33 and @DelHdrId 40. Replace removes every '#', not only the
                ' first.
                If szCmd = "Send" AndAlso szOdrBil.StartsWith("#") Then
                    strSQL.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrOrderNo=N'" & mdSQLMkStr(szOdrBil) & "' AND odrhdrid=" & nOdrHdrID & ") ")
                    strSQL.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "ThisOrderHasBeenSent", "")) & "' RETURN END ")

                    strSQL.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrBil.Replace("#", "")) & "' AND odrhdrid<>" & nOdrHdrID & ") ")
                    strSQL.AppendLine(" if @Count>1 BEGIN  ROLLBACK TRANSACTION  select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "TableNumAlreadyInUse", "")) & "' RETURN END ")
                    strSQL.AppendLine(" if @Count=1 BEGIN ")
                    strSQL.AppendLine(" select @hdrid=(Select odrhdrid From TOdrHdr Where odrhdrFinish=0 and odrhdrOrderNo=N'" & mdSQLMkStr(szOdrBil.Replace("#", "")) & "' AND odrhdrid<>" & nOdrHdrID & ") ")
                    strSQL.AppendLine(" select @DelHdrId=(" & nOdrHdrID & ") ")
                    strSQL.AppendLine(" END ELSE BEGIN ")
                    strSQL.AppendLine(" select @hdrid=(" & nOdrHdrID & ") ")
                    strSQL.AppendLine(" END ")

                    ' The client table's TableNo loses the '#', so the table group lookup and the
                    ' restored header use the real number.
                    dtOdrHdr.Rows(0)("TableNo") = szOdrBil.Replace("#", "")
                Else
                    ' Any other existing header is kept only if it is still unfinished; a header
                    ' closed elsewhere makes the save fail with FailNeedRefresh.
                    strSQL.AppendLine(" select @hdrid=(" & nOdrHdrID & ") ")

                    ' Check the order is already delivery or not
                    strSQL.AppendLine(" select @Count=(Select count(*) From TOdrHdr Where odrhdrid=@hdrid and odrhdrFinish=0) ")
                    strSQL.AppendLine(" if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "")) & "' RETURN END ")
                End If

                ' Skipped for the retail start-up types. For each saved line other than a
                ' LineIBPayDiscount line, the print fields are refreshed from the database so that
                ' the rewrite keeps the current print state. The script then checks that price,
                ' paid quantity, quantity and the three descriptions still match the database; any
                ' difference means the line was changed elsewhere, and the save rolls back.
                If gStartUpType <> enumStartUpType.POS_RetailBarcode AndAlso gStartUpType <> enumStartUpType.POS_RetailNoInventory AndAlso _
                 gStartUpType <> enumStartUpType.POS_Eyewear AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreen AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                    For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                        drDtl = dtOdrDtl.Rows(i)
                        If drDtl.Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount Then Continue For

                        If drDtl.Item("odrdtlid") > 0 Then
                            Dim dtDB As New DataTable
                            szSQL = " Select pnthdrid,pntdtlIndex,odrdtlKtnTime from TOdrDtl Where odrdtlid=" & CInt(drDtl.Item("odrdtlid")).ToString() & "; "
                            mdSqlComm.mdSQLFillData(szSQL, dtDB, Nothing)
                            If dtDB.Rows.Count <> 0 Then
                                drDtl.Item("pnthdrid") = dtDB(0).Item("pnthdrid")
                                drDtl.Item("pntdtlIndex") = dtDB(0).Item("pntdtlIndex")
                                drDtl.Item("odrdtlKtnTime") = dtDB(0).Item("odrdtlKtnTime")
                            End If
                            strSQL.AppendLine(" select @Count=(Select count(*) From VOdrDtl Where odrdtlid=" & CInt(drDtl.Item("odrdtlid")).ToString())
                            strSQL.AppendLine("   and odrdtlPrice=" & mdVal(drDtl.Item("odrdtlPrice")) & " ")
                            strSQL.AppendLine("   and odrdtlQtyPaid=" & mdVal(drDtl.Item("odrdtlQtyPaid")) & " ")
                            strSQL.AppendLine("   and odrdtlQty=" & mdVal(drDtl.Item("odrdtlQty")) & " ")
                            strSQL.AppendLine("   and odrdtlDesp1=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp1")) & "' ")
                            strSQL.AppendLine("   and odrdtlDesp2=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp2")) & "' ")
                            strSQL.AppendLine("   and odrdtlDesp3=N'" & mdSQLMkStr(drDtl.Item("odrdtlDesp3")) & "') ")
                            strSQL.AppendLine(" if @Count=0 BEGIN  ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh 2")) & "' RETURN END ")
                        End If
                    Next i
                End If
            End If

            ' Send only: an unprinted TOdrDtl row of this header whose id the client did not send
            ' was added after the client loaded the order, so the save stops with FailNeedRefresh.
            ' The check uses the client's header id, which is 0 for a new header.
            If szCmd = "Send" AndAlso szOdrDtlIds <> "" Then
                strSQL.AppendLine(" select @Count=(SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=" & nOdrHdrID & " AND pnthdrid=0 AND odrdtlid NOT IN (" & szOdrDtlIds & ")) ")
                strSQL.AppendLine(" if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END ")
            End If

            ' Existing header: the kitchen sequence, the next bill number (highest odrdtlBillNo
            ' plus one) and the e-order fields are loaded so that merges can append to them. New
            ' header: every field starts empty, the bill number is 1, and the header id is the
            ' highest existing id plus one.
            strSQL.AppendLine(" if @hdrid>0 begin ")
            strSQL.AppendLine(" select @odrhdrKtnSeq=(Select isnull(odrhdrKtnSeq,0) From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid) ")
            strSQL.AppendLine(" select @NewBillNo=(ISNULL((Select max(odrdtlBillNo) From TOdrDtl where OdrHdrid=@hdrid),0) + 1) ")
            strSQL.AppendLine(" select @odrhdrEodrRefid=ISNULL((Select odrhdrEodrRefid From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            strSQL.AppendLine(" select @odrhdrEodrRefNo=ISNULL((Select odrhdrEodrRefNo From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            strSQL.AppendLine(" select @odrhdrEodrName=ISNULL((Select odrhdrEodrName From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            strSQL.AppendLine(" select @odrhdrEodrEmail=ISNULL((Select odrhdrEodrEmail From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            strSQL.AppendLine(" select @odrhdrEodrPhone=ISNULL((Select odrhdrEodrPhone From TOdrHdr Where odrhdrFinish=0 and odrhdrid=@hdrid),'') ")
            strSQL.AppendLine(" select @OldHdr=1 ")
            strSQL.AppendLine(" end else begin ")
            strSQL.AppendLine(" select @odrhdrKtnSeq=0 ")
            strSQL.AppendLine(" select @NewBillNo=1 ")
            strSQL.AppendLine(" select @odrhdrEodrRefid='' ")
            strSQL.AppendLine(" select @odrhdrEodrRefNo='' ")
            strSQL.AppendLine(" select @odrhdrEodrName='' ")
            strSQL.AppendLine(" select @odrhdrEodrEmail='' ")
            strSQL.AppendLine(" select @odrhdrEodrPhone='' ")
            strSQL.AppendLine(" select @OldHdr=0 ")
            strSQL.AppendLine(" select @hdrid=(ISNULL((Select max(odrhdrid) From TOdrHdr),0) + 1) ")
            strSQL.AppendLine(" end  ")

            ' A header without a kitchen sequence takes the highest one in TOdrHdr plus one. For
            ' Send, when no header at all is unfinished, the sequence restarts at 1; that check
            ' comes after this one, so it overrides the increment.
            strSQL.AppendLine(" if @odrhdrKtnSeq=0 begin select @odrhdrKtnSeq=(ISNULL((Select max(odrhdrKtnSeq) From TOdrHdr),0) + 1) end ")
            ' The table group of the table number, defaulting to 1 when the table is not in
            ' TTblPos. It is written to the header, and the print script repeats the lookup
            ' itself.
            strSQL.AppendLine(" select @tblgrpid=ISNULL((Select tblgrpid From TTblPos Where tblposNum=N'" & mdSQLMkStr(dtOdrHdr.Rows(0)("TableNo")) & "'),1) ")
            ' First id for new detail lines; the loop hands out @dtlid, @dtlid+1 and so on.
            strSQL.AppendLine(" select @dtlid=(ISNULL((Select max(odrdtlid) From TOdrDtl),0) + 1) ")
            If szCmd = "Send" Then
                strSQL.AppendLine(" if (Select count(*) From TOdrHdr Where odrhdrFinish=0)=0 BEGIN select @odrhdrKtnSeq=1 END ")
            End If

            ' SQLGetDocName emits SQL that sets the named variable to a TDocName id. As the calls
            ' in this file show, the last argument is False when the text is a literal value and
            ' True when it is a script variable.
            SQLGetDocName(strSQL, "@docTableMemoid", szTableMemo, False)
            SQLGetDocName(strSQL, "@docUserNameid", szUserName, False)
            SQLGetDocName(strSQL, "@docBillUserid", dtOdrHdr.Rows(0).Item("BillUserName"), False)

            ' Every detail row the client sent, with new ones listed as id 0, is deleted by id and
            ' then inserted again from @tblDtl, so the database rows for those ids end up exactly
            ' as the client sends them. Rows of the header that are not in this list stay as they
            ' are.
            szTmp = ""
            For Each drw As DataRow In dtOdrDtl.Rows
                If szTmp <> "" Then szTmp = szTmp & ","
                szTmp = szTmp & CInt(drw("odrdtlid")).ToString()
            Next
            If szTmp <> "" Then mdSQLTransDelete(strSQL, "TOdrDtl", "odrdtlid IN (" & szTmp & ")")

            ' A '#' Send groups identical new lines into one. Lines count as identical when they
            ' share the item, Desp2, Desp3 and takeaway flag and are not kitchen-ended, have no
            ' print header and belong to no combo group. The filter also matches the row itself,
            ' so a length above 1 means at least one duplicate.
            If szCmd = "Send" AndAlso szOdrBil.StartsWith("#") Then
                For Each drDtl In dtOdrDtl.Rows
                    ' Rows deleted by an earlier group stay in the collection until AcceptChanges
                    ' and are skipped here.
                    If drDtl.RowState = DataRowState.Deleted Then Continue For
                    If drDtl.Item("odrdtlKtnEnd") = True Then Continue For
                    If drDtl.Item("pnthdrid") > 0 Then
                        Continue For
                    End If
                    If drDtl.Item("odrdtlCmbGp") > 0 Then
                        Continue For
                    End If

                    'Check if duplicate item
                    Dim arydr() As DataRow = dtOdrDtl.Select("mnitmid=" & drDtl.Item("mnitmid") & " AND odrdtlDesp2='" & mdSQLMkStr(drDtl.Item("odrdtlDesp2")) & "' AND odrdtlDesp3='" & mdSQLMkStr(drDtl.Item("odrdtlDesp3")) & "' AND odrdtlTakeAway=" & If(CBool(drDtl.Item("odrdtlTakeAway")), "1", "0") & " AND odrdtlKtnEnd=0 AND pnthdrid=0 AND odrdtlCmbGp=0")
                    If arydr.Length > 1 Then 'if duplicate items, group them into 1
                        ' The first match keeps the total quantity and has its amounts recomputed;
                        ' the others are deleted. Unlike the pricing steps above,
                        ' odrdtlPropMinusAmt is added to the unit amount here. Example: two lines
                        ' at price 8 with quantities 1 and 2 become one line of quantity 3 and
                        ' amount 24.
                        Dim nTotalQty As Decimal = 0
                        For k As Integer = 0 To arydr.Length - 1
                            nTotalQty += arydr(k)("odrdtlQty")
                        Next

                        For k As Integer = 0 To arydr.Length - 1
                            If k = 0 Then
                                Dim nLineAmt As Decimal = arydr(k).Item("odrdtlPrice") + arydr(k).Item("odrdtlPropAddAmt") + arydr(k).Item("odrdtlPropMinusAmt")

                                If arydr(k).Item("odrdtlPropMinusPercent") > 0 Then
                                    nLineAmt += nLineAmt / 100 * arydr(k).Item("odrdtlPropMinusPercent")
                                ElseIf arydr(k).Item("odrdtlPropMinusPercent") < 0 Then
                                    nLineAmt -= nLineAmt / 100 * -arydr(k).Item("odrdtlPropMinusPercent")
                                End If

                                arydr(k).Item("odrdtlQty") = nTotalQty
                                arydr(k).Item("odrdtlLineAmt") = mdVal(nLineAmt * nTotalQty)
                                arydr(k).Item("odrdtlSSTAmt") = clsCommon.Round(arydr(k).Item("odrdtlLineAmt") * mdVal(arydr(k).Item("odrdtlSSTPercent")) / 100, 4)
                                arydr(k).Item("odrdtlSvcChgAmt") = clsCommon.Round(arydr(k).Item("odrdtlLineAmt") * mdVal(arydr(k).Item("odrdtlSvcChgPercent")) / 100, 4)
                            Else
                                arydr(k).Delete()
                            End If
                        Next
                    End If
                Next
                ' Removes the deleted duplicates for good, so the index loop below numbers only
                ' the surviving rows.
                dtOdrDtl.AcceptChanges()
            End If

            ' Each row becomes one INSERT into @tblDtl, numbered odrdtlIndex 1, 2, 3 and so on in
            ' table order; the script loop reads the rows by that number. As its uses here show,
            ' mdDBInstString's last argument is True when the value is raw SQL (NULL, a variable,
            ' GetDate()) and False for an ordinary value.
            For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                drDtl = dtOdrDtl.Rows(i)

                builder = New Text.StringBuilder
                strDesp1Column = New Text.StringBuilder
                hdrColumn = New Text.StringBuilder

                ' Once any line's Desp2 contains the add-on menu button name, the flag stays True
                ' for the rest of the save.
                If bKtnDtlJump = False Then
                    If CStr(drDtl.Item("odrdtlDesp2")).Contains(szAddOnMenuButtonName) Then
                        bKtnDtlJump = True
                    End If
                End If

                mdDBInstString(builder, strDesp1Column, "odrdtlIndex", i + 1, hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlid", drDtl.Item("odrdtlid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "pnthdrid", mdVal(drDtl.Item("pnthdrid")), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "pntdtlIndex", drDtl.Item("pntdtlIndex"), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlRdmPoint", drDtl.Item("odrdtlRdmPoint"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlRdmMbinfid", drDtl.Item("odrdtlRdmMbinfid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlRdmPsvid", drDtl.Item("odrdtlRdmPsvid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlIsSvcChg", drDtl.Item("odrdtlIsSvcChg"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlIsGovTax", drDtl.Item("odrdtlIsGovTax"), hdrColumn, False)
                ' For a '#' Send the bill number is 0, so the script gives the lines @NewBillNo of
                ' the target header, and the current user becomes the creator.
                If szCmd = "Send" AndAlso szOdrBil.StartsWith("#") Then
                    mdDBInstString(builder, strDesp1Column, "odrdtlBillNo", 0, hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrdtlBillNo", drDtl.Item("odrdtlBillNo"), hdrColumn, False)
                End If
                mdDBInstString(builder, strDesp1Column, "odrdtlQty", drDtl.Item("odrdtlQty"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlPrice", drDtl.Item("odrdtlPrice"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlTakeAway", drDtl.Item("odrdtlTakeAway"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlKtnEnd", drDtl.Item("odrdtlKtnEnd"), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "catitmid", If(IsDBNull(drDtl.Item("catitmid")), 0, drDtl.Item("catitmid")), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlSpCat", drDtl.Item("odrdtlSpCat"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlcatMaxPrice", If(IsDBNull(drDtl.Item("odrdtlcatMaxPrice")), 0, drDtl.Item("odrdtlcatMaxPrice")), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlKtnPrepared", drDtl.Item("odrdtlKtnPrepared"), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlPropMinusPercent", drDtl.Item("odrdtlPropMinusPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlPropAddAmt", drDtl.Item("odrdtlPropAddAmt"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlPropMinusAmt", drDtl.Item("odrdtlPropMinusAmt"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlLineAmt", drDtl.Item("odrdtlLineAmt"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlPK", drDtl.Item("odrdtlPK"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlLineType", drDtl.Item("odrdtlLineType"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlPKWeb", mdVal(drDtl.Item("odrdtlPKWeb")), hdrColumn, False)
                If dtOdrDtl.Columns.Contains("odrdtlInt1") Then
                    mdDBInstString(builder, strDesp1Column, "odrdtlInt1", drDtl.Item("odrdtlInt1"), hdrColumn, False)
                End If
                ' Missing kitchen and creation times go in as raw NULL. The script then fills the
                ' creation time with GETDATE(), and fills the kitchen time too when the line is
                ' marked for printing.
                If drDtl.Item("odrdtlKtnTime") Is DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrdtlKtnTime", "NULL", hdrColumn, True)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrdtlKtnTime", drDtl.Item("odrdtlKtnTime"), hdrColumn, False)
                End If

                If drDtl.Item("odrdtlCreateTime") Is DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrdtlCreateTime", "NULL", hdrColumn, True)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrdtlCreateTime", drDtl.Item("odrdtlCreateTime"), hdrColumn, False)
                End If

                mdDBInstString(builder, strDesp1Column, "odrdtlQtyPaid", drDtl.Item("odrdtlQtyPaid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "mnitmid", drDtl.Item("mnitmid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "stoitmid", drDtl.Item("stoitmid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "ktnid", mdVal(drDtl.Item("ktnid")), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlCmbGp", drDtl.Item("odrdtlCmbGp"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlCmbParent", drDtl.Item("odrdtlCmbParent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlDuration", mdVal(drDtl.Item("odrdtlDuration")), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlSvcChgPercent", drDtl.Item("odrdtlSvcChgPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlSvcChgAmt", drDtl.Item("odrdtlSvcChgAmt"), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlSSTCode", drDtl.Item("odrdtlSSTCode"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlSSTPercent", drDtl.Item("odrdtlSSTPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlSSTAmt", drDtl.Item("odrdtlSSTAmt"), hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlSvcTaxPercent", drDtl.Item("odrdtlSvcTaxPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlSvcTaxAmt", drDtl.Item("odrdtlSvcTaxAmt"), hdrColumn, False)

                ' Placeholder; the script overwrites it with @docRdmPhoneNumberid, resolved from
                ' the phone number text.
                mdDBInstString(builder, strDesp1Column, "odrdtlRdmPhoneNumberDocid", 0, hdrColumn, False)

                mdDBInstString(builder, strDesp1Column, "odrdtlDesp1", drDtl.Item("odrdtlDesp1"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlDesp2", drDtl.Item("odrdtlDesp2"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrdtlDesp3", drDtl.Item("odrdtlDesp3"), hdrColumn, False)
                If szCmd = "Send" AndAlso szOdrBil.StartsWith("#") Then
                    mdDBInstString(builder, strDesp1Column, "odrdtlCreateUser", szUserName, hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrdtlCreateUser", drDtl.Item("odrdtlCreateUser"), hdrColumn, False)
                End If
                mdDBInstString(builder, strDesp1Column, "odrdtlRdmPhoneNumber", drDtl.Item("odrdtlRdmPhoneNumber"), hdrColumn, False)

                mdSQLTransInsert(strSQL, "@tblDtl", builder, strDesp1Column)
            Next

            builder = New Text.StringBuilder
            strDesp1Column = New Text.StringBuilder
            hdrColumn = New Text.StringBuilder

            ' Script loop over @tblDtl in odrdtlIndex order. Each pass validates one row, resolves
            ' its ids and document names, and writes them back to the same row with an UPDATE.
            strSQL.AppendLine(" SET @NumberRecords=(SELECT COUNT(*) FROM @tblDtl) ")
            strSQL.AppendLine(" SET @RowCount=(1) ")
            strSQL.AppendLine(" WHILE @RowCount <= @NumberRecords ")
            strSQL.AppendLine(" BEGIN ")
            strSQL.AppendLine("  SELECT @odrdtlid=odrdtlid, @mnitmid=mnitmid, @stoitmid=stoitmid, @ktnid=ktnid, @odrdtlPKWeb=odrdtlPKWeb, @pnthdrid=pnthdrid, @pntdtlIndex=pntdtlIndex, @odrdtlKtnEnd=odrdtlKtnEnd, @odrdtlBillNo=odrdtlBillNo, @odrdtlKtnTime=odrdtlKtnTime, ")
            strSQL.AppendLine("         @odrdtlDesp1=odrdtlDesp1, @odrdtlDesp2=odrdtlDesp2, @odrdtlDesp3=odrdtlDesp3, @odrdtlRdmPhoneNumber=odrdtlRdmPhoneNumber, @odrdtlCreateUser=odrdtlCreateUser, @odrdtlCreateTime=odrdtlCreateTime, @odrdtlUnpaidQty=(odrdtlQty-odrdtlQtyPaid) ")
            strSQL.AppendLine("  FROM @tblDtl WHERE odrdtlIndex=@RowCount ")
            ' The unpaid quantity is floored at 0, so overpaid lines add no stock demand.
            strSQL.AppendLine("  IF (@odrdtlUnpaidQty<0) BEGIN SET @odrdtlUnpaidQty=0 END ")
            ' This header's own rows were deleted earlier in the same transaction, so a positive
            ' id still found in an unfinished order belongs to another line. The save rolls back
            ' with DtlIdDuplicate, which the client logs in detail.
            strSQL.AppendLine("  IF (@odrdtlid>0) BEGIN ")
            strSQL.AppendLine("   IF (Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlid=@odrdtlid)>0 BEGIN ROLLBACK TRANSACTION SELECT N'DtlIdDuplicate' RETURN END ")
            strSQL.AppendLine("  END ")
            ' A line whose menu item, or else whose stock item, is not active stops the save; the
            ' message ends with the line's odrdtlDesp1.
            strSQL.AppendLine("  IF (@mnitmid>0) BEGIN ")
            strSQL.AppendLine("   IF (Select count(*) From TMnItem Where mnitmActive=1 and mnitmid=@mnitmid)=0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(String.Format(mdTools.mdGetLangString("Global", "ItemNotActive", ""), "")) & "' + @odrdtlDesp1 RETURN END ")
            strSQL.AppendLine("  END ELSE IF (@stoitmid>0) BEGIN ")
            strSQL.AppendLine("   IF (Select count(*) From TStoItmAcc Where stoitmActive=1 and stoitmid=@stoitmid)=0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(String.Format(mdTools.mdGetLangString("Global", "ItemNotActive", ""), "")) & "' + @odrdtlDesp1 RETURN END ")
            strSQL.AppendLine("  END ")
            ' A new line whose web key is already present in an unfinished order is removed from
            ' @tblDtl and never inserted, so the same web line is not stored twice. CONTINUE skips
            ' the UPDATE at the end of the pass.
            strSQL.AppendLine("  IF (@odrdtlid=0 AND @odrdtlPKWeb>0) BEGIN ")
            strSQL.AppendLine("   IF (Select count(*) From VOdrFull Where odrhdrFinish=0 and odrdtlPKWeb=@odrdtlPKWeb)>0 BEGIN ")
            strSQL.AppendLine("    DELETE @tblDtl WHERE odrdtlIndex=@RowCount ")
            strSQL.AppendLine("    SET @RowCount = @RowCount + 1 ")
            strSQL.AppendLine("    CONTINUE ")
            strSQL.AppendLine("   END ")
            strSQL.AppendLine("  END ")
            ' Stock demand per mapped stock item is the mapping quantity times the unpaid
            ' quantity; for example, a mapping of 0.2 with 5 unpaid gives 1.
            If CalReload = True Then
                strSQL.AppendLine("  IF (@mnitmid>0 AND @odrdtlUnpaidQty>0) BEGIN ")
                strSQL.AppendLine("   INSERT INTO @tblChkBal (mnitmid, odrdtlDesp1, stoitmid, OdrQty, BalQty, isErr) ")
                strSQL.AppendLine("   SELECT mnitmid, @odrdtlDesp1, stoitmid, mapMnItmStoItmQty*@odrdtlUnpaidQty, 0, 0 FROM TMapMnItmStoItm WHERE mnitmid=@mnitmid ")
                strSQL.AppendLine("  END ")
            End If
            ' A line is marked for printing only when the command is not 'order', the line has an
            ' item, stock item or kitchen, it has no print header, and it is not kitchen-ended. A
            ' marked line has its print header and index cleared to NULL and receives a kitchen
            ' time if it had none.
            strSQL.AppendLine("  IF ('" & mdSQLMkStr(szCmd.ToLower) & "'='order' OR (@mnitmid=0 AND @stoitmid=0 AND @ktnid=0)) BEGIN ")
            strSQL.AppendLine("    SET @bPrinter=0 ")
            strSQL.AppendLine("  END ELSE IF ((@pnthdrid is null or @pnthdrid=0) AND @odrdtlKtnEnd=0) BEGIN ")
            strSQL.AppendLine("    SET @bPrinter=1 ")
            strSQL.AppendLine("  END ELSE BEGIN ")
            strSQL.AppendLine("    SET @bPrinter=0 ")
            strSQL.AppendLine("  END ")
            ' A line without a kitchen inherits the kitchen of its menu item, or else of its stock
            ' item, and gets 0 when neither exists.
            strSQL.AppendLine("  IF (@ktnid=0) BEGIN ")
            strSQL.AppendLine("    IF (@mnitmid>0) BEGIN ")
            strSQL.AppendLine("      SET @ktnid=(ISNULL((Select ktnid From TMnItem where mnitmid=@mnitmid),0)) ")
            strSQL.AppendLine("    END ELSE IF (@stoitmid>0) BEGIN ")
            strSQL.AppendLine("      SET @ktnid=(ISNULL((Select ktnid From TStoItmAcc where stoitmid=@stoitmid),0)) ")
            strSQL.AppendLine("    END ")
            strSQL.AppendLine("  END ")
            ' Each text field is turned into a TDocName id; the detail row stores ids rather than
            ' text.
            SQLGetDocName(strSQL, "@docid1", "@odrdtlDesp1", True)
            SQLGetDocName(strSQL, "@docid2", "@odrdtlDesp2", True)
            SQLGetDocName(strSQL, "@docid3", "@odrdtlDesp3", True)
            SQLGetDocName(strSQL, "@docUserNameDtlid", "@odrdtlCreateUser", True)
            SQLGetDocName(strSQL, "@docRdmPhoneNumberid", "@odrdtlRdmPhoneNumber", True)
            strSQL.AppendLine("  IF (@bPrinter=1) BEGIN SET @pnthdrid=NULL; SET @pntdtlIndex=NULL; END ")
            ' Lines without a bill number take the header's next bill number, so all new lines of
            ' one save share it.
            strSQL.AppendLine("  IF (@odrdtlBillNo=0) BEGIN SET @odrdtlBillNo=@NewBillNo; END ")
            ' New lines take consecutive ids from @dtlid; existing lines keep theirs.
            strSQL.AppendLine("  IF (@odrdtlid=0) BEGIN SET @odrdtlid=@dtlid; SET @dtlid=@dtlid+1; END ")
            strSQL.AppendLine("  IF (@odrdtlKtnTime IS NULL AND @bPrinter=1) BEGIN SET @odrdtlKtnTime=GETDATE(); END ")
            strSQL.AppendLine("  IF (@odrdtlCreateTime IS NULL) BEGIN SET @odrdtlCreateTime=GETDATE(); END ")
            ' The print script reads docid2 and docid3 from this map by detail id when it writes
            ' TPntDtl.
            strSQL.AppendLine("  Insert @PntOdrDtlMapTbl(dtlid, docid1 ,docid2 ,docid3) VALUES(@odrdtlid,@docid1,@docid2,@docid3)  ")

            ' Writes the resolved values back into the current @tblDtl row. odrdtlIndex is set to
            ' 1 in the process; later rows are still found by their own numbers, and TOdrDtl's
            ' odrdtlIndex is reset to odrdtlid after the insert.
            mdDBInstString(builder, strDesp1Column, "odrhdrid", "@hdrid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlid", "@odrdtlid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlDesp1id", "@docid1", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlDesp2id", "@docid2", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlDesp3id", "@docid3", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlCreateUserDocid", "@docUserNameDtlid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlRdmPhoneNumberDocid", "@docRdmPhoneNumberid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "pnthdrid", "@pnthdrid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlBillNo", "@odrdtlBillNo", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlKtnTime", "@odrdtlKtnTime", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlCreateTime", "@odrdtlCreateTime", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "ktnid", "@ktnid", hdrColumn, True)
            mdDBInstString(builder, strDesp1Column, "odrdtlIndex", "1", hdrColumn, False)
            mdDBInstString(builder, strDesp1Column, "bchid", "@bchid", hdrColumn, True)
            mdSQLTransSet(strSQL, "@tblDtl", hdrColumn, "odrdtlIndex=@RowCount")

            strSQL.AppendLine("  SET @RowCount = @RowCount + 1 ")
            strSQL.AppendLine(" END ")

            ' Stock check: each stock item's balance is the sum of its TStoTrans quantities minus
            ' the unpaid demand of the other unfinished orders. An item is in error when this
            ' save's total demand for it exceeds that balance. Example: transactions sum to 10 and
            ' other orders need 4, giving a balance of 6; this save needs 3 and 4, a total of 7,
            ' so the lines using that item are listed and the save rolls back.
            If CalReload = True Then
                strSQL.AppendLine(" IF (SELECT COUNT(*) FROM @tblChkBal)>0 BEGIN ")
                strSQL.AppendLine("  UPDATE a SET BalQty=ISNULL((SELECT SUM(StoTransQty) FROM TStoTrans as b WHERE b.stoitmid=a.stoitmid),0) FROM @tblChkBal as a ")
                strSQL.AppendLine("  UPDATE a SET BalQty=BalQty-(ISNULL((SELECT SUM(CASE WHEN (b.odrdtlQty-b.odrdtlQtyPaid)<0 THEN 0 ELSE (b.odrdtlQty-b.odrdtlQtyPaid)*c.mapMnItmStoItmQty END) FROM TOdrDtl as b right join TMapMnItmStoItm as c ON b.mnitmid=c.mnitmid WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrHdr WHERE odrhdrFinish=0 AND odrhdrid<>" & nOdrHdrID & ") AND c.stoitmid=a.stoitmid),0)) FROM @tblChkBal as a ")
                strSQL.AppendLine("  UPDATE a SET isErr=(CASE WHEN (SELECT SUM(OdrQty) FROM @tblChkBal as b WHERE b.stoitmid=a.stoitmid)>a.BalQty THEN 1 ELSE 0 END) FROM @tblChkBal as a ")
                strSQL.AppendLine("  IF (SELECT COUNT(*) FROM @tblChkBal WHERE isErr=1)>0 BEGIN ROLLBACK TRANSACTION ")
                ' The message lists each failing line description once, separated by line feeds,
                ' after the BelowItemAreNotEnoughQuantity text.
                strSQL.AppendLine("   SELECT @chkMsg=@chkMsg + (CASE WHEN @chkMsg='' THEN '' ELSE CHAR(10) END) + odrdtlDesp1 FROM @tblChkBal WHERE isErr=1 GROUP BY odrdtlDesp1 ")
                strSQL.AppendLine("   SELECT N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantity", "")) & "' + CHAR(10) + @chkMsg ")
                strSQL.AppendLine("  RETURN END ")
                strSQL.AppendLine(" END ")
            End If

            ' All rows left in @tblDtl go into TOdrDtl in a single statement.
            strSQL.AppendLine(" INSERT INTO TOdrDtl (" & szDtlColumn & ") ")
            strSQL.AppendLine(" SELECT " & szDtlColumn & " FROM @tblDtl ORDER BY odrdtlIndex ")

            ' When the add-on button is inactive in the registry, bKtnDtlJump no longer depends on
            ' Desp2; it becomes True exactly when a Send found a line that was already printed but
            ' not kitchen-ended.
            If mdRegistry.mdRegGetLocalMachineString("AddOnMenuButtonActive", "0") = "0" Then
                bKtnDtlJump = Not bShowKitchenButton
            End If

            ' When no lines are left in the client table, the header row is deleted instead of
            ' being updated or inserted.
            If dtOdrDtl.Rows.Count = 0 Then
                mdSQLTransDelete(strSQL, "TOdrHdr", "odrhdrid=@hdrid")
            Else
                ' After every save, the line order in TOdrDtl follows the detail id.
                strSQL.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")

                ' Existing header update: odrhdrFinish becomes 1 when every line of the header has
                ' its quantity equal to its paid quantity, and 0 otherwise. Example: three fully
                ' paid lines finish the order, while one unpaid line keeps it open. The update
                ' sits inside the check that the header still has lines.
                strSQL.AppendLine(" if @OldHdr=1 begin ")
                strSQL.AppendLine(" SELECT @DtlRowCount=(select COUNT(*) from TOdrDtl where odrhdrid=@hdrid); ")
                strSQL.AppendLine(" if @DtlRowCount>0 BEGIN  ")
                strSQL.AppendLine(" SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and  odrhdrid=@hdrid) = @DtlRowCount) THEN  1 ELSE 0 end); ")
                builder = New Text.StringBuilder
                strDesp1Column = New Text.StringBuilder
                hdrColumn = New Text.StringBuilder
                mdDBInstString(builder, strDesp1Column, "odrhdrPntBill", 0, hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrKtnSeq", "@odrhdrKtnSeq", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "cstid", dtOdrHdr.Rows(0).Item("cstid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrFinish", "@tmpBit", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrBillUserDocid", "@docBillUserid", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrKtnDtlJump", If(bKtnDtlJump, "1", "0"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), hdrColumn, False)
                ' Merging a '#' order into an open one appends the draft's e-order reference to
                ' the target's: existing "A1" and draft "B2" give "A1,B2". Without a merge, the
                ' draft's value replaces the stored one. Name, email and phone are joined with ",
                ' " and are changed only when the client value is not empty.
                If szCmd = "Send" AndAlso szOdrBil.StartsWith("#") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrOrderNo", szOdrBil.Replace("#", ""), hdrColumn, False)
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                        strSQL.AppendLine(" IF (@odrhdrEodrRefid<>'') BEGIN SET @odrhdrEodrRefid = @odrhdrEodrRefid + ',' END ")
                        strSQL.AppendLine(" SET @odrhdrEodrRefid = @odrhdrEodrRefid + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")) & "' ")
                        strSQL.AppendLine(" END ELSE BEGIN ")
                        strSQL.AppendLine(" SET @odrhdrEodrRefid = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid")) & "' ")
                        strSQL.AppendLine(" END ")
                        mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefid", "@odrhdrEodrRefid", hdrColumn, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") IsNot DBNull.Value Then
                            If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") <> "" Then
                                strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                                strSQL.AppendLine(" IF (@odrhdrEodrRefNo<>'') BEGIN SET @odrhdrEodrRefNo = @odrhdrEodrRefNo + ',' END ")
                                strSQL.AppendLine(" SET @odrhdrEodrRefNo = @odrhdrEodrRefNo + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo")) & "' ")
                                strSQL.AppendLine(" END ELSE BEGIN ")
                                strSQL.AppendLine(" SET @odrhdrEodrRefNo = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo")) & "' ")
                                strSQL.AppendLine(" END ")
                            End If
                        End If
                        ' The reference number column is written whenever the client table has it,
                        ' using whatever the script variable holds; when the client's value is
                        ' empty, that is the stored value.
                        mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefNo", "@odrhdrEodrRefNo", hdrColumn, True)
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrName") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrName") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrName") <> "" Then
                            strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                            strSQL.AppendLine(" IF (@odrhdrEodrName<>'') BEGIN SET @odrhdrEodrName = @odrhdrEodrName + ', ' END ")
                            strSQL.AppendLine(" SET @odrhdrEodrName = @odrhdrEodrName + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrName")) & "' ")
                            strSQL.AppendLine(" END ELSE BEGIN ")
                            strSQL.AppendLine(" SET @odrhdrEodrName = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrName")) & "' ")
                            strSQL.AppendLine(" END ")
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrName", "@odrhdrEodrName", hdrColumn, True)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") <> "" Then
                            strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                            strSQL.AppendLine(" IF (@odrhdrEodrEmail<>'') BEGIN SET @odrhdrEodrEmail = @odrhdrEodrEmail + ', ' END ")
                            strSQL.AppendLine(" SET @odrhdrEodrEmail = @odrhdrEodrEmail + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrEmail")) & "' ")
                            strSQL.AppendLine(" END ELSE BEGIN ")
                            strSQL.AppendLine(" SET @odrhdrEodrEmail = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrEmail")) & "' ")
                            strSQL.AppendLine(" END ")
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrEmail", "@odrhdrEodrEmail", hdrColumn, True)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") <> "" Then
                            strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                            strSQL.AppendLine(" IF (@odrhdrEodrPhone<>'') BEGIN SET @odrhdrEodrPhone = @odrhdrEodrPhone + ', ' END ")
                            strSQL.AppendLine(" SET @odrhdrEodrPhone = @odrhdrEodrPhone + '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrPhone")) & "' ")
                            strSQL.AppendLine(" END ELSE BEGIN ")
                            strSQL.AppendLine(" SET @odrhdrEodrPhone = '" & mdSQLMkStr(dtOdrHdr.Rows(0).Item("odrhdrEodrPhone")) & "' ")
                            strSQL.AppendLine(" END ")
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrPhone", "@odrhdrEodrPhone", hdrColumn, True)
                        End If
                    End If
                    ' The merged header is credited to the current user.
                    mdDBInstString(builder, strDesp1Column, "odrhdrCreateUserDocid", "@docUserNameid", hdrColumn, True)
                Else
                    ' Outside a '#' Send, the e-order fields are copied from the client, with NULL
                    ' becoming an empty string.
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") Is DBNull.Value Then
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefid", "", hdrColumn, False)
                        Else
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), hdrColumn, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") Is DBNull.Value Then
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefNo", "", hdrColumn, False)
                        Else
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefNo", dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo"), hdrColumn, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrName") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrName") Is DBNull.Value Then
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrName", "", hdrColumn, False)
                        Else
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrName", dtOdrHdr.Rows(0).Item("odrhdrEodrName"), hdrColumn, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") Is DBNull.Value Then
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrEmail", "", hdrColumn, False)
                        Else
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrEmail", dtOdrHdr.Rows(0).Item("odrhdrEodrEmail"), hdrColumn, False)
                        End If
                    End If
                    If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") Then
                        If dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") Is DBNull.Value Then
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrPhone", "", hdrColumn, False)
                        Else
                            mdDBInstString(builder, strDesp1Column, "odrhdrEodrPhone", dtOdrHdr.Rows(0).Item("odrhdrEodrPhone"), hdrColumn, False)
                        End If
                    End If
                End If

                ' NULL is sent as raw SQL NULL, so the column is cleared rather than set to an
                ' empty value.
                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") Is DBNull.Value Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrDpstRefid", "NULL", hdrColumn, True)
                    Else
                        mdDBInstString(builder, strDesp1Column, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), hdrColumn, False)
                    End If
                End If
                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), hdrColumn, False)
                End If
                ' The scheme type from the client table wins; otherwise the entitlement type
                ' worked out above under the key code is used; otherwise 0.
                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), hdrColumn, False)
                Else
                    If clsKeyCode.GetKeyCode = "BkJ8" Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", CInt(nCustomerSchEntitlementType), hdrColumn, False)
                    Else
                        mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", 0, hdrColumn, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvAddr", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvMemo", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrEnd") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEnd", dtOdrHdr.Rows(0).Item("odrhdrEodrEnd"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEnd", 0, hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrPntId") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPntId", dtOdrHdr.Rows(0).Item("odrhdrEodrPntId"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPntId", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrSchdTime") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") IsNot DBNull.Value Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrEodrSchdTime", dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime"), hdrColumn, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrSmsCode") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrSmsCode") IsNot DBNull.Value Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrSmsCode", dtOdrHdr.Rows(0).Item("odrhdrSmsCode"), hdrColumn, False)
                    End If
                End If

                mdDBInstString(builder, strDesp1Column, "tblgrpid", "@tblgrpid", hdrColumn, True)

                strSQL.AppendLine(" Update TOdrDtl set odrdtlIndex=odrdtlid where odrhdrid=@hdrid; ")
                ' The header UPDATE is emitted inside the script's @DtlRowCount>0 block, so it
                ' runs only when the header still has lines after the insert.
                mdSQLTransSet(strSQL, "TOdrHdr", hdrColumn, "odrhdrid=@hdrid")
                strSQL.AppendLine(" end ")
                strSQL.AppendLine(" end else begin ")
                builder = New Text.StringBuilder
                strDesp1Column = New Text.StringBuilder
                hdrColumn = New Text.StringBuilder
                ' An order number containing a comma gets a new odrhdrTblGrp, one above the
                ' highest among unfinished headers (a maximum of 4 gives 5); other numbers get 0.
                If dtOdrHdr.Rows(0).Item("odrhdrOrderNo").ToString.Contains(",") Then
                    strSQL.AppendLine(" select @TblGrp=(ISNULL((Select max(odrhdrTblGrp) From TOdrHdr WHERE odrhdrFinish=0),0)) ")
                    strSQL.AppendLine(" select @TblGrp=@TblGrp + 1 ")
                Else
                    strSQL.AppendLine(" select @TblGrp=(0)")
                End If
                mdDBInstString(builder, strDesp1Column, "odrhdrid", "@hdrid", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrOrderNo", dtOdrHdr.Rows(0).Item("odrhdrOrderNo"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrSvcPercent", dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrPax", dtOdrHdr.Rows(0).Item("odrhdrPax"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrFinish", 0, hdrColumn, False)
                ' When the client has no header time, the server clock supplies it.
                If dtOdrHdr.Rows(0).Item("odrhdrTime") Is DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrTime", "GetDate()", hdrColumn, True)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrTime", dtOdrHdr.Rows(0).Item("odrhdrTime"), hdrColumn, False)
                End If
                mdDBInstString(builder, strDesp1Column, "odrhdrDuration", dtOdrHdr.Rows(0).Item("odrhdrDuration"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrCreateUserDocid", "@docUserNameid", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrKtnSeq", "@odrhdrKtnSeq", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrBillUserDocid", "@docBillUserid", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "odrhdrTblGrp", "@TblGrp", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "cstid", dtOdrHdr.Rows(0).Item("cstid"), hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrPntBill", 0, hdrColumn, False)
                mdDBInstString(builder, strDesp1Column, "odrhdrKtnDtlJump", If(bKtnDtlJump, "1", "0"), hdrColumn, False)
                ' The four discount columns are written together whenever the first of them exists
                ' in the client table.
                If dtOdrHdr.Columns.Contains("odrhdrDiscountAmtBeforeTax") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDiscountAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax"), hdrColumn, False)
                    mdDBInstString(builder, strDesp1Column, "odrhdrDiscountAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax"), hdrColumn, False)
                    mdDBInstString(builder, strDesp1Column, "odrhdrMinusAmtAfterTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax"), hdrColumn, False)
                    mdDBInstString(builder, strDesp1Column, "odrhdrMinusAmtBeforeTax", dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax"), hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrMoney1") AndAlso dtOdrHdr.Rows(0).Item("odrhdrMoney1") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrMoney1", dtOdrHdr.Rows(0).Item("odrhdrMoney1"), hdrColumn, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrMoney2") AndAlso dtOdrHdr.Rows(0).Item("odrhdrMoney2") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrMoney2", dtOdrHdr.Rows(0).Item("odrhdrMoney2"), hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDpstRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrDpstRefid") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDpstRefid", dtOdrHdr.Rows(0).Item("odrhdrDpstRefid"), hdrColumn, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrTblRefNo") AndAlso dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrTblRefNo", dtOdrHdr.Rows(0).Item("odrhdrTblRefNo"), hdrColumn, False)
                End If
                If dtOdrHdr.Columns.Contains("odrhdrCstSchType") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", mdVal(dtOdrHdr.Rows(0).Item("odrhdrCstSchType")), hdrColumn, False)
                Else
                    If clsKeyCode.GetKeyCode = "BkJ8" Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", CInt(nCustomerSchEntitlementType), hdrColumn, False)
                    Else
                        mdDBInstString(builder, strDesp1Column, "odrhdrCstSchType", 0, hdrColumn, False)
                    End If
                End If
                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefid", dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvAddr") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvAddr", dtOdrHdr.Rows(0).Item("odrhdrDvAddr"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvAddr", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrDvMemo") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvMemo", dtOdrHdr.Rows(0).Item("odrhdrDvMemo"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrDvMemo", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrEnd") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEnd", dtOdrHdr.Rows(0).Item("odrhdrEodrEnd"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEnd", 0, hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrRefNo") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefNo", dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrRefNo", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrName") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrName", dtOdrHdr.Rows(0).Item("odrhdrEodrName"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrName", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrEmail") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEmail", dtOdrHdr.Rows(0).Item("odrhdrEodrEmail"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrEmail", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrPhone") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPhone", dtOdrHdr.Rows(0).Item("odrhdrEodrPhone"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPhone", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrPntId") Then
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPntId", dtOdrHdr.Rows(0).Item("odrhdrEodrPntId"), hdrColumn, False)
                Else
                    mdDBInstString(builder, strDesp1Column, "odrhdrEodrPntId", "", hdrColumn, False)
                End If

                If dtOdrHdr.Columns.Contains("odrhdrEodrSchdTime") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") IsNot DBNull.Value Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrEodrSchdTime", dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime"), hdrColumn, False)
                    End If
                End If

                If dtOdrHdr.Columns.Contains("odrhdrSmsCode") Then
                    If dtOdrHdr.Rows(0).Item("odrhdrSmsCode") IsNot DBNull.Value Then
                        mdDBInstString(builder, strDesp1Column, "odrhdrSmsCode", dtOdrHdr.Rows(0).Item("odrhdrSmsCode"), hdrColumn, False)
                    End If
                End If

                mdDBInstString(builder, strDesp1Column, "bchid", "@bchid", hdrColumn, True)
                mdDBInstString(builder, strDesp1Column, "tblgrpid", "@tblgrpid", hdrColumn, True)
                mdSQLTransInsert(strSQL, "TOdrHdr", builder, strDesp1Column)
                strSQL.AppendLine(" end  ")
            End If

            ' Send only: the merged draft header is removed, pax is set for the print headers, and
            ' the print script is appended with the order number stripped of '#'. The print header
            ' type is 6 when bKtnDtlJump is set and 1 otherwise. The print script reads the
            ' variables set above, so it must stay after the detail loop and the header
            ' statements.
            If szCmd = "Send" Then
                strSQL.AppendLine(" IF @DelHdrId>0 BEGIN ")
                mdSQLTransDelete(strSQL, "TOdrHdr", "odrhdrid=@DelHdrId")
                strSQL.AppendLine(" END ")

                ' CInt requires odrhdrPax to hold a value; it becomes pnthdrPax on each new print
                ' header.
                strSQL.AppendLine(" SET @odrhdrPax=" & CInt(dtOdrHdr.Rows(0).Item("odrhdrPax")).ToString())

                strSQL.AppendLine(String.Format(szPntSql, mdSQLMkStr(szOdrBil.Replace("#", "")), If(bKtnDtlJump, 6, 1))) 'Check and save pnt 
            End If

            ' After the commit, the batch returns three result sets. They are the header with its
            ' row version as bigint, the details in odrdtlIndex order with their row version and
            ' mnitmSortRcp, and the print header ids created by this save, which stay empty unless
            ' the command is Send.
            strSQL.AppendLine(" COMMIT TRANSACTION ")

            strSQL.AppendLine(" Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where odrhdrid=@hdrid ")
            strSQL.AppendLine(" Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64, mnitmSortRcp from VOdrDtl LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid where odrhdrid=@hdrid order by odrdtlIndex ")

            strSQL.AppendLine(" Select *  from @PntHdrIDTbl ")

            ' The elapsed time of the batch is logged whenever the fill returns without an
            ' exception, including when the script rolled back.
            Dim dateST As DateTime = Now

            mdSqlComm.mdSQLFillData(strSQL.ToString(), dsReload, Nothing)

            Dim ts As TimeSpan = Now - dateST
            clsCommon.LogException("-----SendSaveOrderNew---TotalMilliseconds--- : " & ts.TotalMilliseconds & " ", Nothing)

        Catch ex As Exception
            ' Rethrows with the command and the line number of the throwing frame; without debug
            ' symbols, GetFileLineNumber gives 0.
            Dim trace As New StackTrace(ex, True)
            Throw New Exception("SendSaveOrderNew - mdSQLFillData-" + szCmd + "- Line: " + trace.GetFrame(0).GetFileLineNumber().ToString + " - " + ex.Message, ex)
        End Try

        Try
            ' A single table means the script stopped on a failure path, and its one value is the
            ' message; the print script's failures return -1, which arrives as that text.
            ' DtlIdDuplicate is replaced by its translated text, and both tables and the full
            ' script are written to the log.
            If dsReload.Tables.Count = 1 Then
                szErr = dsReload.Tables(0).Rows(0).Item(0)
                If szErr = "DtlIdDuplicate" Then
                    szErr = mdTools.mdGetLangString("Global", "DtlIdDuplicate", "")

                    Dim xmlSWr As New IO.StringWriter
                    Dim _strLog As String = "Duplicate Order Detail ID : szCmd=" + szCmd + ", szUserName=" + szUserName + vbCrLf + vbCrLf
                    dtOdrHdr.WriteXml(xmlSWr, XmlWriteMode.IgnoreSchema)
                    _strLog = _strLog + "dtOdrHdr : " + xmlSWr.ToString + vbCrLf + vbCrLf
                    _strLog = _strLog + "------------------------------------------------" + vbCrLf + vbCrLf
                    xmlSWr = New IO.StringWriter
                    dtOdrDtl.WriteXml(xmlSWr, XmlWriteMode.IgnoreSchema)
                    _strLog = _strLog + "dtOdrDtl : " + xmlSWr.ToString + vbCrLf + vbCrLf
                    _strLog = _strLog + "------------------------------------------------" + vbCrLf + vbCrLf
                    _strLog = _strLog + "Script : " + strSQL.ToString + vbCrLf + vbCrLf
                    _strLog = _strLog + "------------------------------------------------" + vbCrLf + vbCrLf
                    clsCommon.LogException(_strLog, Nothing)
                End If
                ' False tells the caller nothing was saved; the ByRef tables keep the changes made
                ' to them in memory.
                bErr = False
                Return bErr
            Else
                ' Columns the client keeps but TOdrHdr does not supply are saved before Clear and
                ' written back after Merge. MissingSchemaAction.Ignore keeps the client schema and
                ' drops extra columns from the reload. NULLs become False or empty strings.
                bSplitBill = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrSplitBill")), False, dtOdrHdr.Rows(0).Item("odrhdrSplitBill"))
                Dim bMultiTableBill As Boolean = If(IsDBNull(dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill")), False, dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill"))
                Dim strcstDispName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("cstDispName")), "", dtOdrHdr.Rows(0).Item("cstDispName"))
                Dim strBillUserName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("BillUserName")), "", dtOdrHdr.Rows(0).Item("BillUserName"))
                Dim strCreateUserName As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("CreateUserName")), "", dtOdrHdr.Rows(0).Item("CreateUserName"))
                Dim strTableNo As String = If(IsDBNull(dtOdrHdr.Rows(0).Item("TableNo")), "", dtOdrHdr.Rows(0).Item("TableNo"))
                dtOdrHdr.Clear()
                dtOdrHdr.Merge(dsReload.Tables(0), False, MissingSchemaAction.Ignore)
                dtOdrHdr.Rows(0).Item("odrhdrSplitBill") = bSplitBill
                dtOdrHdr.Rows(0).Item("odrhdrMultiTableBill") = bMultiTableBill
                dtOdrHdr.Rows(0).Item("cstDispName") = strcstDispName
                dtOdrHdr.Rows(0).Item("BillUserName") = strBillUserName
                dtOdrHdr.Rows(0).Item("CreateUserName") = strCreateUserName
                dtOdrHdr.Rows(0).Item("TableNo") = strTableNo

                ' For an e-order reference, the external service is told either that the order has
                ' ended (odrhdrEodrEnd 1) or which table and header it now belongs to. Errors here
                ' are only logged, because the data is already committed.
                If dtOdrHdr.Columns.Contains("odrhdrEodrRefid") AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                    Try
                        If mdVal(dtOdrHdr.Rows(0).Item("odrhdrEodrEnd")) = 1 Then
                            clsApiSvc.SetTrnHdrDate(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), mdConst.enumEOrder_SetTransDate.EndDate)
                        Else
                            clsApiSvc.SetHdrRefId(dtOdrHdr.Rows(0).Item("odrhdrEodrRefid"), strTableNo, dtOdrHdr.Rows(0).Item("odrhdrid"))
                        End If
                    Catch ex As Exception
                        clsCommon.LogException("subSendSaveOrderNew.SetHdrRefId.Error : ", ex)
                    End Try
                End If

                ' The detail table and the row-version table are both replaced with the reloaded
                ' details, so new ids, print fields and row versions reach the client.
                dtOdrDtl.Clear()
                dtOdrDtl.Merge(dsReload.Tables(1), True, MissingSchemaAction.Ignore)

                dtOdrDtlRowVersion.Clear()
                dtOdrDtlRowVersion.Merge(dsReload.Tables(1), True, MissingSchemaAction.Ignore)

                ' New print header ids are appended to the list, which is not cleared first, so
                ' earlier entries stay.
                For i As Integer = 0 To dsReload.Tables(2).Rows.Count - 1
                    lstPntHdrid.Add(dsReload.Tables(2).Rows(i).Item(0))
                Next

                ' True signals a committed save whose results have been merged back.
                bErr = True
            End If
        Catch ex As Exception
            Dim trace As New StackTrace(ex, True)
            Throw New Exception("SendSaveOrderNew - Data set -" + szCmd + "- Line: " + trace.GetFrame(0).GetFileLineNumber().ToString + " - " + ex.Message, ex)
        End Try

        ' bErr is True here only after the reload has been merged successfully.
        Return bErr
    End Function
End Class
