' Gathers report data and sends reports to the printer. Each Rpt_ method first fills the shared
' _dsPnt dataset in one of two ways: it runs a query through SQL_StockMovingReport or
' SQL_Financial, or it takes a DataSet from the caller. It then records the report kind, style and
' title in shared fields. Only then does it read the TPntInfo table, and it calls StartPrint only
' when the first row names a non-empty device in piDevName; with no row, a null or an empty name
' it returns without printing. The stock moving report builds one multi-statement T-SQL batch that
' collects item movements into table variables and returns per-item sums.
Imports DevExpress
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms


Partial Public Class clsPrintPOS

#Region "Stock Moving Report"

    ''' <summary>
    ''' Returns one T-SQL batch as text, not data; the caller runs it, and the last SELECT gives one
    ''' row per stock item. nKtnid of 0 means all kitchens, and any other value limits each query to
    ''' that kitchen. bchid limits the movement rows and the item rows to one branch. The numbers
    ''' are concatenated into the text, so the kitchen and branch values appear literally in the
    ''' SQL.
    ''' </summary>
    Public Function SQLStoreTransListSummary(ByVal dtFrom As DateTime, _
                                             ByVal dtTo As DateTime, _
                                             ByVal nKtnid As Integer, _
                                             ByVal bchid As Integer, _
                                             ByVal bSchTime As Boolean) As String

        ' A "to" time at minute 59 is stretched to the end of that minute, so 23:59 becomes
        ' 23:59:59.999 and the whole minute is counted. A "from" time at minute 59 is moved to the
        ' start of that minute, so the whole minute is counted there too.
        If (dtFrom.Minute = 59) Then
            dtFrom = New DateTime(dtFrom.Year, dtFrom.Month, dtFrom.Day, dtFrom.Hour, dtFrom.Minute, 0, 0)
        End If
        If (dtTo.Minute = 59) Then
            dtTo = New DateTime(dtTo.Year, dtTo.Month, dtTo.Day, dtTo.Hour, dtTo.Minute, 59, 999)
        End If

        Dim dtNewFrom As DateTime
        Dim dtNewTo As DateTime
        ' When bSchTime is True the bounds are used as given, after the minute-59 adjustment.
        ' Otherwise each bound goes through clsCommon.GetDayShiftedTime, with True for the start
        ' and False for the end, and the results become @dtFrom and @dtTo.
        If (bSchTime = True) Then 'true if use batch and shiftday
            dtNewFrom = dtFrom
            dtNewTo = dtTo
        Else
            dtNewFrom = clsCommon.GetDayShiftedTime(dtFrom, True)
            dtNewTo = clsCommon.GetDayShiftedTime(dtTo, False)
        End If

        Dim szSQL As String
        Dim szKitchen As String
        ' A ktnid of 0 turns the kitchen filter off by leaving szKitchen empty. Otherwise the text
        ' is appended after each WHERE clause that uses it; for example nKtnid 3 adds " and
        ' ktnid=3" to the item-id insert, the three movement inserts and the final select.
        If (nKtnid = 0) Then
            szKitchen = ""
        Else
            szKitchen = " and ktnid=" & nKtnid
        End If

        Dim szDateFilter As String
        ' BETWEEN includes both ends, so a transaction stamped exactly at @dtTo, such as the
        ' 59.999 end set above, is counted in the period.
        szDateFilter = " StoTransCreateDate between @dtFrom and  @dtTo "

        Dim szQSQL As String
        ' Each column is a subquery tied to sia.stoitmid that sums the matching rows of one table
        ' variable. ISNULL turns an empty sum into 0, so an item with no rows of a type shows 0,
        ' not NULL. CF sums every movement before @dtFrom and BL every movement up to @dtTo, so
        ' for one item BL minus CF equals the net of its movements inside the period.
        szQSQL = " (select ISNULL(SUM(StoTransQty),0)   from @OutTblCF where  stoitmid=sia.stoitmid)  as [CF] "
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTblBL where  stoitmid=sia.stoitmid)  as [BL] "
        ' Sales and dine-out sales are negated, so TransInvQty shows the opposite of their stored
        ' sign; stored quantities of -2 and -1 give 3. StoReleaseQty below is negated the same
        ' way, while the other columns keep the stored sign.
        szQSQL = szQSQL & ", (select -ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.SalesInvoice & " or StoTransType=" & mdConst.enumStoTransType.DineOutSales & ")  and stoitmid=sia.stoitmid)  as [TransInvQty]"
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.Void & " or StoTransType=" & mdConst.enumStoTransType.DineOutVoid & ")  and stoitmid=sia.stoitmid)  as [TransVoidQty]"
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.RefundSales & " or StoTransType=" & mdConst.enumStoTransType.DineOutRefund & ")  and stoitmid=sia.stoitmid)  as [TransRefundQty]"
        ' TransRecvQty adds five types in one column: GoodRecv, PurchaseReturn, CheckDespatchAdd,
        ' PurchVoid and SalesTakeInAdd. Each part is summed by its own subquery and wrapped in
        ' ISNULL, because in SQL one NULL part would make the whole sum NULL.
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.GoodRecv & " or StoTransType=" & mdConst.enumStoTransType.PurchaseReturn & ") and stoitmid=sia.stoitmid)+(select ISNULL(ISNULL(SUM(StoTransQty),0) ,0)   from @OutTbl where  StoTransType=" & mdConst.enumStoTransType.CheckDespatchAdd & " and stoitmid=sia.stoitmid)+((select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  StoTransType=" & mdConst.enumStoTransType.PurchVoid & " and stoitmid=sia.stoitmid)+(select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  StoTransType=" & mdConst.enumStoTransType.SalesTakeInAdd & " and stoitmid=sia.stoitmid))  as [TransRecvQty]"
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  StoTransType=" & mdConst.enumStoTransType.ItemSeverance & " and stoitmid=sia.stoitmid)  as [TransAdjQty]"
        ' The transfer and deposit columns each sum two transaction types with their stored signs,
        ' so each column holds the net of both types.
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.StoreTransferred & " or StoTransType=" & mdConst.enumStoTransType.StoreTransferIn & ") and stoitmid=sia.stoitmid)  as [TransferQty]"
        szQSQL = szQSQL & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.StockDeposit & " or StoTransType=" & mdConst.enumStoTransType.StoreDepositIn & ") and stoitmid=sia.stoitmid)  as [StoDpstQty]"
        szQSQL = szQSQL & ", (select -ISNULL(SUM(StoTransQty),0)   from @OutTbl where  (StoTransType=" & mdConst.enumStoTransType.StockRelease & " or StoTransType=" & mdConst.enumStoTransType.StoreReleaseOut & ") and stoitmid=sia.stoitmid)  as [StoReleaseQty]"

        ' The whole string must run as one batch: the table variables and @dtFrom, @dtTo and
        ' @bchid exist only within it, and every later statement reads them.
        szSQL = " DECLARE @StoItmidTbl TABLE (stoitmid int); " & vbCrLf
        szSQL = szSQL & " DECLARE @dtFrom datetime;  " & _
                 " DECLARE @dtTo datetime; " & _
                "DECLARE @bchid int; " & vbCrLf
        ' Both bounds are formatted once by mdDBUtil.mdSQLDateTime into variables, so the item
        ' list, the period table and the CF and BL cut-offs all use the same instants.
        szSQL = szSQL & " Set @dtFrom=" & mdDBUtil.mdSQLDateTime(dtNewFrom, True) & vbCrLf
        szSQL = szSQL & " Set @dtTo=" & mdDBUtil.mdSQLDateTime(dtNewTo, True) & vbCrLf
        szSQL = szSQL & " Set @bchid=" & bchid & vbCrLf

        'Insert related stoitmid into @StoItmidTbl
        szSQL = szSQL & " INSERT INTO @StoItmidTbl(stoitmid) (select distinct stoitmid from VStoTrans where " & szDateFilter & " " & szKitchen & " ); " & vbCrLf

        ' Three table variables with the same columns hold the branch's movements for different
        ' windows: @OutTbl within the period, @OutTblCF before @dtFrom, and @OutTblBL up to and
        ' including @dtTo. These rows come from TStoTrans, while the item list above came from
        ' VStoTrans without a branch filter.
        szSQL = szSQL & " DECLARE @OutTbl TABLE (StoTransQty float, StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf
        szSQL = szSQL & " DECLARE @OutTblCF TABLE (StoTransQty float, StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf
        szSQL = szSQL & " DECLARE @OutTblBL TABLE (StoTransQty float, StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf
        szSQL = szSQL & " INSERT INTO @OutTbl (StoTransQty, StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid) " & vbCrLf
        ' The join to @StoItmidTbl limits movement rows to items that moved in the period.
        ' @OutTblCF and @OutTblBL below use the same join, so history before the period is loaded
        ' only for those items.
        szSQL = szSQL & " (select StoTransQty, StoTransType,StoTransCreateDate,vtf.stoitmid,stoadjid,mnitmid from TStoTrans vtf RIGHT OUTER JOIN @StoItmidTbl stidt on vtf.stoitmid=stidt.stoitmid where bchid=@bchid and " & szDateFilter & "   " & szKitchen & ")" & vbCrLf

        szSQL = szSQL & " INSERT INTO @OutTblCF (StoTransQty, StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid)  " & vbCrLf
        szSQL = szSQL & " (select StoTransQty, StoTransType,StoTransCreateDate,vtf.stoitmid,stoadjid,mnitmid from TStoTrans vtf RIGHT OUTER JOIN @StoItmidTbl stidt on vtf.stoitmid=stidt.stoitmid where bchid=@bchid and StoTransCreateDate<@dtFrom   " & szKitchen & ")" & vbCrLf

        szSQL = szSQL & " INSERT INTO @OutTblBL (StoTransQty, StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid) " & vbCrLf
        szSQL = szSQL & " (select StoTransQty, StoTransType,StoTransCreateDate,vtf.stoitmid,stoadjid,mnitmid from TStoTrans vtf RIGHT OUTER JOIN @StoItmidTbl stidt on vtf.stoitmid=stidt.stoitmid where  bchid=@bchid and StoTransCreateDate<=@dtTo   " & szKitchen & ")" & vbCrLf
        ' Item details come from VStoItmAcc for the branch with stoitmType 0, joined to the item
        ' list, so only items with a movement in the period are reported, sorted by kitchen name,
        ' category and item name. Example: an item with 10 before the period, a receipt stored as
        ' +5 and a sale stored as -3 inside it gives CF 10, TransRecvQty 5, TransInvQty 3 and BL
        ' 12.
        szSQL = szSQL & " select sia.stoitmid,stoitmCode,stoitmName,stoitmBarCode,stoitmPLU,stoitmCatName,ktnName,itmgrpName,itmtypeName,cstsprDisp,stoitmMvAvg,stoitmCatDesp,itmgrpDesp,bchid,bchinfoCode,bchinfoName,cstsprName, " & szQSQL & " from VStoItmAcc sia RIGHT OUTER JOIN @StoItmidTbl stidt on sia.stoitmid=stidt.stoitmid where  bchid=@bchid and  stoitmType=0 " & szKitchen & "  Order by ktnName,stoitmCatName,stoitmName " & vbCrLf

        Return szSQL
    End Function

    ''' <summary>
    ''' Sends three queries in one call: the company rows, the print-settings row for this machine
    ''' (piType 1, matched on the machine name escaped by mdSQLMkStr), and the stock summary for all
    ''' kitchens (kitchen 0) and the branch in gnBchid. The result sets arrive as Tables 0, 1 and 2
    ''' in that order.
    ''' </summary>
    Public Sub SQL_StockMovingReport(ByVal _Parent As Object, _
                              ByVal nType As Integer, _
                              ByVal dtFrom As DateTime, _
                              ByVal dtTo As DateTime, _
                              ByVal bSchTime As Boolean)

        Dim dsTmp As New DataSet
        Dim szSQL As String
        szSQL = " select  * from TCompany; " & vbCrLf
        szSQL = szSQL & " Select * from TPntInfo where piType=1 AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'; " & vbCrLf
        szSQL = szSQL & SQLStoreTransListSummary(dtFrom, dtTo, 0, gnBchid, bSchTime)
        mdSqlComm.mdSQLFillData(szSQL, dsTmp, Nothing)

        ' The tables are renamed because later code looks them up by name; the Rpt_ methods read
        ' "TPntInfo" from _dsPnt, so that name must match. _dtCompInfo refers to the company
        ' table.
        _dtCompInfo = dsTmp.Tables(0)
        dsTmp.Tables(0).TableName = "TCompany"
        dsTmp.Tables(1).TableName = "TPntInfo"
        dsTmp.Tables(2).TableName = "TMoving"

        ' _dsPnt is shared state: each Rpt_ method replaces it, so it holds whichever report was
        ' filled last.
        _dsPnt = dsTmp

    End Sub
    ''' <summary>
    ''' Fills the data first, then sets the style, report kind and title fields, and prints only if
    ''' this machine's TPntInfo row names a device. With no row for the machine the method ends
    ''' quietly after the query, with nothing printed and no error raised.
    ''' </summary>
    Public Sub Rpt_StockMovingReport(ByVal _Parent As Object, _
                                     ByVal nType As Integer, _
                                 ByVal szPrintTitle As String, _
                                 ByVal dtFrom As DateTime, _
                                 ByVal dtTo As DateTime, _
                                 ByVal bSchTime As Boolean)
        SQL_StockMovingReport(_Parent, nType, dtFrom, dtTo, bSchTime)
        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.StockMovingReport
        _szPrintTitle = szPrintTitle

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            ' The DBNull test must come before the string comparison, so that comparison only ever
            ' sees a real value. A null or empty device name leaves the report unprinted.
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            ' _szPntName is set just before StartPrint, so the device name and the fields set
            ' above are all in place when printing starts.
            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

#End Region

#Region "Date Financial"

    ''' <summary>
    ''' Calls SQL_Financial with batch 0, an empty machine name, the two dates, a batch-from of 0
    ''' and bEOD False. Like the other Rpt_ methods, it relies on that call leaving a "TPntInfo"
    ''' table in _dsPnt, which is read right after.
    ''' </summary>
    Public Sub Rpt_Financial_Date(ByVal _Parent As Object, _
                     ByVal nType As Integer, _
                     ByVal szPrintTitle As String, _
                     ByVal dtFrom As Date, _
                     ByVal dtTo As Date)

        SQL_Financial(_Parent, nType, 0, "", dtFrom, dtTo, 0, False)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptFinancial
        _szPrintTitle = szPrintTitle

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If

    End Sub
#End Region

#Region "Date Captain Summary"

    ''' <summary>
    ''' Makes the same data call as Rpt_Financial_Date but uses the RptCaptainDesp1List print kind.
    ''' lstUser is stored in _lstUserName before StartPrint, so the user list is set when printing
    ''' starts.
    ''' </summary>
    Public Sub Rpt_CaptainDesp1List_Date(ByVal _Parent As Object, _
                                    ByVal nType As Integer, _
                                    ByVal szPrintTitle As String, _
                                    ByVal dtFrom As Date, _
                                    ByVal dtTo As Date, _
                                    ByVal lstUser As List(Of String))

        SQL_Financial(_Parent, nType, 0, "", dtFrom, dtTo, 0, False)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptCaptainDesp1List
        _szPrintTitle = szPrintTitle
        _lstUserName = lstUser

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If
            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If
            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

    'Captain desp1&list summary mode report
    Public Sub Rpt_CaptainDesp1List_Chr(ByVal _Parent As Object, _
                               ByVal nType As Integer, _
                               ByVal szPrintTitle As String, _
                               ByVal nBatch As Integer, _
                               ByVal nBatchFrom As Integer, _
                               ByVal szMachineName As String, _
                               ByVal bEOD As Boolean, _
                               ByVal lstUser As List(Of String))

        ' An nBatchFrom of -1 with bEOD makes the method find the start batch itself: the
        ' CashierOpen transaction with a batch below nBatch that has the highest chrtrndbid. For
        ' example, with nBatch 12 and opens recorded in batches 7 and 9, the one in 9 inserted
        ' last, nBatchFrom becomes 9.
        If (bEOD = True) AndAlso (nBatchFrom = -1) Then
            Dim dsSQL As New DataSet
            Dim szSQL As String

            szSQL = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & nBatch & " and chrtrnType=" & mdConst.enumChrTransType.CashierOpen & " order by chrtrndbid desc "
            mdSqlComm.mdSQLFillData(szSQL, dsSQL, Nothing)

            ' With no earlier open, or a NULL batch, nBatchFrom falls back to 0. Any other
            ' nBatchFrom, or bEOD False, passes through unchanged.
            If (dsSQL.Tables(0).Rows.Count = 0) OrElse (dsSQL.Tables(0).Rows(0).Item(0) Is DBNull.Value) Then
                nBatchFrom = 0
            Else
                nBatchFrom = dsSQL.Tables(0).Rows(0).Item(0)
            End If

        End If
        ' The date arguments are Nothing, which Visual Basic converts to the default Date value;
        ' only the batch range, machine name and bEOD carry values from the caller.
        SQL_Financial(_Parent, nType, nBatch, szMachineName, Nothing, Nothing, nBatchFrom, bEOD)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptCaptainDesp1List
        _szPrintTitle = szPrintTitle
        _lstUserName = lstUser
        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

#End Region

#Region "Date Captain Category"
    ''' <summary>
    ''' Date version of the category report: same SQL_Financial arguments as Rpt_Financial_Date,
    ''' differing only in the RptCaptainCategory print kind.
    ''' </summary>
    Public Sub Rpt_CaptainCategory_Date(ByVal _Parent As Object, _
                                   ByVal nType As Integer, _
                                   ByVal szPrintTitle As String, _
                                   ByVal dtFrom As Date, _
                                   ByVal dtTo As Date)

        SQL_Financial(_Parent, nType, 0, "", dtFrom, dtTo, 0, False)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptCaptainCategory
        _szPrintTitle = szPrintTitle

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If

    End Sub

    'captain category report
    Public Sub Rpt_CaptainCategory_Chr(ByVal _Parent As Object, _
                              ByVal nType As Integer, _
                              ByVal szPrintTitle As String, _
                              ByVal nBatch As Integer, _
                              ByVal nBatchFrom As Integer, _
                              ByVal szMachineName As String, _
                              ByVal bEOD As Boolean)


        ' Same start-batch lookup as Rpt_CaptainDesp1List_Chr: with bEOD and -1, nBatchFrom
        ' becomes the most recently inserted earlier CashierOpen batch, or 0 if there is none.
        If (bEOD = True) AndAlso (nBatchFrom = -1) Then
            Dim dsSQL As New DataSet
            Dim szSQL As String

            szSQL = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & nBatch & " and chrtrnType=" & mdConst.enumChrTransType.CashierOpen & " order by chrtrndbid desc "
            mdSqlComm.mdSQLFillData(szSQL, dsSQL, Nothing)

            If (dsSQL.Tables(0).Rows.Count = 0) OrElse (dsSQL.Tables(0).Rows(0).Item(0) Is DBNull.Value) Then
                nBatchFrom = 0
            Else
                nBatchFrom = dsSQL.Tables(0).Rows(0).Item(0)
            End If

        End If

        ' Unlike Rpt_CaptainDesp1List_Chr, this report takes no user list, so _lstUserName is not
        ' set here.
        SQL_Financial(_Parent, nType, nBatch, szMachineName, Nothing, Nothing, nBatchFrom, bEOD)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptCaptainCategory
        _szPrintTitle = szPrintTitle
        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

#End Region

#Region "Log report"

    ''' <summary>
    ''' The log report uses the same date-based SQL_Financial call as the financial and captain date
    ''' reports, differing only in the RptLog print kind.
    ''' </summary>
    Public Sub Rpt_PntLog(ByVal _Parent As Object, _
                                     ByVal nType As Integer, _
                                 ByVal szPrintTitle As String, _
                                 ByVal dtFrom As DateTime, _
                                 ByVal dtTo As DateTime)

        SQL_Financial(_Parent, nType, 0, "", dtFrom, dtTo, 0, False)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptLog
        _szPrintTitle = szPrintTitle

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

#End Region

#Region "Group Financial Report"
    ''' <summary>
    ''' Batch version of the financial report for one batch on one cashier machine. The batch-from
    ''' is fixed at 0 and bEOD at False, so no start-batch lookup happens here.
    ''' </summary>
    Public Sub Rpt_Financial_Chr(ByVal _Parent As Object, _
                                 ByVal nType As Integer, _
                                 ByVal szPrintTitle As String, _
                                 ByVal nBatch As Integer, _
                                 ByVal szCashierMachineName As String)

        SQL_Financial(_Parent, nType, nBatch, szCashierMachineName, Nothing, Nothing, 0, False)

        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.RptFinancial
        _szPrintTitle = szPrintTitle

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If

    End Sub
#End Region

#Region "Good Receive"

    ''' <summary>
    ''' Prints a dataset built by the caller instead of running a query. The caller must supply
    ''' company data as Tables(0) and a table named "TPntInfo", or the lookup below fails. This
    ''' method also sets _Parent and leaves the title and style fields as they are.
    ''' </summary>
    Public Sub Rpt_GoodRecv(ByVal objParent As Object, _
                            ByVal dsRef As DataSet)

        _Parent = objParent
        _dsPnt = dsRef
        _enumPntType = mdConst.enumPntDrw.RptGoodRecv
        _dtCompInfo = dsRef.Tables(0)

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()

        End If

    End Sub

#End Region

#Region "Item Delete After Send Audit"

    ''' <summary>
    ''' Also prints a caller-built dataset, and only "TPntInfo" is read here. _dtCompInfo and
    ''' _Parent are not set, so they keep whatever an earlier call stored.
    ''' </summary>
    Public Sub Rpt_DeleteItemAfterSendAudit(ByVal szPrintTitle As String, _
                                           ByVal dsAudit As DataSet)

        _enumPntType = mdConst.enumPntDrw.DeleteItemAfterSendAudit
        _szPrintTitle = szPrintTitle
        _dsPnt = dsAudit

        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If

            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If

            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If

    End Sub

#End Region

End Class
