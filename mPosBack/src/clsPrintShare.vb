' Builds the data for bills, receipts, deposit receipts, kitchen tickets and kitchen or order
' lists from SQL Server order and transaction tables, and hands it to the POS or report printers.
' Bills run through PrintBill, PrintMultipleBill and subMultipleBill. GetGrpID widens the order
' list to whole table groups, one batched query returns headers, lines and settings that are read
' by position, totals are written onto the first VTrnFull row, and clsPrintPOS prints. Receipts
' and kitchen tickets are split the same way: subPrintRcp and subPrintKtn build a DataSet of named
' tables, and PrintRcp or PrintKtn picks the printer and layout. ConvertPriceName and
' ConvertPropName turn stored price and property codes into kitchen and receipt text.
' PrinterIsExist, with PrinterIsNetwork and PrinterMapping, resolves printer names and may rewrite
' them through ByRef arguments, while subMultipleBill also overwrites several mdConst settings
' that other code reads.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Management
Imports PrintSystemLibrary = System.Printing

''' <summary>
''' Every member is Shared, so the class holds no per-instance state; the only shared field is the
''' grouping query text, and settings read while billing are pushed into mdConst globals rather than
''' kept here.
''' </summary>
Public Class clsPrintShare
    ''' <summary>
    ''' Appends one RptOther row to the given table with the reference text in Str01 and the count
    ''' suffixed by " pcs" in Str02, e.g. nRef 3 gives "3 pcs"; the row is added at once, so the
    ''' caller's table grows by one row per call.
    ''' </summary>
    Public Shared Sub AddAmount(ByVal dtOther As dsRpt.RptOtherDataTable, ByVal szRef As String, ByVal nRef As Integer)
        Dim drOther As dsRpt.RptOtherRow
        drOther = dtOther.NewRptOtherRow
        drOther.Str01 = szRef
        drOther.Str02 = nRef & " pcs"
        dtOther.Rows.Add(drOther)
    End Sub
    ''' <summary>
    ''' Query template for String.Format with the order header id in {0}. When that header has a
    ''' table group above zero, it returns every unfinished header (odrhdrFinish=0) in the same
    ''' group. Otherwise it returns just the given id, and that includes a NULL group or an id with
    ''' no header row. The XML literal with CDATA only holds the multi-line SQL text.
    ''' </summary>
    Public Shared szSQL_GetGrpTblID As String = <a><![CDATA[

DECLARE @HdridTbl TABLE (odrhdrid int )
declare @odrhdrid int
declare @odrhdrTblGrp int
set @odrhdrid={0}
set @odrhdrTblGrp=(select odrhdrTblGrp from TOdrHdr where odrhdrid=@odrhdrid)
if(@odrhdrTblGrp>0) begin
	INSERT INTO  @HdridTbl(odrhdrid) 
	(select odrhdrid from TOdrHdr where odrhdrTblGrp=@odrhdrTblGrp and odrhdrFinish=0)
end else begin
	INSERT INTO  @HdridTbl(odrhdrid) VALUES(@odrhdrid)
end
select * from @HdridTbl

        ]]></a>.Value
    ''' <summary>
    ''' Expands the caller's list in place so that it names every unfinished order in the table
    ''' groups of the listed orders. Returns True on every path; failures surface as exceptions from
    ''' the fill.
    ''' </summary>
    Public Shared Function GetGrpID(ByVal lstOdrhdrid As List(Of Integer)) As Boolean
        Dim szSql As String
        Dim dt As New DataTable
        Dim i As Integer
        ' Runs the template once per id. The same table is passed to every fill, and the next loop
        ' rebuilds the list from whatever rows that table ends up holding.
        For i = 0 To lstOdrhdrid.Count - 1
            szSql = String.Format(szSQL_GetGrpTblID, lstOdrhdrid.Item(i))
            mdSqlComm.mdSQLFillData(szSql, dt, Nothing)
        Next
        ' The caller's own list object is cleared and refilled, so anyone holding it sees the
        ' expanded set; Contains drops ids reached from more than one input. Example: input {5},
        ' where order 5 shares group 2 with unfinished order 7, yields {5, 7}.
        lstOdrhdrid.Clear()
        For i = 0 To dt.Rows.Count - 1
            If Not lstOdrhdrid.Contains(CInt(dt.Rows(i).Item("odrhdrid"))) Then lstOdrhdrid.Add(CInt(dt.Rows(i).Item("odrhdrid")))
        Next
        Return True
    End Function
    ''' <summary>
    ''' Convenience overload: appends one id to the given list and expands it like the list form, so
    ''' the list also keeps any ids it already held.
    ''' </summary>
    Public Shared Function GetGrpID(ByVal odrhdrid As Integer, ByVal lstOdrhdrid As List(Of Integer)) As Boolean
        lstOdrhdrid.Add(odrhdrid)
        Return GetGrpID(lstOdrhdrid)
    End Function

    ''' <summary>
    ''' Builds the bill data for the listed orders and, when a printer name was resolved, prints it
    ''' through clsPrintPOS without posting chat messages. On success the result is the XML of a new
    ''' empty DataSet. On any exception the error is logged under "PrintBill" and the string "Error
    ''' : PrintBill" is returned instead of throwing.
    ''' </summary>
    Public Shared Function PrintMultipleBill(ByVal lstOdrhdrid As List(Of Integer), ByVal szUsrName As String, ByVal fParent As Object, ByVal dtOdrHdr As DataTable, ByVal nReceiptType As mdConst.enumReceiptPaperType, ByVal szBmpFile As String, ByVal szMerchantCode As String, ByVal decDepositAmt As Decimal) As String
        Dim szXMLReturn As String = ""
        Try
            Dim ds As DataSet
            Dim szPrinterName As String = ""
            Dim szTblNo As String = ""
            ' szPrinterName and szTblNo come back ByRef. The first is the printer chosen from the
            ' user or PC settings, possibly rewritten by the printer lookup; the second is the
            ' comma-joined order numbers of every billed order.
            ds = subMultipleBill(lstOdrhdrid, szUsrName, szPrinterName, szTblNo, dtOdrHdr, nReceiptType, szBmpFile, szMerchantCode, decDepositAmt)
            ' An empty name skips printing. This also covers subMultipleBill returning Nothing
            ' when neither a printer nor an image file was given, so ds is never touched in that
            ' case.
            If szPrinterName <> "" Then
                Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                clsPrintPOS.RcpPrint(ds, ds.Tables(0), szPrinterName, False, szTblNo, nReceiptType, szBmpFile, szMerchantCode)
            End If
            Dim dsXMLReturn As New DataSet
            szXMLReturn = dsXMLReturn.GetXml
        Catch ex As Exception
            clsCommon.LogException("PrintBill", ex)
            szXMLReturn = "Error : PrintBill"
        End Try
        Return szXMLReturn
    End Function
    ''' <summary>
    ''' Single-order entry point; subMultipleBill still widens the list to the order's whole
    ''' unfinished table group, so one call can print several orders on one bill.
    ''' </summary>
    Public Shared Function PrintBill(ByVal odrhdrid As Integer, ByVal szUsrName As String, ByVal fParent As Object, ByVal dtOdrHdr As DataTable, Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, Optional ByVal szBmpFile As String = "", Optional ByVal szMerchantCode As String = "", Optional ByVal decDepositAmt As Decimal = 0) As String
        Dim lstOdrhdrid As New List(Of Integer)(1)
        lstOdrhdrid.Add(odrhdrid)
        Return PrintMultipleBill(lstOdrhdrid, szUsrName, fParent, dtOdrHdr, nReceiptType, szBmpFile, szMerchantCode, decDepositAmt)
    End Function

    ''' <summary>
    ''' Core bill builder. It widens the order list to whole table groups, then pulls headers, lines
    ''' and settings in one batched query and flags the headers as bill-printed. It returns a
    ''' DataSet of Company, VTrnFull and RptOther, with per-line receipt rows, inserted discount
    ''' rows and header totals on the first VTrnFull row. Returns Nothing when there is neither a
    ''' printer name nor an image file; other problems are thrown.
    ''' </summary>
    Public Shared Function subMultipleBill(ByVal lstOdrhdrid As List(Of Integer), ByVal szUsrName As String, ByRef szPrinterName As String, ByRef szTblNo As String, ByVal dtOdrHdr As DataTable, ByVal nReceiptType As mdConst.enumReceiptPaperType, ByVal szBmpFile As String, ByVal szMerchantCode As String, ByVal decDepositAmt As Decimal) As DataSet
        Dim szSQL As String = ""
        Dim fullTrn As New dsRpt.VTrnFullDataTable
        Dim ds As New DataSet   'ds is for source data table
        Dim dsXML As New DataSet
        Dim szServiceType As String = ""
        Dim szGST As String = ""
        Dim szWhere As String = ""
        Dim i As Integer
        Dim dtCompany As New dsRpt.CompanyDataTable
        Dim dt As DataTable
        Dim drFullTrn As DataRow
        Dim OtherTextRow As dsRpt.RptOtherRow
        Dim dtOther As New dsRpt.RptOtherDataTable
        Dim dNetSST As Decimal = 0, dNetSvc As Decimal = 0, dNetGST As Decimal = 0
        Dim bShowZeroAmtPropOnRcp As Boolean = False

        Try

            ' Widening happens first and in place, so the WHERE clause, the row-version copy and
            ' the caller's list all cover the whole group.
            GetGrpID(lstOdrhdrid)


            ' Builds an OR chain such as "odrhdrid=5 OR odrhdrid=7"; the same text filters the
            ' header, detail, row-version and update statements.
            For i = 0 To lstOdrhdrid.Count - 1
                If szWhere <> "" Then
                    szWhere += " OR "
                End If
                szWhere += "odrhdrid=" & lstOdrhdrid.Item(i)

            Next

            ' Result 0: the order headers, with the rowversion cast to bigint so it fits an
            ' ordinary numeric column.
            szSQL = szSQL &
                String.Concat(
                    " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from VOdrHdr where ", szWhere, "; ")


            ' Result 1: the detail lines. Lines in combo groups come before ungrouped ones, and
            ' parents come before children within a group. Next, items with a receipt sort value
            ' come before those without, since ISNULL(mnitmSortRcp*0,1) is 0 for any non-null
            ' value and 1 for NULL. Last come the sort value and the entry index.
            szSQL = szSQL &
                String.Concat(
                    " Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64 from VOdrDtl left join TMnItem on VOdrDtl.mnitmid=TMnItem.mnitmid where ", szWhere, " order by odrhdrid,CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END,odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(mnitmSortRcp*0,1),mnitmSortRcp,odrdtlIndex; ")

            ' Result 2 returns no rows; it only carries the VTrnFull column layout, which fullTrn
            ' gets by merging it.
            szSQL = szSQL &
                String.Concat(
                    " Select top 0 * from VTrnFull; ")

            ' Results 3 and 4 are read later into mdConst.gdecTaxFee and mdConst.gdecSvcChgFee.
            szSQL = szSQL &
                String.Concat(
                    " Select comFloat  from TCommon where comid=", 2, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comFloat,comString  from TCommon where comid=", 3, "; ")
            ' Result 5: the device registered for this PC with piType 1, used only when the user
            ' has no printer of their own (result 13).
            szSQL = szSQL &
                String.Concat(
                    " Select piDevName from TPntInfo where piType=", 1, " AND piPCName=N'", mdDBUtil.mdSQLMkStr(Environment.MachineName), "'; ")
            ' Result 6: company details, merged into the Company table of the returned set.
            szSQL = szSQL &
                String.Concat(
                    " Select * from TCompany; ")
            ' Results 7 to 11 are read by position: 7 sets gbUseGST, 8 sets gbTaxInclusive and 11
            ' sets gbAutoSvcFee. Adding or removing a statement anywhere in this batch shifts
            ' every later index.
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 85, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 100, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 21, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 0, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 25, "; ")
            ' Result 12: current row versions of the billed headers, copied into the caller's
            ' dtOdrHdr.
            szSQL = szSQL &
                String.Concat(
                    " Select odrhdrid, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where  ", szWhere, "; ")
            ' Result 13: the signed-in user's own printer, which takes priority over the PC
            ' printer.
            szSQL = szSQL &
                String.Concat(
                    " Select usrPrinterName from TUser where usrName=N'", mdDBUtil.mdSQLMkStr(szUsrName), "'; ")
            ' Results 14, 15 and 16 set gbUseSST, the zero-amount property flag and
            ' gnRoundAmtType.
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32  from TCommon where comid=", 155, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32 from TCommon where comid=", 156, "; ")
            szSQL = szSQL &
                String.Concat(
                    " Select comInt32 from TCommon where comid=", 55, "; ")
            ' Sent in the same batch as the reads, so every widened header is flagged
            ' odrhdrPntBill=1 before the printer and price checks run. It returns no result set,
            ' so it does not shift the indexes.
            szSQL = szSQL &
                String.Concat(
                    " Update TOdrHdr Set odrhdrPntBill=1 where  ", szWhere, "; ")


            ' Fills ds with results 0 to 16 in statement order; everything after this addresses
            ' them by number.
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            ' When the caller supplies its header table, each header's odrhdrRowVer64 is copied
            ' from result 12 into the caller's row with the same odrhdrid. Without one, the first
            ' order's TOdrHdr row is loaded, so the service percent read later has a source.
            If Not dtOdrHdr Is Nothing Then
                For i = 0 To lstOdrhdrid.Count - 1
                    For k As Integer = 0 To dtOdrHdr.Rows.Count - 1
                        ' Pairs the i-th row of result 12 with the i-th id, so result 12 is
                        ' expected to hold one row per id in the list.
                        If ds.Tables(12).Rows(i).Item("odrhdrid") = dtOdrHdr.Rows(k).Item("odrhdrid") Then
                            dtOdrHdr.Rows(k).Item("odrhdrRowVer64") = ds.Tables(12).Rows(i).Item("odrhdrRowVer64")
                            Exit For
                        End If
                    Next
                Next
            Else
                szSQL = String.Concat(
                " Select * from TOdrHdr where odrhdrid=", lstOdrhdrid.Item(0), "")
                ' Only the first id is loaded here; other orders in a group add nothing to this
                ' table.
                dtOdrHdr = New DataTable
                mdSqlComm.mdSQLFillData(szSQL, dtOdrHdr, Nothing)
            End If

            ' The user printer wins over the PC printer. NULL and empty values are skipped, and if
            ' both are missing szPrinterName keeps the value passed in.
            If ds.Tables(13).Rows.Count > 0 AndAlso ds.Tables(13).Rows(0).Item(0) IsNot DBNull.Value AndAlso ds.Tables(13).Rows(0).Item(0) <> "" Then
                szPrinterName = ds.Tables(13).Rows(0).Item(0)
            ElseIf ds.Tables(5).Rows.Count > 0 AndAlso ds.Tables(5).Rows(0).Item(0) IsNot DBNull.Value AndAlso ds.Tables(5).Rows(0).Item(0) <> "" Then
                szPrinterName = ds.Tables(5).Rows(0).Item(0)
            End If

            ' Without an image file a printer is required. No name returns Nothing, and a name
            ' PrinterIsExist cannot resolve throws unless clsCommon.UseESCPOS is True for the
            ' merchant code. PrinterIsExist takes the name ByRef and may replace it with a network
            ' full name or a mapped name, which then flows back to the caller.
            If szBmpFile = "" Then
                If szPrinterName = "" Then
                    Return Nothing
                End If
                If Not clsCommon.UseESCPOS(szMerchantCode) AndAlso Not PrinterIsExist(szPrinterName) Then
                    Throw (New Exception("Error : Printer not exist : " & szPrinterName))
                End If
            End If

            ' dt refers to the detail lines (result 1) until it is switched to the headers for the
            ' discount calculation.
            dt = ds.Tables(1)
            ' Merging the empty result 2 gives fullTrn the VTrnFull columns before any rows are
            ' added.
            fullTrn.Merge(ds.Tables(2))
            ' These assignments overwrite process-wide mdConst settings on every bill, so code
            ' that reads them afterwards sees these values. Results 3, 4, 7, 8, 11, 14 and 16 must
            ' each hold at least one row or this throws.
            mdConst.gdecSvcChgFee = ds.Tables(4)(0).Item("comFloat")
            ' Any non-zero setting becomes 1 (True).
            mdConst.gbAutoSvcFee = If(ds.Tables(11)(0).Item(0) = 0, 0, 1)
            mdConst.gnRoundAmtType = mdVal(ds.Tables(16)(0).Item("comInt32"))
            mdConst.gbUseGST = ds.Tables(7)(0).Item(0)
            mdConst.gbTaxInclusive = ds.Tables(8)(0).Item(0)
            mdConst.gbUseSST = ds.Tables(14)(0).Item(0)
            mdConst.gdecTaxFee = ds.Tables(3)(0).Item(0)
            ' NULL or 0 leaves zero-amount properties off the receipt text; any other value shows
            ' them.
            bShowZeroAmtPropOnRcp = If(ds.Tables(15)(0)("comInt32") Is DBNull.Value OrElse ds.Tables(15)(0)("comInt32") = 0, 0, 1)
            '-----------------------------------------------------------------------------------

            Dim decSubTotal As Decimal = 0
            ' Set to True when any billed order number does not start with "TA", or whenever auto
            ' service fee is off.
            Dim bServiceChargeHasMapped As Boolean = False
            Dim dQtyAmt As Decimal = 0

            '------------------------------ Accumulate SubItem Amount ------------------------------
            '------------------------------- Accumulate Root Amount --------------------------------

            For i = 0 To dt.Rows.Count - 1

                ' Only odrdtlSpCat 2 and 0 lines add to the subtotal and to the service and SST
                ' sums. Each amount is prorated to the unpaid quantity: a line amount of 30 for
                ' quantity 3 with 1 paid adds 30 / 3 × 2 = 20.
                If dt.Rows(i).Item("odrdtlSpCat") = 2 Or
                  dt.Rows(i).Item("odrdtlSpCat") = 0 Then

                    dQtyAmt = dt.Rows(i).Item("odrdtlLineAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid"))
                    decSubTotal = decSubTotal + dQtyAmt
                    ' Service charge and SST are prorated the same way and rounded to 4 decimals
                    ' per line before summing. With neither SST nor GST enabled, only the service
                    ' charge is summed and dNetSST stays 0.
                    If mdConst.gbUseSST Then
                        dNetSvc = dNetSvc + clsCommon.Round(dt.Rows(i).Item("odrdtlSvcChgAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")), 4)
                        dNetSST = dNetSST + clsCommon.Round(dt.Rows(i).Item("odrdtlSSTAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")), 4)
                    ElseIf mdConst.gbUseGST Then
                        dNetSvc = dNetSvc + clsCommon.Round(dt.Rows(i).Item("odrdtlSvcChgAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")), 4)
                        dNetSST = dNetSST + clsCommon.Round(dt.Rows(i).Item("odrdtlSSTAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")), 4)
                    Else
                        dNetSvc = dNetSvc + clsCommon.Round(dt.Rows(i).Item("odrdtlSvcChgAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")), 4)
                    End If


                End If
            Next

            '------------------------------------- Check Price 0 -----------------------------------

            For i = 0 To dt.Rows.Count - 1
                ' Any line priced at or below -1000 aborts the whole bill before receipt rows are
                ' built.
                If dt.Rows(i).Item("odrdtlPrice") <= -1000 Then  'Check Min Negative Value
                    Throw New Exception("Error : Item Price")
                End If
            Next

            '------------------------------ FULL Trn Start From Here -------------------------------

            Dim szOpentable As String = mdRegistry.mdRegGetLocalMachineString("OpenTable", "")
            ' Lines whose first description matches the registry OpenTable text, compared
            ' case-insensitively, are left off the receipt rows, although the earlier loop has
            ' already counted them in the subtotal. Lines with nothing left to pay are skipped as
            ' well.
            For i = 0 To dt.Rows.Count - 1
                If szOpentable <> "" AndAlso dt.Rows(i).Item("odrdtlDesp1").ToString.ToLower = szOpentable.ToLower Then
                    Continue For
                End If
                If dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid") > 0 Then
                    drFullTrn = fullTrn.NewRow

                    ' Quantity is the unpaid part, and trndtlPrice is the unit price times that
                    ' quantity, e.g. 4.50 with 2 unpaid gives 9.00; LineTotal copies this extended
                    ' figure.
                    drFullTrn("trndtlQty") = dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid")
                    drFullTrn("trndtlPrice") = dt.Rows(i).Item("odrdtlPrice") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid"))
                    drFullTrn("trndtlDesp1") = dt.Rows(i).Item("odrdtlDesp1")
                    drFullTrn("trndtlDesp2") = dt.Rows(i).Item("odrdtlDesp2")
                    drFullTrn("trndtlDesp3") = dt.Rows(i).Item("odrdtlDesp3")
                    drFullTrn("trndtlTakeAway") = dt.Rows(i).Item("odrdtlTakeAway")
                    drFullTrn("ktnid") = dt.Rows(i).Item("ktnid")
                    drFullTrn("mnitmid") = dt.Rows(i).Item("mnitmid")
                    drFullTrn("trndtlPropMinusPercent") = dt.Rows(i).Item("odrdtlPropMinusPercent")
                    drFullTrn("trndtlPropMinusAmt") = dt.Rows(i).Item("odrdtlPropMinusAmt")
                    drFullTrn("trndtlPropAddAmt") = dt.Rows(i).Item("odrdtlPropAddAmt")
                    ' Line, service, SST and SST-inclusive amounts are copied for the whole line,
                    ' not prorated to the unpaid quantity as trndtlRcpLineAmt is for odrdtlSpCat
                    ' 0.
                    drFullTrn("trndtlLineAmt") = dt.Rows(i).Item("odrdtlLineAmt")   'GST 2011-08-09

                    drFullTrn("trndtlSvcPercent") = dt.Rows(i).Item("odrdtlSvcChgPercent")
                    drFullTrn("trndtlSvcAmt") = dt.Rows(i).Item("odrdtlSvcChgAmt")
                    ' The SST amount, percent and code are stored in the GST-named VTrnFull
                    ' columns.
                    drFullTrn("trndtlGSTAmt") = dt.Rows(i).Item("odrdtlSSTAmt")
                    drFullTrn("trndtlGSTPercent") = dt.Rows(i).Item("odrdtlSSTPercent")
                    drFullTrn("trndtlGSTCode") = dt.Rows(i).Item("odrdtlSSTCode")
                    drFullTrn("trndtlGSTLineAmt") = dt.Rows(i).Item("odrdtlLineAmt") + dt.Rows(i).Item("odrdtlSSTAmt")    'GST 2011-08-09
                    ' Taken from the global just loaded, so every row carries the same inclusive
                    ' flag.
                    drFullTrn("trndtlGSTInclusive") = mdConst.gbTaxInclusive    'GST 2011-08-09
                    drFullTrn("trndtlLineType") = dt.Rows(i).Item("odrdtlLineType")

                    drFullTrn("LineTotal") = drFullTrn("trndtlPrice")   'GST 2011-08-09

                    ' Picks a receipt-name query by odrdtlSpCat. Category 2 looks up the
                    ' category's receipt name through catitmid, and 1 looks up the menu item's.
                    ' Category 0 tries a stock item matched by id and name, then a menu item
                    ' matched by id and name, else a query that just echoes the first description.
                    ' Receipt amounts also differ: 1 gets 0, 2 the full line amount, 0 the
                    ' prorated amount.
                    If dt.Rows(i).Item("odrdtlSpCat") = 2 Then
                        drFullTrn("trndtlRcpLineAmt") = dt.Rows(i).Item("odrdtlLineAmt")
                        drFullTrn("trndtlSpCat") = 2
                        szSQL = " Select mncatRcpName from TMnCat where mncatid=" & dt.Rows(i).Item("catitmid")
                    ElseIf dt.Rows(i).Item("odrdtlSpCat") = 1 Then
                        drFullTrn("trndtlRcpLineAmt") = 0
                        drFullTrn("trndtlSpCat") = 1
                        szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & dt.Rows(i).Item("mnitmid")


                    Else
                        drFullTrn("trndtlRcpLineAmt") = dt.Rows(i).Item("odrdtlLineAmt") / dt.Rows(i).Item("odrdtlQty") * (dt.Rows(i).Item("odrdtlQty") - dt.Rows(i).Item("odrdtlQtyPaid"))
                        drFullTrn("trndtlSpCat") = 0
                        If dt.Rows(i).Item("stoitmid") > 0 Then
                            szSQL = " Select stoitmRcpName from TStoItmAcc where stoitmid=" & dt.Rows(i).Item("stoitmid") & " AND stoitmName=N'" & mdDBUtil.mdSQLMkStr(dt.Rows(i).Item("odrdtlDesp1")) & "'"
                        ElseIf dt.Rows(i).Item("mnitmid") > 0 Then
                            szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & dt.Rows(i).Item("mnitmid") & " AND mnitmName=N'" & mdDBUtil.mdSQLMkStr(dt.Rows(i).Item("odrdtlDesp1")) & "'"
                        Else
                            szSQL = " Select N'" & mdDBUtil.mdSQLMkStr(dt.Rows(i).Item("odrdtlDesp1")) & "' "
                        End If
                    End If


                    ' Runs one extra query per receipt line. When the lookup finds nothing, or the
                    ' line is a discount or extra-charge line, the first description is used as
                    ' the receipt name.
                    Dim dtRcpName As New DataTable
                    mdSqlComm.mdSQLFillData(szSQL, dtRcpName, Nothing)

                    If dtRcpName.Rows.Count = 0 Then
                        drFullTrn("trndtlRcpName") = dt.Rows(i).Item("odrdtlDesp1")
                    ElseIf dt.Rows(i).Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount OrElse
                    dt.Rows(i).Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges Then
                        drFullTrn("trndtlRcpName") = dt.Rows(i).Item("odrdtlDesp1")
                    Else
                        drFullTrn("trndtlRcpName") = dtRcpName.Rows(0).Item(0)
                    End If

                    Dim Desp3 As String = ""
                    Dim Desp3eng As String = ""

                    ' The receipt-side name from ConvertPriceName replaces trndtlDesp3 only when
                    ' it is not empty; a "-" from either source is treated as no price name and
                    ' cleared.
                    ConvertPriceName(drFullTrn("mnitmid"), drFullTrn("trndtlDesp3"), drFullTrn("ktnid"), Desp3eng, Desp3)
                    If Desp3 = "-" Then Desp3 = ""
                    If Desp3 <> "" Then
                        drFullTrn("trndtlDesp3") = Desp3
                    End If
                    If drFullTrn("trndtlDesp3") = "-" Then
                        drFullTrn("trndtlDesp3") = ""
                    End If

                    Desp3 = ""
                    Desp3eng = ""
                    ' trndtlDesp2 always gets the receipt-side property text, which is empty when
                    ' the line has no property codes, so raw codes do not reach the bill.
                    ConvertPropName(dt.Rows(i).Item("odrdtlDesp2"), Desp3eng, Desp3, bShowZeroAmtPropOnRcp)
                    drFullTrn("trndtlDesp2") = Desp3

                    fullTrn.Rows.Add(drFullTrn)

                End If
            Next
            ' Throws when every line is already paid or skipped, instead of printing an empty
            ' bill.
            If fullTrn.Rows.Count = 0 Then Throw (New Exception("No Item to pay"))

            Dim bShowMinusPercentOnTop As Boolean = False

            '------------------------------------ Minus Discount -----------------------------------

            If bShowMinusPercentOnTop Then

                '------------------------------------- TOP -------------------------------------
                Dim dMinusPercent As Decimal = 0
                Dim decLineAmtDisc As Decimal = 0
                Dim decQtyLineAmt As Decimal = 0
                For i = 0 To fullTrn.Rows.Count - 1
                    If fullTrn.Rows(i).Item("trndtlPropMinusPercent") <> 0 Or
                       fullTrn.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then
                        If dt.Rows(i).Item("odrdtlSpCat") = mdConst.enumSpCat.RootItem Then

                        ElseIf dt.Rows(i).Item("odrdtlSpCat") = mdConst.enumSpCat.SubItem Then
                            Continue For
                        End If
                        dMinusPercent = fullTrn.Rows(i).Item("trndtlPropMinusPercent")
                        decLineAmtDisc = CDec(fullTrn.Rows(i).Item("trndtlPrice") / CDec(fullTrn.Rows(i).Item("trndtlQty")) + CDec(fullTrn.Rows(i).Item("trndtlPropAddAmt"))) * CDec(fullTrn.Rows(i).Item("trndtlQty"))
                        fullTrn.Rows(i).Item("trndtlRcpLineAmt") = decLineAmtDisc
                        decQtyLineAmt = decQtyLineAmt + decLineAmtDisc
                    End If
                Next
                drFullTrn = fullTrn.NewRow()
                clsCommon.RowCopy(fullTrn, 0, drFullTrn)

                drFullTrn.Item("trndtlRcpName") = "DISCOUNT "
                drFullTrn.Item("trndtlRcpName") += (-dMinusPercent) & "%"
                drFullTrn("LineTotal") = decQtyLineAmt / 100 * dMinusPercent
                drFullTrn("trndtlQty") = DBNull.Value

                drFullTrn.Item("trndtlDesp1") = drFullTrn.Item("trndtlRcpName")
                drFullTrn.Item("trndtlDesp2") = ""
                drFullTrn.Item("trndtlDesp3") = ""
                drFullTrn.Item("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate

                fullTrn.Rows.Add(drFullTrn)
            Else
                ' Walks backward because each discount row is inserted right after its item; going
                ' from the end keeps the unvisited rows at their indexes. Every line with a
                ' property percent or amount discount gets its own DISCOUNT row marked
                ' LineExcludeCalculate.
                For i = fullTrn.Rows.Count - 1 To 0 Step -1
                    If fullTrn.Rows(i).Item("trndtlPropMinusPercent") <> 0 Or fullTrn.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then
                        drFullTrn = fullTrn.NewRow()
                        clsCommon.RowCopy(fullTrn, i, drFullTrn)
                        ' trndtlPrice is already extended here, so dividing by quantity restores
                        ' the unit price. A price of 20 for quantity 2 with add-on 1 gives (10 +
                        ' 1) × 2 = 22, which also becomes the item's receipt amount.
                        Dim decLineAmtDisc As Decimal = CDec(fullTrn.Rows(i).Item("trndtlPrice") / CDec(fullTrn.Rows(i).Item("trndtlQty")) + CDec(fullTrn.Rows(i).Item("trndtlPropAddAmt"))) * CDec(fullTrn.Rows(i).Item("trndtlQty"))


                        drFullTrn.Item("trndtlRcpName") = "DISCOUNT "
                        ' An amount discount gives the minus amount × quantity, e.g. -1 × 2 = -2.
                        ' A percent discount then overrides LineTotal with 22 / 100 × -10 = -2.2
                        ' and appends the negated percent, giving "DISCOUNT 10%".
                        If fullTrn.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then
                            drFullTrn("LineTotal") = fullTrn.Rows(i).Item("trndtlPropMinusAmt") * fullTrn.Rows(i).Item("trndtlQty")
                        End If
                        If fullTrn.Rows(i).Item("trndtlPropMinusPercent") <> 0 Then
                            drFullTrn.Item("trndtlRcpName") += -fullTrn.Rows(i).Item("trndtlPropMinusPercent") & "%"
                            drFullTrn("LineTotal") = decLineAmtDisc / 100 * fullTrn.Rows(i).Item("trndtlPropMinusPercent")
                        End If
                        ' The copied row loses its quantity and descriptions, so only the discount
                        ' text and amount show.
                        drFullTrn("trndtlQty") = DBNull.Value

                        drFullTrn.Item("trndtlDesp1") = drFullTrn.Item("trndtlRcpName")
                        drFullTrn.Item("trndtlDesp2") = ""
                        drFullTrn.Item("trndtlDesp3") = ""
                        drFullTrn.Item("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate

                        ' Inserted after the item, whose own receipt amount is then set to the
                        ' gross before discount.
                        fullTrn.Rows.InsertAt(drFullTrn, i + 1)
                        fullTrn.Rows(i).Item("trndtlRcpLineAmt") = decLineAmtDisc
                    End If
                Next
            End If

            '-----------------------------------------------------------------------------------
            Dim decRoundAmt As Decimal

            ' Joins all order numbers into szTblNo, which is returned ByRef and shown as Table,
            ' e.g. "T5,T7". Order numbers starting with "TA" do not make the service charge apply;
            ' any other order number does.
            For i = 0 To ds.Tables(0).Rows.Count - 1
                If szTblNo <> "" Then
                    szTblNo = szTblNo & ","
                End If
                szTblNo = szTblNo + ds.Tables(0).Rows(i).Item("odrhdrOrderNo")
                If Not CType(ds.Tables(0).Rows(i).Item("odrhdrOrderNo"), String).StartsWith("TA") Then
                    bServiceChargeHasMapped = True
                End If
            Next
            ' The first VTrnFull row doubles as the bill header; every header field that follows
            ' is written onto it.
            fullTrn.Rows(0).Item("OrderNo") = szTblNo

            Dim dSvc As Decimal
            Dim dTax As Decimal
            ' The service percent comes from the first row of dtOdrHdr, which is either the
            ' caller's table or the first order loaded earlier.
            dSvc = dtOdrHdr.Rows(0).Item("odrhdrSvcPercent")
            dTax = mdConst.gdecTaxFee

            ' With auto service fee on and only "TA" orders billed, the percent is zeroed and the
            ' fee is reported as 0. With auto service fee off, the charge always applies.
            If mdConst.gbAutoSvcFee Then
                If Not bServiceChargeHasMapped Then dSvc = 0
            Else
                bServiceChargeHasMapped = True
            End If

            With ds.Tables(1)
                For i = 0 To .Rows.Count - 1
                    ' A line amount at or below -1000 stops the bill. So does any negative line
                    ' amount when clsKeyCode.GetKeyCode returns the code tested here.
                    If .Rows(i).Item("odrdtlLineAmt") <= -1000 Then
                        Throw (New Exception("Error: No Weight"))
                    End If
                    If clsKeyCode.GetKeyCode = "K3yHt6" AndAlso .Rows(i).Item("odrdtlLineAmt") < 0 Then
                        Throw (New Exception("Error: No Pax"))
                    End If
                Next
            End With

            ' Starts from the prorated subtotal of the odrdtlSpCat 0 and 2 lines; the before-tax
            ' deduction, service and tax, and the after-tax deduction are then applied in that
            ' order.
            Dim decTotalAmt As Decimal
            decTotalAmt = decSubTotal

            ' Pax, user and customer details come from the first header only, even when several
            ' orders are billed together.
            fullTrn.Rows(0).Item("trnhdrPax") = ds.Tables(0).Rows(0).Item("odrhdrPax")
            fullTrn.Rows(0).Item("CreatedUserName") = szUsrName
            fullTrn.Rows(0).Item("BillUserName") = ds.Tables(0).Rows(0).Item("BillUserName")
            fullTrn.Rows(0).Item("trnhdrPointPrice") = 0
            fullTrn.Rows(0).Item("cstid") = ds.Tables(0).Rows(0).Item("cstid")
            fullTrn.Rows(0).Item("cstName") = ds.Tables(0).Rows(0).Item("cstName")
            fullTrn.Rows(0).Item("cstCardNum") = ds.Tables(0).Rows(0).Item("cstCardNum")
            fullTrn.Rows(0).Item("cstTel") = ds.Tables(0).Rows(0).Item("cstTel")

            ' dt now points at the headers, so the deduction fields read next are those of the
            ' first order.
            dt = ds.Tables(0)
            fullTrn.Rows(0).Item("trnhdrDiscountAmtBeforeTax") = ds.Tables(0).Rows(0).Item("odrhdrDiscountAmtBeforeTax")
            fullTrn.Rows(0).Item("trnhdrDiscountAmtAfterTax") = ds.Tables(0).Rows(0).Item("odrhdrDiscountAmtAfterTax")


            '--------------------------------- Calc Minus Amount ---------------------------------
            Dim decMinusAmt As Decimal = 0
            Dim bBillDiscFound As Boolean
            ' Before-tax deduction: a fixed odrhdrMinusAmtBeforeTax is used, but a positive
            ' percent in odrhdrDiscountAmtBeforeTax overrides it. Example: a subtotal of 200 with
            ' percent 10 gives 20.00, rounded to 2 places.
            If dt.Rows(0).Item("odrhdrMinusAmtBeforeTax") > 0 Then
                decMinusAmt = dt.Rows(0).Item("odrhdrMinusAmtBeforeTax")
            End If
            If dt.Rows(0).Item("odrhdrDiscountAmtBeforeTax") > 0 Then
                decMinusAmt = Math.Round(decTotalAmt / 100 * dt.Rows(0).Item("odrhdrDiscountAmtBeforeTax"), 2)
            End If
            bBillDiscFound = False
            If decMinusAmt <> 0 Then
                If dNetSvc <> 0 AndAlso dNetSvc <> decTotalAmt Then bBillDiscFound = True
                If dNetSST <> 0 AndAlso dNetSST <> decTotalAmt Then bBillDiscFound = True
                ' The deduction is taken off the service or SST sum only when that sum equals the
                ' whole subtotal; otherwise those sums stay as they are.
                If dNetSvc = decTotalAmt Then
                    dNetSvc = dNetSvc - decMinusAmt
                End If
                If dNetSST = decTotalAmt Then
                    dNetSST = dNetSST - decMinusAmt
                End If
                decTotalAmt = decTotalAmt - decMinusAmt

            End If
            fullTrn.Rows(0).Item("trnhdrMinusAmtBeforeTax") = decMinusAmt

            ' The sums are rounded to 2 places here. Tax-inclusive bills add only the service
            ' charge, since SST is already inside the line amounts. Exclusive bills add both, e.g.
            ' 180 + 10.80 SST + 18 service = 208.80.
            dNetSvc = clsCommon.Round(dNetSvc, 2)
            dNetSST = clsCommon.Round(dNetSST, 2)
            If mdConst.gbTaxInclusive Then
                decTotalAmt = decTotalAmt + dNetSvc
            Else
                decTotalAmt = decTotalAmt + (dNetSST + dNetSvc)
            End If

            ' Header tax fields: the SST sum and the rate from gdecTaxFee.
            fullTrn.Rows(0).Item("trnhdrTaxFee") = dNetSST
            fullTrn.Rows(0).Item("trnhdrTaxPercent") = dTax


            ' Fee and percent are reported as 0 when the service charge does not apply.
            If bServiceChargeHasMapped Then
                fullTrn.Rows(0).Item("trnhdrServiceFee") = dNetSvc
                fullTrn.Rows(0).Item("trnhdrServicePercent") = dSvc
            Else
                fullTrn.Rows(0).Item("trnhdrServiceFee") = 0
                fullTrn.Rows(0).Item("trnhdrServicePercent") = 0
            End If

            ' The after-tax deduction uses the same rule on the total that now includes tax and
            ' service; the value left in decMinusAmt is stored as trnhdrMinusAmtAfterTax.
            decMinusAmt = 0
            If dt.Rows(0).Item("odrhdrMinusAmtAfterTax") > 0 Then
                decMinusAmt = dt.Rows(0).Item("odrhdrMinusAmtAfterTax")
            End If
            If dt.Rows(0).Item("odrhdrDiscountAmtAfterTax") > 0 Then
                decMinusAmt = Math.Round(decTotalAmt / 100 * dt.Rows(0).Item("odrhdrDiscountAmtAfterTax"), 2)
            End If
            If decMinusAmt <> 0 Then
                decTotalAmt = decTotalAmt - decMinusAmt
            End If


            ' trnhdrRounding is the rounded total minus the exact total; if GetRoundAmt turned
            ' 208.83 into 208.85, the stored rounding would be 0.02.
            decRoundAmt = clsCommon.GetRoundAmt(decTotalAmt)

            fullTrn.Rows(0).Item("trnhdrTotalAmt") = decTotalAmt
            fullTrn.Rows(0).Item("trnhdrRoundAmt") = decRoundAmt
            ' On tax-inclusive bills the gross amount leaves out SST by subtracting it from the
            ' subtotal.
            If mdConst.gbTaxInclusive Then
                fullTrn.Rows(0).Item("trnhdrGrossAmt") = decSubTotal - dNetSST
            Else
                fullTrn.Rows(0).Item("trnhdrGrossAmt") = decSubTotal
            End If

            fullTrn.Rows(0).Item("trnhdrMinusAmtAfterTax") = decMinusAmt
            fullTrn.Rows(0).Item("trnhdrRounding") = decRoundAmt - decTotalAmt

            fullTrn.Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales
            ' trnhdrVoidUserName is reused as the service-charge label. At 0% it reads "Service
            ' Fee:". Otherwise it is the absolute percent followed by "Service Fee:", or by
            ' "Discount:" when the fee is negative, e.g. -5% with a fee of -3 gives "5%
            ' Discount:".
            If fullTrn.Rows(0).Item("trnhdrServicePercent") = 0 Then
                fullTrn.Rows(0).Item("trnhdrVoidUserName") = "Service Fee:"
            Else
                szGST = CType(If(fullTrn.Rows(0).Item("trnhdrServicePercent") < 0, -fullTrn.Rows(0).Item("trnhdrServicePercent"), fullTrn.Rows(0).Item("trnhdrServicePercent")), String)
                fullTrn.Rows(0).Item("trnhdrVoidUserName") = szGST & "% " & If(fullTrn.Rows(0).Item("trnhdrServiceFee") >= 0, "Service Fee:", "Discount:")
            End If

            ' Tables are added as Company, VTrnFull, RptOther and renamed so later code can find
            ' them by name. dtOther goes in empty and gets its text row afterwards, which still
            ' shows because the table itself is in the set.
            dtCompany.Merge(ds.Tables(6))
            dsXML.Tables.Add(dtCompany)
            dsXML.Tables.Add(fullTrn)
            dsXML.Tables.Add(dtOther)
            dsXML.Tables(0).TableName = "Company"
            dsXML.Tables(1).TableName = "VTrnFull"
            dsXML.Tables(2).TableName = "RptOther"

            OtherTextRow = dtOther.NewRptOtherRow
            OtherTextRow.Str01 = "BILL"
            ' The bill date is the time the bill is built, not the order time. Str05 shows the tax
            ' rate and SST total, and Str06 shows the deposit, or stays empty when the deposit is
            ' 0.
            OtherTextRow.Str02 = "Date: " & Now.ToString("dd/MM/yyyy " & gszTimeFormat)
            OtherTextRow.Str03 = "Table: " & szTblNo
            OtherTextRow.Str04 = "Print by: " & fullTrn.Rows(0).Item("CreatedUserName")
            OtherTextRow.Str05 = "*GST@" & CDec(fullTrn.Rows(0).Item("trnhdrTaxPercent")).ToString("##0.####") & "% included in total " & gszCurrencySymbol & "" & CDec(fullTrn.Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")

            OtherTextRow.Str06 = If(decDepositAmt = 0, "", decDepositAmt)
            dtOther.Rows.Add(OtherTextRow)

            Return dsXML


        Catch ex As Exception
            ' Rethrows, so PrintMultipleBill logs the failure and returns its error string.
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Collects the distinct trimmed names from comma-separated strings, e.g. {"Hot, Less Sugar",
    ''' "Hot"} gives Hot and Less Sugar, and returns each matching TMnProp row with its kitchen and
    ''' receipt descriptions. Names are escaped with mdSQLMkStr and matched through an OR chain;
    ''' duplicates are compared case-sensitively.
    ''' </summary>
    Public Shared Function GetKtnProp(ByVal lstRef As List(Of String)) As DataTable
        Dim arr As List(Of String) = New List(Of String)
        Dim d As DataTable = New DataTable

        For iRef As Integer = 0 To lstRef.Count - 1
            Dim Ref() As String = lstRef.Item(iRef).Split(",")
            For i As Integer = 0 To Ref.Count - 1
                If Not arr.Contains(Ref(i).Trim) Then arr.Add(Ref(i).Trim)
            Next
        Next

        Dim szWhere As String = ""
        For i As Integer = 0 To arr.Count - 1
            If szWhere <> "" Then szWhere += " OR "
            szWhere += "mnpropName=N'" & mdDBUtil.mdSQLMkStr(arr.Item(i)) & "'"
        Next
        szWhere = "select mnpropName,mnpropDespKtn,mnpropDespRcp from TMnProp where " & szWhere

        mdSqlComm.mdSQLFillData(szWhere, d, Nothing)

        Return d
    End Function

    ''' <summary>
    ''' Prints one receipt per transaction id, in list order, as the globally signed-in user, with
    ''' no image file or merchant code; an empty list returns at once. PrintRcp handles each
    ''' receipt's errors itself, so one failure does not stop the rest.
    ''' </summary>
    Public Shared Sub RcpPrint(ByVal fParent As Object, ByVal lstPntHdrid As List(Of Integer), _
        Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal nBchid As Integer = 0, Optional ByVal bShowDuplicateCopy As Boolean = False, _
        Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint)
        If lstPntHdrid.Count = 0 Then Exit Sub
        For i As Integer = 0 To lstPntHdrid.Count - 1
            clsPrintShare.PrintRcp(fParent, lstPntHdrid(i), mdConst.glUsrName, nReceiptType, nBchid, bShowDuplicateCopy, "", nSendToPostchat, "")
        Next
    End Sub

    ''' <summary>
    ''' Overload that takes the report path from mdConst.mdGetReportPath and forwards everything
    ''' else unchanged.
    ''' </summary>
    Public Shared Sub PrintRcp(ByVal fParent As Object, ByVal TrnHdrid As Integer, ByVal szUsrName As String, _
        Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal nBchid As Integer = 0, Optional ByVal bShowDuplicateCopy As Boolean = False, _
        Optional ByVal szBmpFile As String = "", _
        Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint, _
        Optional ByVal szMerchantCode As String = "")
        PrintRcp(fParent, TrnHdrid, szUsrName, mdConst.mdGetReportPath, nReceiptType, nBchid, bShowDuplicateCopy, szBmpFile, nSendToPostchat, szMerchantCode)
    End Sub
    ''' <summary>
    ''' Builds the receipt data, then routes it by paper type. Thermal paper goes to clsPrintPOS,
    ''' printed twice when the duplicate setting is on. The three mobile types go to clsPrintPOS
    ''' with their paper type and image file, and the A4 types go through the report printer.
    ''' Exceptions are shown in a message box and not rethrown.
    ''' </summary>
    Public Shared Sub PrintRcp(ByVal fParent As Object, ByVal TrnHdrid As Integer, ByVal szUsrName As String, _
        ByVal szLocalPath As String, _
        Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal nBchid As Integer = 0, Optional ByVal bShowDuplicateCopy As Boolean = False, _
        Optional ByVal szBmpFile As String = "", _
        Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint, _
        Optional ByVal szMerchantCode As String = "")
        Dim clsPrintDevRpt As clsPrintDevRpt
        Try
            Dim szPrinterName As String = "", bPntDuplicate As Boolean = False
            ' nReceiptType is passed ByRef, so a UseDefault value comes back replaced by the
            ' global paper type and the branches here see the resolved type; bPntDuplicate comes
            ' back from the print-duplicate setting.
            Dim ds As DataSet = subPrintRcp(TrnHdrid, szPrinterName, szUsrName, szLocalPath, bPntDuplicate, nReceiptType, nBchid, bShowDuplicateCopy, szMerchantCode)
            ' Nothing is printed when no printer name was resolved, whatever the paper type.
            If Not String.Compare(szPrinterName, "") = 0 Then
                If clsKeyCode.GetKeyCode() = "pKhG54" Then

                    clsPrintDevRpt = New clsPrintDevRpt()


                    If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
                        clsPrintDevRpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt)
                    End If
                    If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "0" Then
                        clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt, False, False)
                    Else
                        clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt, True, False)
                    End If
                    Exit Sub
                End If

                If nReceiptType = mdConst.enumReceiptPaperType.ThermalPaper Then
                    Dim clsPrintPOS As New clsPrintPOS(nSendToPostchat)
                    ' Thermal receipts are passed the UseDefault paper type and no image file.
                    clsPrintPOS.RcpPrint(ds, ds.Tables(0), szPrinterName, True, "", mdConst.enumReceiptPaperType.UseDefault, "", szMerchantCode)
                    If bPntDuplicate = True Then
                        clsPrintPOS.RcpPrint(ds, ds.Tables(0), szPrinterName, True, "", mdConst.enumReceiptPaperType.UseDefault, "", szMerchantCode)
                    End If
                ElseIf nReceiptType = mdConst.enumReceiptPaperType.Mobile_58mm Or
                    nReceiptType = mdConst.enumReceiptPaperType.Mobile_80mm Or
                    nReceiptType = mdConst.enumReceiptPaperType.Mobile_SunmiV2 Then
                    Dim clsPrintPOS As New clsPrintPOS(nSendToPostchat)
                    clsPrintPOS.RcpPrint(ds, ds.Tables(0), szPrinterName, True, "", nReceiptType, szBmpFile, szMerchantCode)
                Else
                    clsPrintDevRpt = New clsPrintDevRpt()


                    ' Registry xmlDesign "1" opens the report designer before printing.
                    ' A4PaperDirectPrint prints with False, False and A4PaperShowPreview with
                    ' True, True; any other paper type reaching this branch only gets the
                    ' designer, if enabled.
                    If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
                        clsPrintDevRpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt)
                    End If
                    If nReceiptType = mdConst.enumReceiptPaperType.A4PaperDirectPrint Then
                        clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt, False, False)
                    ElseIf nReceiptType = mdConst.enumReceiptPaperType.A4PaperShowPreview Then
                        clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeRptReceipt, True, True)
                    End If
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a stored transaction and returns a set of Company, VTrnFull, RptOther, dsRptTrnPym and
    ''' dsRptBchInfo tables, with converted names, per-line totals, separate DISCOUNT rows and
    ''' receipt header text. For thermal paper it resolves the printer first and returns Nothing
    ''' when none is set.
    ''' </summary>
    Public Shared Function subPrintRcp(ByVal TrnHdrid As Integer, ByRef szPrinterName As String, ByVal szUsrName As String, ByVal szLocalPath As String, _
        Optional ByRef bPntDuplicate As Boolean = False, _
        Optional ByRef nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal nBchid As Integer = 0, Optional ByVal bShowDuplicateCopy As Boolean = False, _
        Optional ByVal szMerchantCode As String = "") As DataSet
        Dim ds As New DataSet
        Dim szSQL As String

        Dim dtCompany As New dsRpt.CompanyDataTable
        Dim dsXML As New DataSet
        Dim drHart As DataRow
        Dim drFullTrn As DataRow
        Dim dtFullTrn As dsRpt.VTrnFullDataTable
        Dim OtherTextRow As dsRpt.RptOtherRow
        Dim dtOther As New dsRpt.RptOtherDataTable
        Dim bAccpac_Sales As Boolean = False
        Dim bAccpac_Void As Boolean = False

        Dim bIsAccountExportLicFound As Boolean = False

        Dim trnpym As dsRpt.RptTrnPymDataTable
        Dim szGstNo As String = ""

        Try
            ' With nBchid 0 the transaction is read without a branch filter. Otherwise
            ' transaction, payment and franchise rows are filtered by nBchid, while the user and
            ' branch-info rows use mdConst.gnBchid. Both batches return twelve results in the same
            ' order.
            If nBchid = 0 Then
                szSQL = " Select piDevName from TPntInfo where piType=" & enumPntInfoType.Receipt & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(Environment.MachineName) & "'" & vbCrLf
                szSQL = szSQL & " Select * from TCompany" & vbCrLf
                szSQL = szSQL & " Select * from VTrnFull where trnhdrid=" & TrnHdrid & " order by trndtlid" & vbCrLf
                szSQL = szSQL & " Select * from VTrnPym where trnhdrid=" & TrnHdrid & "" & vbCrLf
                szSQL = szSQL & " Select usrPrinterName from TUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'" & vbCrLf
                szSQL = szSQL & " Select comString from TCommon where comid=" & enumTCommon.ReceiptEndOfReceipt & "" & vbCrLf
                szSQL = szSQL & " Select * from TBchInfo where bchinfoid in (Select trnhdrFranchiseId From TTrnHdr where trnhdrid=" & TrnHdrid & ")" & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & enumTCommon.PrintDuplicateReceipt & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & 85 & "; " & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & enumTCommon.ShowZeroAmtPropOnReceipt & "; " & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & 155 & "; " & vbCrLf
                szSQL = szSQL & " Select comString from TCommon where comid=" & 2 & "; " & vbCrLf

            Else
                szSQL = " Select piDevName from TPntInfo where piType=" & enumPntInfoType.Receipt & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(Environment.MachineName) & "'" & vbCrLf
                szSQL = szSQL & " Select * from TCompany" & vbCrLf
                szSQL = szSQL & " Select * from VTrnFull where bchid=" & nBchid & " and trnhdrid=" & TrnHdrid & " order by trndtlid" & vbCrLf
                szSQL = szSQL & " Select * from VTrnPym where bchid=" & nBchid & " and trnhdrid=" & TrnHdrid & "" & vbCrLf
                szSQL = szSQL & " Select usrPrinterName from TUser where bchid=" & mdConst.gnBchid & " and usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'" & vbCrLf
                szSQL = szSQL & " Select comString from TCommon where comid=" & enumTCommon.ReceiptEndOfReceipt & "" & vbCrLf
                szSQL = szSQL & " Select * from TBchInfo where bchid=" & mdConst.gnBchid & " and bchinfoid in (Select trnhdrFranchiseId From TTrnHdr where bchid=" & nBchid & " and trnhdrid=" & TrnHdrid & ")" & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & enumTCommon.PrintDuplicateReceipt & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & 85 & "; " & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & enumTCommon.ShowZeroAmtPropOnReceipt & "; " & vbCrLf
                szSQL = szSQL & " Select comInt32 from TCommon where comid=" & 155 & "; " & vbCrLf
                szSQL = szSQL & " Select comString from TCommon where comid=" & 2 & "; " & vbCrLf
            End If

            ' Results by position: 0 PC printer, 1 company, 2 transaction lines, 3 payments, 4
            ' user printer, 5 end-of-receipt text, 6 branch info, 7 duplicate setting, 8 to 10
            ' flags, 11 tax label.
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            ' A transaction without lines throws here, and the outer handler adds the id.
            If ds.Tables(2).Rows.Count = 0 Then
                Throw New Exception("No Record")
            End If


            ' Resolved before the printer logic and returned ByRef to the caller.
            If nReceiptType = mdConst.enumReceiptPaperType.UseDefault Then
                nReceiptType = mdConst.gReceiptPaperType
            End If
            If clsKeyCode.GetKeyCode() = "pKhG54" Then

            Else
                ' The user printer wins over the PC printer; NULL and empty values are skipped.
                If ds.Tables(4).Rows.Count > 0 AndAlso ds.Tables(4).Rows(0).Item(0) IsNot DBNull.Value AndAlso ds.Tables(4).Rows(0).Item(0) <> "" Then
                    szPrinterName = ds.Tables(4).Rows(0).Item(0)
                ElseIf ds.Tables(0).Rows.Count > 0 AndAlso ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value AndAlso ds.Tables(0).Rows(0).Item(0) <> "" Then
                    szPrinterName = ds.Tables(0).Rows(0).Item(0)
                End If

                ' Only thermal receipts need the printer at this point. An empty name makes the
                ' function return Nothing, and a missing printer throws unless clsCommon.UseESCPOS
                ' is True for the merchant code. PrinterIsExist may rewrite szPrinterName through
                ' ByRef.
                If nReceiptType = mdConst.enumReceiptPaperType.ThermalPaper Then
                    If szPrinterName = "" Then Exit Function
                    If Not clsCommon.UseESCPOS(szMerchantCode) Then
                        If Not PrinterIsExist(szPrinterName) Then
                            Throw New Exception("Printer not exist: " & szPrinterName)
                        End If
                    End If

                End If
            End If

            dtCompany.Merge(ds.Tables(1))
            dsXML.Tables.Add(dtCompany)

            dtFullTrn = New dsRpt.VTrnFullDataTable
            ' Copies are merged, so the typed tables own their rows and ds stays untouched.
            dtFullTrn.Merge(ds.Tables(2).Copy())

            dsXML.Tables.Add(dtFullTrn)

            dsXML.Tables.Add(dtOther)
            dsXML.Tables(0).TableName = "Company"
            dsXML.Tables(1).TableName = "VTrnFull"
            dsXML.Tables(2).TableName = "RptOther"

            trnpym = New dsRpt.RptTrnPymDataTable
            trnpym.Merge(ds.Tables(3).Copy())

            ' pymType is overwritten with the payment type name, so the report's type field shows
            ' text.
            For i2 As Integer = 0 To trnpym.Rows.Count - 1
                trnpym.Rows(i2).Item("pymType") = trnpym.Rows(i2).Item("pymTypeName")
            Next

            dsXML.Tables.Add(trnpym)
            dsXML.Tables(3).TableName = "dsRptTrnPym"

            ' Branch info goes in as a plain copy that keeps the TBchInfo columns.
            dsXML.Tables.Add(ds.Tables(6).Copy())
            dsXML.Tables(4).TableName = "dsRptBchInfo"

            If ds.Tables(7).Rows.Count > 0 Then
                ' mdVal of result 7: any non-zero value prints a second thermal copy.
                bPntDuplicate = If(mdVal(ds.Tables(7).Rows(0).Item(0)) = 0, False, True)
            End If

            ' Each flag is False for NULL or 0 and True otherwise; results 8 to 10 must each have
            ' a row.
            bIsAccountExportLicFound = If(ds.Tables(8)(0).Item("comInt32") Is DBNull.Value OrElse ds.Tables(8)(0).Item("comInt32") = CInt(0), 0, 1)

            bAccpac_Sales = If(ds.Tables(9)(0).Item("comInt32") Is DBNull.Value OrElse ds.Tables(9)(0).Item("comInt32") = 0, 0, 1)
            bAccpac_Void = If(ds.Tables(10)(0).Item("comInt32") Is DBNull.Value OrElse ds.Tables(10)(0).Item("comInt32") = 0, 0, 1)
            ' Tax label for the receipt footer, "Tax" when the setting is NULL or empty.
            szGstNo = CStr(If(ds.Tables(11)(0).Item("comString") Is DBNull.Value OrElse ds.Tables(11)(0).Item("comString") = "", "Tax", ds.Tables(11)(0).Item("comString")))
            For i As Integer = 0 To dtFullTrn.Rows.Count - 1
                drHart = dtFullTrn.Rows(i)
                Dim szLangEng As String = ""
                Dim szLang As String = ""
                Dim bNewShowName As Boolean = True

                ' The startup type decides whether price and property codes are converted for
                ' display; retail-barcode, touch-screen, no-inventory and eyewear types keep the
                ' stored text.
                If mdConst.gStartUpType = mdConst.enumStartUpType.POS_Rtl_PLU OrElse
                 mdConst.gStartUpType = mdConst.enumStartUpType.POS_WithProp OrElse
                 mdConst.gStartUpType = mdConst.enumStartUpType.POS_Retail OrElse
                 mdConst.gStartUpType = mdConst.enumStartUpType.POS_Barcode OrElse
                 mdConst.gStartUpType = mdConst.enumStartUpType.POS_MSSG Then
                ElseIf mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailBarcode OrElse
                mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreen Then
                    bNewShowName = False
                ElseIf mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailNoInventory OrElse
                mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreenNoInventory Then
                    bNewShowName = False
                ElseIf mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then

                    bNewShowName = False
                End If

                ' For odrdtlSpCat 0, a lookup that finds no matching stock or menu row puts the
                ' first description into the receipt name.
                If drHart("trndtlSpCat") = 0 Then
                    If drHart("stoitmid") > 0 Then
                        szSQL = " Select stoitmRcpName from TStoItmAcc where stoitmid=" & drHart("stoitmid") & " AND stoitmName=N'" & mdDBUtil.mdSQLMkStr(drHart("trndtlDesp1")) & "'"
                    ElseIf drHart("mnitmid") > 0 Then
                        szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & drHart("mnitmid") & " AND mnitmName=N'" & mdDBUtil.mdSQLMkStr(drHart("trndtlDesp1")) & "'"
                    Else
                        szSQL = " Select N'" & mdDBUtil.mdSQLMkStr(drHart("trndtlDesp1")) & "' "
                    End If
                    Dim dtRcpName As New DataTable
                    mdSqlComm.mdSQLFillData(szSQL, dtRcpName, Nothing)

                    If dtRcpName.Rows.Count = 0 Then
                        drHart("trndtlRcpName") = drHart("trndtlDesp1")
                    End If
                End If

                ' An empty or NULL receipt name also falls back to the first description.
                If drHart("trndtlRcpName") Is DBNull.Value OrElse drHart("trndtlRcpName") = "" Then
                    drHart("trndtlRcpName") = drHart("trndtlDesp1")
                End If

                If bNewShowName Then
                    ConvertPriceName(drHart("mnitmid"), drHart("trndtlDesp3"), drHart("ktnid"), szLangEng, szLang)
                    If szLang = "-" Then szLang = ""
                    If szLang <> "" Then
                        drHart("trndtlDesp3") = szLang
                    End If


                    If drHart("trndtlDesp3") = "-" Then
                        drHart("trndtlDesp3") = ""
                    End If
                End If

                ' Here trndtlPrice is a unit price, so LineTotal is price × quantity, e.g. 4.50 ×
                ' 2 = 9.00.
                drHart("LineTotal") = drHart("trndtlPrice") * drHart("trndtlQty")
                If bNewShowName Then
                    szLangEng = ""
                    szLang = ""
                    ' ConvertPropName appends to its strings, so both are reset first; trndtlDesp2
                    ' becomes the receipt-side text, which is empty when the line has no property
                    ' codes.
                    ConvertPropName(drHart("trndtlDesp2"), szLangEng, szLang, bAccpac_Sales)
                    drHart("trndtlDesp2") = szLang
                End If
            Next

            'Discount Separately
            For i As Integer = dtFullTrn.Rows.Count - 1 To 0 Step -1
                ' Same backward insertion as on the bill, but sub items are skipped. With unit
                ' price 10, add-on 1 and quantity 2, decLineAmtDisc is 22.
                With dtFullTrn.Rows(i)
                    If .Item("trndtlPropMinusPercent") <> 0 Or
                        .Item("trndtlPropMinusAmt") <> 0 Then
                        If .Item("trndtlSpCat") = mdConst.enumSpCat.RootItem Then

                        ElseIf .Item("trndtlSpCat") = mdConst.enumSpCat.SubItem Then
                            Continue For
                        End If
                        drFullTrn = dtFullTrn.NewRow()
                        clsCommon.RowCopy(dtFullTrn, i, drFullTrn)

                        Dim decLineAmtDisc As Decimal = CDec(.Item("trndtlPrice") + CDec(.Item("trndtlPropAddAmt"))) * CDec(.Item("trndtlQty"))
                        Dim DiscText As String = "DISCOUNT "
                        Dim decMinusTotal As Decimal = 0
                        ' An amount discount of -1 gives decMinusTotal -2, trndtlPriceDiscAmt -1
                        ' and trndtlPriceAfterDisc 10 + 1 - 1 = 10. A percent of -10 overrides
                        ' these: decMinusTotal 22 / 100 × -10 = -2.2, trndtlPriceDiscAmt 10 × -10
                        ' / 100 = -1, and the text "DISCOUNT 10%".
                        If .Item("trndtlPropMinusAmt") <> 0 Then
                            decMinusTotal = .Item("trndtlPropMinusAmt") * .Item("trndtlQty")
                            .Item("trndtlPriceDiscAmt") = .Item("trndtlPropMinusAmt")
                            .Item("trndtlPriceAfterDisc") = CDec(.Item("trndtlPrice")) + CDec(.Item("trndtlPropAddAmt")) + CDec(.Item("trndtlPropMinusAmt"))
                        End If
                        If .Item("trndtlPropMinusPercent") <> 0 Then
                            DiscText += -.Item("trndtlPropMinusPercent") & "%"
                            decMinusTotal = decLineAmtDisc / 100 * .Item("trndtlPropMinusPercent")
                            .Item("trndtlPriceDiscAmt") = .Item("trndtlPrice") * .Item("trndtlPropMinusPercent") / 100
                            .Item("trndtlPriceAfterDisc") = CDec(.Item("trndtlPrice")) + CDec(.Item("trndtlPropAddAmt")) + CDec(.Item("trndtlPriceDiscAmt"))
                        End If


                        ' The discount row is a copy of the item, so its quantity, price, tax and
                        ' unit fields are cleared and its tax and service amounts set to 0.
                        drFullTrn("trndtlQty") = DBNull.Value
                        drFullTrn("trndtlPrice") = DBNull.Value
                        drFullTrn("trndtlGSTCode") = ""
                        drFullTrn("trndtlGSTPercent") = DBNull.Value
                        drFullTrn("trndtlUOM") = ""

                        drFullTrn("trndtlRcpName") = DiscText
                        drFullTrn("trndtlDesp1") = DiscText
                        drFullTrn("trndtlDesp2") = ""
                        drFullTrn("trndtlDesp3") = ""
                        drFullTrn("trndtlGSTAmt") = 0
                        drFullTrn("trndtlSvcAmt") = 0
                        drFullTrn("LineTotal") = decMinusTotal
                        drFullTrn("trndtlRcpLineAmt") = decMinusTotal
                        drFullTrn("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate

                        ' Inserted right after the item; the item's receipt amount is then set to
                        ' the gross before discount.
                        dtFullTrn.Rows.InsertAt(drFullTrn, i + 1)
                        .Item("trndtlRcpLineAmt") = decLineAmtDisc
                    End If
                End With
            Next

            Dim szCstAddr1 As String = ""
            Dim szCstAddr2 As String = ""

            'Customer address

            If dtFullTrn.Rows(0).Item("cstAddr" & 1) IsNot DBNull.Value Then
                ' Joins the non-empty cstAddr2 to cstAddr7 onto cstAddr1 with ", ". When the
                ' combined text would pass 100 characters, a comma and a line break are used
                ' instead. Example: a 95-character first line followed by "Block B" continues on a
                ' new line. The length check measures the whole accumulated text, including
                ' earlier breaks.
                szCstAddr1 = dtFullTrn.Rows(0).Item("cstAddr" & 1)
                For i As Integer = 2 To 7
                    If dtFullTrn.Rows(0).Item("cstAddr" & i) IsNot DBNull.Value Then
                        szCstAddr2 = dtFullTrn.Rows(0).Item("cstAddr" & i)
                        If szCstAddr2.Trim <> "" Then
                            If CStr(szCstAddr1 + ", " + szCstAddr2).Length > 100 Then
                                szCstAddr1 += "," & vbCrLf
                                szCstAddr1 += szCstAddr2
                            Else
                                szCstAddr1 = szCstAddr1 + ", " + szCstAddr2
                            End If
                        End If
                    End If
                Next
            End If

            Dim szRcpTitle As String = ""
            Dim szRcpTitle2 As String = ""
            ' The title follows the header type. Void and credit note give CREDIT NOTE, deposit
            ' receipt and refund give DEPOSIT with a non-refundable note, and invoices give
            ' INVOICE. Sales give RECEIPT unless one of the flags is set or the key code tested
            ' here is active.
            If dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSalesVoid OrElse dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineCreditNote Then
                szRcpTitle = "CREDIT NOTE"
            ElseIf dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv OrElse dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRefund Then
                szRcpTitle = "DEPOSIT"
                szRcpTitle2 = "Deposit is not refundable"
            ElseIf dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
                If bIsAccountExportLicFound OrElse bAccpac_Void Then
                    szRcpTitle = "INVOICE"
                Else
                    szRcpTitle = "INVOICE"
                End If
            ElseIf dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales Then
                ' Under this key code, a receipt string containing gszRcpPrefix marks the sale as
                ' an unfinalized bill; otherwise it is titled INVOICE.
                If clsKeyCode.GetKeyCode() = "C7yR" Then
                    If dsXML.Tables("VTrnFull").Rows(0).Item("trnhdrRcpStr").ToString.Contains(mdConst.gszRcpPrefix) Then
                        szRcpTitle = "UNFINALIZED BILL"
                    Else
                        szRcpTitle = "INVOICE"
                    End If

                ElseIf bIsAccountExportLicFound OrElse bAccpac_Void Then
                    szRcpTitle = "INVOICE"
                Else
                    szRcpTitle = "RECEIPT"
                End If

            End If

            OtherTextRow = dtOther.NewRptOtherRow
            ' Str01 is always "RECEIPT", and the computed title goes in Str09. Str08 takes the
            ' end-of-receipt text from result 5, which must have a row.
            OtherTextRow.Str01 = "RECEIPT"
            OtherTextRow.Str02 = "Date: " & CDate(ds.Tables(2).Rows(0).Item("trnhdrCreateDate")).ToString("dd/MM/yyyy " & gszTimeFormat)
            OtherTextRow.Str03 = "Table: " & ds.Tables(2).Rows(0).Item("OrderNo")
            OtherTextRow.Str04 = "Print by: " & dsXML.Tables(1).Rows(0).Item("CreatedUserName")
            OtherTextRow.Str05 = ds.Tables(2).Rows(0).Item("OrderNo")
            OtherTextRow.Str06 = szCstAddr1
            OtherTextRow.Str07 = "*" & szGstNo & "@" & CDec(ds.Tables(2).Rows(0).Item("trnhdrTaxPercent")).ToString("##0.####") & "% Included in Total " & gszCurrencySymbol & "" & CDec(ds.Tables(2).Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
            OtherTextRow.Str08 = ds.Tables(5).Rows(0).Item(0)
            OtherTextRow.Str09 = szRcpTitle
            ' Str10 shows the duplicate-copy marker only when the caller asks for it, independent
            ' of bPntDuplicate.
            If bShowDuplicateCopy Then
                OtherTextRow.Str10 = "DUPLICATE COPY"
            Else
                OtherTextRow.Str10 = ""
            End If
            OtherTextRow.Str11 = szRcpTitle2
            dtOther.Rows.Add(OtherTextRow)

            Return dsXML

        Catch ex As Exception
            ' Wraps every failure with the transaction id and keeps the original as the inner
            ' exception.
            Throw New Exception("RcpPrint: TrnHdrid: " & TrnHdrid, ex)
        End Try

    End Function

    ''' <summary>
    ''' Turns a stored property code into comma-joined kitchen and receipt text, appending to
    ''' whatever the ByRef strings already hold. Each property name is looked up in TMnProp, newest
    ''' mnpropid first, and names without a row are shown as given. If nothing was produced but the
    ''' code has a non-zero total price, both strings read "Add on" plus the formatted amount.
    ''' </summary>
    Public Shared Sub ConvertPropName(ByVal szPropCode As String, ByRef szRetKtnName As String, ByRef szRetRcpName As String, ByVal bShowZeroAmtPropOnRcp As Boolean)
        Dim dec As Decimal
        Dim tbl As DataTable
        Dim lstProp As New List(Of String)
        Dim szSQL As String

        clsCommon.PropCodeToList(szPropCode, lstProp, True)
        ' dec is the total price of all properties in the code, not a per-property price, so a
        ' single priced property makes every unmatched name show on the receipt.
        dec = clsCommon.PropCodeGetTotalPrice(szPropCode)

        ' With no properties it returns and leaves both strings as they were.
        If lstProp.Count = 0 Then Exit Sub
        tbl = New DataTable
        For i As Integer = 0 To lstProp.Count - 1
            szSQL = " Select top 1 mnpropDespRcp,mnpropDespKtn from TMnProp where mnpropName=N'" & mdDBUtil.mdSQLMkStr(lstProp.Item(i)) & "' order by mnpropid desc"
            ' The table is reused and cleared before each lookup, so only the current property's
            ' row is read.
            tbl.Clear()
            mdSqlComm.mdSQLFillData(szSQL, tbl, Nothing)

            ' An unknown property always appears in the kitchen text, but in the receipt text only
            ' when zero-amount properties are shown or the code's total price is non-zero.
            If tbl.Rows.Count = 0 Then
                If bShowZeroAmtPropOnRcp OrElse dec <> 0 Then
                    If szRetRcpName <> "" Then szRetRcpName += ", "
                    szRetRcpName += lstProp.Item(i)
                End If
                If szRetKtnName <> "" Then szRetKtnName += ", "
                szRetKtnName += lstProp.Item(i)
            Else
                ' Empty descriptions are skipped, so a property can appear on one side only.
                If tbl.Rows(0).Item("mnpropDespRcp") <> "" Then
                    If szRetRcpName <> "" Then szRetRcpName += ", "
                    szRetRcpName += tbl.Rows(0).Item("mnpropDespRcp")
                End If
                If tbl.Rows(0).Item("mnpropDespKtn") <> "" Then
                    If szRetKtnName <> "" Then szRetKtnName += ", "
                    szRetKtnName += tbl.Rows(0).Item("mnpropDespKtn")
                End If
            End If
        Next
        ' Example: one property whose row has empty receipt and kitchen descriptions and a total
        ' price of 1.50 gives "Add on " followed by 1.50 in gszCurrencyFormat on both sides.
        If szRetKtnName = "" And dec <> 0 Then szRetKtnName = "Add on " & dec.ToString(gszCurrencyFormat)
        If szRetRcpName = "" And dec <> 0 Then szRetRcpName = "Add on " & dec.ToString(gszCurrencyFormat)

    End Sub

    ''' <summary>
    ''' Converts a price name into kitchen and receipt text, appending with ", " to the ByRef
    ''' strings. If the item has any TMapItmPrice row with mapItmPriceType 1, the raw price name
    ''' goes on both sides. Otherwise the newest TMnPrice row for that name and kitchen supplies the
    ''' descriptions, and without such a row the strings stay as they were.
    ''' </summary>
    Public Shared Sub ConvertPriceName(ByVal mnitmid As Integer, ByVal szPriceName As String, ByVal ktnid As Integer, ByRef szRetKtnName As String, ByRef szRetRcpName As String)
        Dim dsTemp As New DataSet
        ' Both queries run in one batch: the count comes back in table 0 and the description row
        ' in table 1.
        Dim szSQL As String = " SELECT COUNT(*) FROM TMapItmPrice WHERE mnitmid=" & mnitmid & " AND mapItmPriceType=1 " & vbCrLf
        szSQL += " Select top 1 mnPriceDespKtn,mnPriceDespRcp from TMnPrice where mnPriceName=N'" & mdDBUtil.mdSQLMkStr(szPriceName) & "' and ktnid=" & ktnid & " order by mnPriceid desc"


        dsTemp.Clear()
        ' Uses its own connection rather than mdSqlComm. When the connection check fails, dsTemp
        ' has no tables and the method returns without changes.
        Using clsSQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString())
            If clsSQLConn.IsConnOK(False) Then
                clsSQLConn.FillData(szSQL, dsTemp, Nothing)
            End If
        End Using
        If dsTemp.Tables.Count < 2 Then Exit Sub

        If CInt(dsTemp.Tables(0).Rows(0).Item(0)) = 0 Then
            If dsTemp.Tables(1).Rows.Count = 0 Then
                Exit Sub
            Else
                ' Empty descriptions are skipped. Example: receipt text "Large" with empty kitchen
                ' text gives a receipt name of "Large" and leaves the kitchen name unchanged.
                If dsTemp.Tables(1).Rows(0).Item("mnPriceDespRcp") <> "" Then
                    If szRetRcpName <> "" Then szRetRcpName += ", "
                    szRetRcpName += dsTemp.Tables(1).Rows(0).Item("mnPriceDespRcp")
                End If
                If dsTemp.Tables(1).Rows(0).Item("mnPriceDespKtn") <> "" Then
                    If szRetKtnName <> "" Then szRetKtnName += ", "
                    szRetKtnName += dsTemp.Tables(1).Rows(0).Item("mnPriceDespKtn")
                End If
            End If
        Else
            If szRetRcpName <> "" Then szRetRcpName += ", "
            szRetRcpName += szPriceName
            If szRetKtnName <> "" Then szRetKtnName += ", "
            szRetKtnName += szPriceName
        End If
    End Sub



    ''' <summary>
    ''' Prints one kitchen ticket by pnthdrid. subPrintKtn builds the data and resolves the printer,
    ''' then ktnPntStyle of the first line picks the layout. Style 1 prints one sticker per unit
    ''' numbered (n/total), and style 2 prints one sticker per unit with a receipt number, only for
    ''' recent transactions. Style 3 prints each unit to every listed printer, and any other style
    ''' prints the whole ticket to each listed printer. Returns True after printing or skipping;
    ''' errors are logged, shown and give False.
    ''' </summary>
    Public Shared Function PrintKtn(ByVal PntHdrid As Integer, _
        Optional ByVal szLocalPath As String = "", _
        Optional ByRef szPrinterName As String = "", _
    Optional ByVal nKtnPrinter As Integer = 0, _
    Optional ByVal DoLog As Boolean = False, _
    Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = _
        mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByRef szBmpFileName As String = "", _
        Optional ByVal szMerchantCode As String = "") As Boolean
        Dim bStatus As Boolean = False
        Try
            ' Start and end are logged on every call, giving a trace of each ticket and its
            ' printers.
            clsCommon.LogException("PrintKtn.Start : PntHdrid=" & PntHdrid, Nothing)
            Dim ds As New DataSet
            ds = subPrintKtn(PntHdrid, szLocalPath, szPrinterName, nKtnPrinter, DoLog, nReceiptType, szBmpFileName, szMerchantCode)

            ' An empty printer name also means subPrintKtn returned Nothing; this jump comes
            ' before ds is touched and still returns True.
            If szPrinterName = "" Then GoTo PrintKtnEnd

            ' When the PrintKtnRDPL setting is 1 the ticket is not printed but still counts as
            ' done.
            If ds.Tables("PrintKtnRDPL")(0).Item(0) = 1 Then
                GoTo PrintKtnEnd
            End If

            Dim nPntStyle As Integer
            ' ds is the set subPrintKtn built, so table 1 is VPntFull and table 2 is RptOther.
            nPntStyle = ds.Tables(1).Rows(0).Item("ktnPntStyle")
            If nPntStyle = 1 Then
                Dim dtDetail As DataTable
                dtDetail = ds.Tables(1).Copy
                ' Units are totalled first, ignoring NULL quantities: quantities 2 and 1 give 3,
                ' and the stickers read (1/3), (2/3), (3/3) in Str05.
                Dim StartIndex As Integer = 1
                Dim TtlQty As Integer = 0
                Dim x As Integer
                For x = 0 To dtDetail.Rows.Count - 1
                    If Not IsDBNull(dtDetail.Rows(x).Item("pntdtlQty")) Then
                        TtlQty = TtlQty + dtDetail.Rows(x).Item("pntdtlQty")
                    End If

                Next


                For x = 0 To dtDetail.Rows.Count - 1
                    If Not IsDBNull(dtDetail.Rows(x).Item("pntdtlQty")) Then
                        For i As Object = 0 To dtDetail.Rows(x).Item("pntdtlQty") - 1
                            ' Table 1 is cleared and refilled with one copy of the line at
                            ' quantity 1 for each unit, so every KtnPrint call sees a single-unit
                            ' ticket; the original lines stay in dtDetail.
                            ds.Tables(1).Clear()
                            clsCommon.AddRow(ds.Tables(1), dtDetail.Rows(x))
                            ds.Tables(1).Rows(0).Item("pntdtlQty") = 1
                            ds.Tables(2)(0).Item("Str05") = "(" & StartIndex & "/" & TtlQty & ")"
                            StartIndex = StartIndex + 1

                            Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                            clsPrintPOS.KtnPrint(ds, _
                                ds.Tables(0), If(ds.Tables("ShowPrintKtnName").Rows.Count = 0, 0, ds.Tables("ShowPrintKtnName").Rows(0)(0)), szPrinterName, _
                                mdConst.enumPntDrw.KtnStickerPnt, ds.Tables("ShowPrintPax")(0).Item(0), ds.Tables("PropListType")(0).Item(0), _
                                ds.Tables("TableProperty")(0).Item(0), _
                                nReceiptType, szBmpFileName, szMerchantCode)
                        Next
                    End If

                Next

            ElseIf nPntStyle = 2 Then
                Dim dtDetail As DataTable
                dtDetail = New DataTable
                Dim szSQL As String
                ' The script finds the newest order line of this ticket and the newest transaction
                ' holding it. It returns that transaction id and its receipt id only when the
                ' transaction is within five ids of the newest transaction in TTrnDtl; otherwise
                ' it returns 0, 0.
                szSQL = " DECLARE @odrdtlid INT " & vbCrLf
                szSQL = szSQL & " DECLARE @trnhdrid INT " & vbCrLf
                szSQL = szSQL & " DECLARE @trnhdridLast INT " & vbCrLf
                szSQL = szSQL & " DECLARE @trnhdrRcpid INT " & vbCrLf
                szSQL = szSQL & " SET @odrdtlid=(Select max(odrdtlid) " & _
                    " from TOdrDtl where pnthdrid=" & PntHdrid & ");" & vbCrLf
                szSQL = szSQL & " SET @trnhdrid=(Select max(trnhdrid) " & _
                     " from TTrnDtl where odrdtlid=@odrdtlid); " & vbCrLf

                szSQL = szSQL & " if isnull(@trnhdrid ,0)=0 begin select 0,0 end else begin " & vbCrLf


                szSQL = szSQL & " SET @trnhdrRcpid=(Select max(trnhdrRcpid) " & _
                     " from TTrnHdr where trnhdrid=@trnhdrid); " & vbCrLf
                szSQL = szSQL & " SET @trnhdridLast=(Select max(trnhdrid) " & _
                     " from TTrnDtl); " & vbCrLf

                ' Example: transaction 100 with newest 104 prints, since 105 >= 104; with newest
                ' 106 it returns 0, 0.
                szSQL = szSQL & " if (@trnhdrid+5) >= @trnhdridLast begin select @trnhdrid,@trnhdrRcpid end else begin select 0,0 end end " & vbCrLf
                mdSqlComm.mdSQLFillData(szSQL, dtDetail, Nothing)
                ' Exit Try skips the end label, so bStatus stays False and no end log is written.
                If dtDetail.Rows(0)(0) = 0 Then
                    bStatus = False
                    Exit Try
                End If


                ' The receipt id is zero-padded to eight digits, e.g. 123 becomes "00000123", and
                ' added as table RcpNum for the sticker layout.
                Dim szRcpNum As String = CInt(dtDetail.Rows(0)(1)).ToString("00000000")
                Dim dtRcpNum As New DataTable("RcpNum")
                dtRcpNum.Columns.Add("RcpNum", Type.GetType("System.String"))
                Dim objRow As DataRow = dtRcpNum.NewRow
                objRow.Item("RcpNum") = szRcpNum
                dtRcpNum.Rows.Add(objRow)
                ds.Tables.Add(dtRcpNum)
                Dim i As Integer

                Dim intQtyCnt As Integer = 0
                Dim intQtyTotal As Integer = 0
                Dim dtDtl As DataTable
                dtDtl = ds.Tables(1).Copy
                For i = 0 To dtDtl.Rows.Count - 1
                    If Not IsDBNull(dtDtl.Rows(i).Item("pntdtlQty")) Then
                        intQtyTotal = intQtyTotal + dtDtl.Rows(i).Item("pntdtlQty")
                    End If
                Next
                For i = 0 To dtDtl.Rows.Count - 1
                    Dim iX As Object
                    If Not IsDBNull(dtDtl.Rows(i).Item("pntdtlQty")) Then
                        For iX = 0 To dtDtl.Rows(i).Item("pntdtlQty") - 1
                            ds.Tables(1).Clear()
                            clsCommon.AddRow(ds.Tables(1), dtDtl.Rows(i))
                            ds.Tables(1).Rows(0).Item("pntdtlQty") = 1
                            intQtyCnt = intQtyCnt + 1
                            ' Units are counted across all lines, so pntdtlDesp3 is overwritten
                            ' with a running "QTY: n/total", e.g. "QTY: 2/3".
                            ds.Tables(1).Rows(0).Item("pntdtlDesp3") = "QTY: " & intQtyCnt & "/" & intQtyTotal
                            Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                            clsPrintPOS.KtnPrint(ds, _
                                ds.Tables(0), If(ds.Tables("ShowPrintKtnName").Rows.Count = 0, 0, ds.Tables("ShowPrintKtnName").Rows(0)(0)), szPrinterName, _
                                mdConst.enumPntDrw.KtnStickerPnt_2, ds.Tables("ShowPrintPax")(0).Item(0), ds.Tables("PropListType")(0).Item(0), _
                                ds.Tables("TableProperty")(0).Item(0), _
                                nReceiptType, szBmpFileName, szMerchantCode)
                        Next

                    End If
                Next


            ElseIf nPntStyle = 3 Then
                ' szPrinterName may hold a comma list built from the item-to-printer mapping; each
                ' unit goes to every printer in it.
                Dim arrPrinter() As String = szPrinterName.Split(",")
                Dim dtDtl As DataTable
                dtDtl = ds.Tables(1).Copy
                For i As Integer = 0 To dtDtl.Rows.Count - 1
                    If Not IsDBNull(dtDtl.Rows(i).Item("pntdtlQty")) Then
                        For iX As Object = 0 To dtDtl.Rows(i).Item("pntdtlQty") - 1
                            ds.Tables(1).Clear()
                            clsCommon.AddRow(ds.Tables(1), dtDtl.Rows(i))
                            ds.Tables(1).Rows(0).Item("pntdtlQty") = 1
                            For ix2 As Integer = 0 To arrPrinter.Length - 1
                                Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                                clsPrintPOS.KtnPrint(ds, _
                                    ds.Tables(0), If(ds.Tables("ShowPrintKtnName").Rows.Count = 0, 0, ds.Tables("ShowPrintKtnName").Rows(0)(0)), arrPrinter(ix2).Trim, _
                                    mdConst.enumPntDrw.KtnPnt, ds.Tables("ShowPrintPax")(0).Item(0), ds.Tables("PropListType")(0).Item(0), _
                                    ds.Tables("TableProperty")(0).Item(0), _
                                    nReceiptType, szBmpFileName, szMerchantCode)
                            Next

                        Next
                    End If
                Next

            Else
                ' The whole ticket is printed once per listed printer, and each attempt is logged
                ' with its index.
                Dim arrPrinter() As String = szPrinterName.Split(",")
                For i As Integer = 0 To arrPrinter.Length - 1
                    clsCommon.LogException("PrintKtn.i=" & i & ", PntHdrid=" & PntHdrid & ", szPrinterName=" & arrPrinter(i).Trim, Nothing)
                    Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                    clsPrintPOS.KtnPrint(ds, _
                        ds.Tables(0), If(ds.Tables("ShowPrintKtnName").Rows.Count = 0, 0, ds.Tables("ShowPrintKtnName").Rows(0)(0)), arrPrinter(i).Trim, _
                        mdConst.enumPntDrw.KtnPnt, ds.Tables("ShowPrintPax")(0).Item(0), ds.Tables("PropListType")(0).Item(0), _
                        ds.Tables("TableProperty")(0).Item(0), _
                        nReceiptType, szBmpFileName, szMerchantCode)
                Next


            End If

' The early jumps also land here, so skipped tickets count as success too.
PrintKtnEnd:
            clsCommon.LogException("PrintKtn.End : PntHdrid=" & PntHdrid & ", szPrinterName=" & szPrinterName, Nothing)
            bStatus = True
        Catch ex As Exception
            clsCommon.LogException("PrintKtn.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bStatus
    End Function

    ''' <summary>
    ''' Builds the kitchen ticket data for one pnthdrid and resolves the printer, which is returned
    ''' ByRef. The printer comes from the item-to-printer mapping for the first line's item and
    ''' table group, otherwise from the kitchen's first or second printer column. Returns Nothing
    ''' when no printer is found. Otherwise it returns a twelve-table set of lines, settings and an
    ''' RptOther row with the queue number, references and delivery details, with line descriptions
    ''' rewritten for the kitchen.
    ''' </summary>
    Public Shared Function subPrintKtn(ByVal PntHdrid As Integer, _
        Optional ByVal szLocalPath As String = "", _
        Optional ByRef szPrinterName As String = "", _
    Optional ByVal nKtnPrinter As Integer = 0, _
    Optional ByVal DoLog As Boolean = False, _
    Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = _
        mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByRef szBmpFileName As String = "", _
        Optional ByVal szMerchantCode As String = "") As DataSet
        Try
            Dim ds As New DataSet
            Dim dt As DataTable
            Dim szSQL As String
            Dim OtherTextRow As dsRpt.RptOtherRow
            Dim dtOther As dsRpt.RptOtherDataTable
            dtOther = New dsRpt.RptOtherDataTable
            Dim DoLogDtl As String = ""
            Dim dDetail As Decimal = 0
            Dim dtKtn As dsRpt.CompanyDataTable
            Dim dsXML As DataSet
            Dim dtShownFullTrn As DataTable

            Dim szQueueNo As String = ""
            Dim nPntQNo As mdConst.enumQueueNoType = enumQueueNoType.Non
            Dim szImageRef As String = ""

            ' A zero selector reads the DepartmentPrinter registry value, default "0"; only 2
            ' selects the second printer column.
            If nKtnPrinter = 0 Then
                nKtnPrinter = mdRegistry.mdRegGetLocalMachineString("DepartmentPrinter", "0")
            End If
            ' Fourteen results by position: 0 ticket lines, 1 company, 2 to 10 settings, 11 the
            ' newest order header behind the ticket, 12 and 13 settings. Result 13 gives the
            ' startup type and 10 the queue-number mode, and the settings are copied into the
            ' returned set under the names assigned further on.
            szSQL = String.Concat(" Select * from VPntFull where pnthdrid=", PntHdrid, " order by pntdtlIndex")
            szSQL = String.Concat(szSQL, " Select * from TCompany")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(7), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(16), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(18), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(17), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(61), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(132), "; ")
            szSQL = String.Concat(szSQL, " Select comString  from TCommon where comid=", CStr(134), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(138), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(158), "; ")
            szSQL = String.Concat(szSQL, " Select TOP 1 * from TOdrHdr WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrDtl WHERE pnthdrid=", CStr(PntHdrid), ") order by odrhdrid desc; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(174), "; ")
            szSQL = String.Concat(szSQL, " Select comInt32  from TCommon where comid=", CStr(43), "; ")

            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ' A ticket without lines throws, and the outer handler adds the pnthdrid.
            If ds.Tables(0).Rows.Count = 0 Then
                Throw New Exception("subPrintKtn: No Record")
            End If

            dt = New DataTable
            szSQL = " SELECT * FROM VMapItmPnt WHERE mnitmid=" & ds.Tables(0).Rows(0).Item("mnitmid") & " AND tblgrpid=" & ds.Tables(0).Rows(0).Item("tblgrpid")
            mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)
            ' Any mapping rows replace the caller's printer name with the comma-joined non-empty
            ' ktnPrinter values, e.g. "Kitchen1,Bar"; NULL and empty values are skipped.
            If dt.Rows.Count > 0 Then
                szPrinterName = ""
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i).Item("ktnPrinter") IsNot DBNull.Value Then
                        If dt.Rows(i).Item("ktnPrinter") = "" Then Continue For
                        If szPrinterName <> "" Then szPrinterName = szPrinterName & ","
                        szPrinterName = szPrinterName + dt.Rows(i).Item("ktnPrinter")
                    End If
                Next
            End If
            Dim nStartUp As mdConst.enumStartUpType
            nStartUp = mdVal(ds.Tables(13).Rows(0).Item("comInt32"))
            ' Falls back to the kitchen printer column of the first line only when the mapping
            ' produced no name; a NULL column throws.
            If szPrinterName = "" Then
                If nKtnPrinter = 2 Then
                    If ds.Tables(0).Rows(0).Item("ktnPrinter2") Is DBNull.Value Then
                        Throw New Exception("subPrintKtn: ktnPrinter2 is null")
                    Else
                        szPrinterName = ds.Tables(0).Rows(0).Item("ktnPrinter2").Trim
                    End If
                Else
                    If ds.Tables(0).Rows(0).Item("ktnPrinter") Is DBNull.Value Then
                        Throw New Exception("subPrintKtn: ktnPrinter is null")
                    Else
                        szPrinterName = ds.Tables(0).Rows(0).Item("ktnPrinter").Trim
                    End If
                End If
                ' A kitchen printer of <MOBILE> needs an image-file target and is refused here
                ' without one.
                If szPrinterName = "<MOBILE>" AndAlso szBmpFileName = "" Then
                    Throw New Exception("subPrintKtn: szBmpFileName empty")
                End If

                ' A fallback printer uses the default paper type; <MOBILE> keeps the caller's, for
                ' its image file.
                If szPrinterName <> "<MOBILE>" Then nReceiptType = mdConst.enumReceiptPaperType.UseDefault
            End If

            ' Still empty only when the chosen kitchen printer column holds an empty string; the
            ' caller then prints nothing.
            If szPrinterName = "" Then
                Return Nothing
            End If
            Dim PrinterIsExistResult As Boolean
            ' Existence is checked only when clsCommon.UseESCPOS is False and the name is a single
            ' printer other than <MOBILE>; comma lists are passed on unchecked. PrinterIsExist may
            ' rewrite the name through ByRef.
            If clsCommon.UseESCPOS(szMerchantCode) Then
            ElseIf Not szPrinterName.Contains(",") AndAlso Not szPrinterName.Equals("<MOBILE>") AndAlso Not PrinterIsExist(szPrinterName) Then
                Throw New Exception("subPrintKtn: Printer Not Exists")
            End If


            ' For PLU and barcode startups a setting of 2 means automatic queue numbers; other
            ' values are taken as they are through mdVal.
            If nStartUp = enumStartUpType.POS_Rtl_PLU OrElse nStartUp = enumStartUpType.POS_Barcode Then
                If ds.Tables(10).Rows(0).Item("comInt32") = 2 Then
                    nPntQNo = enumQueueNoType.Auto
                Else
                    nPntQNo = mdVal(ds.Tables(10).Rows(0).Item("comInt32"))
                End If
            Else
                nPntQNo = mdVal(ds.Tables(10).Rows(0).Item("comInt32"))
            End If


            ' With queue numbers on, PLU and barcode startups use the table reference number, and
            ' other startups use the order number with "TA" removed, e.g. "TA015" gives "015".
            If nPntQNo <> enumQueueNoType.Non Then
                If ds.Tables(11).Rows.Count > 0 Then
                    If nStartUp = enumStartUpType.POS_Rtl_PLU OrElse nStartUp = enumStartUpType.POS_Barcode Then
                        szQueueNo = ds.Tables(11).Rows(0).Item("odrhdrTblRefNo").ToString.Trim
                    Else
                        szQueueNo = ds.Tables(11).Rows(0).Item("odrhdrOrderNo").ToString.Trim.Replace("TA", "")
                    End If
                End If
            End If

            ' The table reference becomes the image reference unless a PLU or barcode startup
            ' already uses it as the queue number.
            If ds.Tables(11).Rows.Count > 0 AndAlso
            Not ds.Tables(11).Rows(0).Item("odrhdrTblRefNo") Is DBNull.Value Then
                If (nStartUp <> enumStartUpType.POS_Rtl_PLU AndAlso nStartUp <> enumStartUpType.POS_Barcode) OrElse nPntQNo = enumQueueNoType.Non Then
                    szImageRef = ds.Tables(11).Rows(0).Item("odrhdrTblRefNo")
                End If
            End If


            ' Tables are added in a fixed order and then renamed by position; PrintKtn looks
            ' several of them up by name, so the order and names must stay aligned.
            dtKtn = New dsRpt.CompanyDataTable
            dtKtn.Merge(ds.Tables(1))
            dtKtn.TableName = "Company"

            dsXML = New DataSet
            dsXML.Tables.Add(dtKtn)

            dsXML.Tables.Add(ds.Tables(0).Copy)
            dsXML.Tables.Add(dtOther)

            dsXML.Tables.Add(ds.Tables(4).Copy)
            dsXML.Tables.Add(ds.Tables(5).Copy)
            dsXML.Tables.Add(ds.Tables(9).Copy)
            dsXML.Tables.Add(ds.Tables(12).Copy)
            dsXML.Tables.Add(ds.Tables(3).Copy)
            dsXML.Tables.Add(ds.Tables(2).Copy)

            dsXML.Tables.Add(ds.Tables(6).Copy)
            dsXML.Tables.Add(ds.Tables(7).Copy)
            dsXML.Tables.Add(ds.Tables(8).Copy)


            dsXML.Tables(0).TableName = "Company"
            dsXML.Tables(1).TableName = "VPntFull"
            dsXML.Tables(2).TableName = "RptOther"
            dsXML.Tables(3).TableName = "Style"
            dsXML.Tables(4).TableName = "Format"
            dsXML.Tables(5).TableName = "PrintKtnShowItemPriceStyle"
            dsXML.Tables(6).TableName = "PrintKtnHeaderStyle"
            dsXML.Tables(7).TableName = "PrintKtnRDPL"
            dsXML.Tables(8).TableName = "ShowPrintKtnName"
            dsXML.Tables(9).TableName = "ShowPrintPax"
            dsXML.Tables(10).TableName = "PropListType"
            dsXML.Tables(11).TableName = "TableProperty"

            ' Refers to the copy inside dsXML, so the edits in the loop change the returned data
            ' and leave ds alone.
            dtShownFullTrn = dsXML.Tables(1)


            Dim szConvertedName As String = ""
            Dim szConvertedProp As String = ""
            For i As Integer = 0 To dtShownFullTrn.Rows.Count - 1
                szConvertedProp = ""
                szConvertedName = ""
                ' The kitchen-side price name, the first ByRef string, always replaces
                ' pntdtlDesp3, and is empty when there is none; a "-" is cleared.
                ConvertPriceName(dtShownFullTrn.Rows(i).Item("mnitmid"), dtShownFullTrn.Rows(i).Item("pntdtlDesp3"), dtShownFullTrn.Rows(i).Item("ktnid"), szConvertedName, szConvertedProp)

                If szConvertedName = "-" Then szConvertedName = ""
                dtShownFullTrn.Rows(i).Item("pntdtlDesp3") = szConvertedName

                szConvertedProp = ""
                szConvertedName = ""
                ' The False flag only affects the receipt side, which is not used here. Take-away
                ' lines append the TakeAwayName registry text, default "<T>". Example: price name
                ' "Large", take-away and property "No ice" give pntdtlDesp3 "Large, <T>, No ice"
                ' and pntdtlDesp2 "No ice".
                ConvertPropName(dtShownFullTrn.Rows(i).Item("pntdtlDesp2"), szConvertedName, szConvertedProp, False)
                If dtShownFullTrn.Rows(i).Item("pntdtlTakeAway") = True Then
                    If dtShownFullTrn.Rows(i).Item("pntdtlDesp3") <> "" Then dtShownFullTrn.Rows(i).Item("pntdtlDesp3") += ", "
                    dtShownFullTrn.Rows(i).Item("pntdtlDesp3") += mdRegistry.mdRegGetLocalMachineString("TakeAwayName", "<T>")
                End If

                If szConvertedName <> "" Then
                    dtShownFullTrn.Rows(i).Item("pntdtlDesp2") = szConvertedName
                    If dtShownFullTrn.Rows(i).Item("pntdtlDesp3") <> "" Then dtShownFullTrn.Rows(i).Item("pntdtlDesp3") += ", "
                    dtShownFullTrn.Rows(i).Item("pntdtlDesp3") += szConvertedName
                End If

                ' For logged reprints, line amounts are summed and first descriptions joined;
                ' after the loop the sum is logged as a negative value.
                If DoLog Then
                    dDetail = dDetail + mdVal(dtShownFullTrn.Rows(i).Item("pntdtlLineAmt"))

                    If DoLogDtl <> "" Then DoLogDtl += ","

                    DoLogDtl += dtShownFullTrn.Rows(i).Item("pntdtlDesp1")
                End If
            Next

            '-----------------------------------------------------------------------------------------
            Dim szCreateTime As String
            ' A scheduled time equal to the fixed date tested here is shown as "Combined". Other
            ' times are formatted with gszDateTimeShortFormat, and a missing header or NULL time
            ' gives "".
            If ds.Tables(11).Rows.Count > 0 Then
                If ds.Tables(11).Rows(0).Item("odrhdrEodrSchdTime") IsNot DBNull.Value Then
                    If CDate(ds.Tables(11).Rows(0).Item("odrhdrEodrSchdTime")) = New Date(1970, 1, 1) Then
                        szCreateTime = "Combined"
                    Else
                        szCreateTime = Format(ds.Tables(11).Rows(0).Item("odrhdrEodrSchdTime"), gszDateTimeShortFormat)
                    End If
                Else
                    szCreateTime = ""
                End If
            Else
                szCreateTime = ""
            End If
            ' Str05 starts empty, and PrintKtn fills it with the (n/total) counter for numbered
            ' stickers. Str06 to Str14 carry the image reference, the queue number and the order's
            ' delivery and e-order details, each "" when the header is missing or the value is
            ' NULL.
            OtherTextRow = dtOther.NewRptOtherRow
            OtherTextRow.Str01 = "RECEIPT"
            OtherTextRow.Str02 = "Create date: " & CDate(ds.Tables(0).Rows(0).Item("pnthdrCreateTime")).ToString("dd/MM/yyyy " & gszTimeFormat)
            OtherTextRow.Str03 = "Table: " & ds.Tables(0).Rows(0).Item("pnthdrOrderNo")
            OtherTextRow.Str04 = "Print by: " & ds.Tables(0).Rows(0).Item("pnthdrCreateUser")

            OtherTextRow.Str05 = ""
            OtherTextRow.Str06 = szImageRef
            OtherTextRow.Str07 = szQueueNo
            OtherTextRow.Str08 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrDvMemo") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrDvMemo").ToString)
            OtherTextRow.Str09 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrDvAddr") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrDvAddr").ToString)
            OtherTextRow.Str10 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrEodrRefNo") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrEodrRefNo").ToString)
            OtherTextRow.Str11 = szCreateTime
            OtherTextRow.Str12 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrEodrName") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrEodrName").ToString)
            OtherTextRow.Str13 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrEodrEmail") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrEodrEmail").ToString)
            OtherTextRow.Str14 = If(ds.Tables(11).Rows.Count = 0 OrElse ds.Tables(11).Rows(0).Item("odrhdrEodrPhone") Is DBNull.Value, "", ds.Tables(11).Rows(0).Item("odrhdrEodrPhone").ToString)
            dtOther.Rows.Add(OtherTextRow)


            ' Logged only after the data is built, so a failing build writes no reprint log.
            If DoLog Then
                clsDBExec.DoDBLog(mdConst.enumDBLog.LogReprintDepartment, DoLogDtl, 0 - dDetail)
            End If

            Return dsXML

        Catch ex As Exception
            ' Wraps the failure with the pnthdrid and keeps the original as the inner exception.
            Throw New Exception("subPrintKtn: PntHdrid: " & PntHdrid, ex)
        End Try

    End Function
    ''' <summary>
    ''' Sends a move-table notice from the source table to the destination table to every distinct
    ''' active kitchen printer. Printers that cannot be resolved are skipped, and comma-joined names
    ''' are passed on unchecked. The query runs outside the Try, so its errors reach the caller,
    ''' while print errors are shown in a message box.
    ''' </summary>
    Public Shared Sub PrintMoveTable(ByVal szSrcTable As String, ByVal szDstTable As String)
        Dim ds As New DataSet
        Dim szSQL As String
        szSQL = " Select distinct ktnPrinter from TKitchen where ktnActive=1 AND ktnPrinter<>''; "
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub
        Try
            For Each objRow As DataRow In ds.Tables(0).Rows
                Dim szPrinterName As String = objRow("ktnPrinter")
                If szPrinterName.Contains(",") OrElse PrinterIsExist(szPrinterName) Then
                    Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                    clsPrintPOS.MoveTablePrint(szPrinterName, szSrcTable, szDstTable)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Decides in order whether a printer name can be used. An empty name fails, and a UNC name
    ''' starting with \\ passes unchecked. A matching network connection passes and replaces the
    ''' name with its full name, and a case-insensitive match among installed printers passes. Last,
    ''' a registry mapping passes and replaces the name with the mapped one. Because the name is
    ''' ByRef, callers print to the rewritten name.
    ''' </summary>
    Public Shared Function PrinterIsExist(ByRef PrinterName As String) As Boolean
        Dim szPrinterName As String
        If PrinterName = "" Then
            Return False
        End If
        If PrinterName.StartsWith("\\") Then
            Return True
        End If
        If PrinterIsNetwork(PrinterName) Then
            clsCommon.LogException("'" & PrinterName & "' is Network Printer", Nothing)
            Return True
        End If
        For Each szPrinterName In PrinterSettings.InstalledPrinters
            If String.Compare(szPrinterName, PrinterName, True) = 0 Then Return True
        Next
        ' A mapped name is accepted without checking that its target is installed.
        If PrinterMapping(PrinterName) Then Return True
        clsCommon.LogException("Cannot Find Printer : '" & PrinterName & "'", Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Reads the PrinterMapping registry value as pairs such as "Kitchen=POS80|Bar=POS58". A name
    ''' that exactly matches a left side (case-sensitive) is replaced with its right side, e.g.
    ''' "Bar" becomes "POS58". Pairs without exactly one "=" are skipped and the first match wins;
    ''' errors are logged and give False.
    ''' </summary>
    Private Shared Function PrinterMapping(ByRef PrinterName As String) As Boolean
        Dim bFound As Boolean = False
        If PrinterName = "" Then
            Return bFound
        End If
        Dim szStr As String = mdRegistry.mdRegGetLocalMachineString("PrinterMapping", "")
        If szStr = "" Then
            GoTo PrinterMappingEnd
        End If
        Dim arr() As String = szStr.Split("|")
        Dim arr2() As String
        Try
            For i As Integer = 0 To arr.Length - 1
                arr2 = arr(i).Split("=")
                If arr2.Length <> 2 Then Continue For
                If arr2(0) = PrinterName Then
                    PrinterName = arr2(1)
                    bFound = True
                    Exit Try
                End If
            Next
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "Error PrinterMapping : ")
        End Try
PrinterMappingEnd:
        Return bFound
    End Function

    ''' <summary>
    ''' Lists the local print server's connection queues and compares names case-insensitively; a
    ''' match replaces PrinterName with the queue's FullName and returns True. UNC names return True
    ''' at once.
    ''' </summary>
    Public Shared Function PrinterIsNetwork(ByRef PrinterName As String) As Boolean
        If PrinterName.StartsWith("\\") Then
            Return True
        End If
        Dim enumerations() As PrintSystemLibrary.EnumeratedPrintQueueTypes = {PrintSystemLibrary.EnumeratedPrintQueueTypes.Connections}
        ' Get a collection of available print queues  
        Using printServer As New PrintSystemLibrary.PrintServer()
            Using myPrintQueues As PrintSystemLibrary.PrintQueueCollection = printServer.GetPrintQueues(enumerations)
                Dim prtqueueArray As List(Of PrintSystemLibrary.PrintQueue)
                prtqueueArray = myPrintQueues.Select(Function(printer) printer).ToList
                Try
                    For i As Integer = 0 To prtqueueArray.Count - 1
                        If prtqueueArray(i).Name.ToLower = PrinterName.ToLower Then
                            PrinterName = prtqueueArray(i).FullName
                            Return True
                        End If
                    Next
                Finally
                    ' The Finally block runs even on the early Return, so every queue object in
                    ' the list is disposed.
                    For Each prtqueue As PrintSystemLibrary.PrintQueue In prtqueueArray
                        prtqueue.Dispose()
                    Next
                End Try
            End Using
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Checks only locally installed printers, case-insensitively, with no network lookup or
    ''' mapping. Unlike PrinterIsExist, a UNC name gives False, and the name is passed ByVal, so it
    ''' is never rewritten.
    ''' </summary>
    Public Shared Function PrinterMonIsExist(ByVal PrinterName As String) As Boolean
        Dim szPrinterName As String
        If PrinterName.StartsWith("\\") Then
            Return False
        End If
        For Each szPrinterName In PrinterSettings.InstalledPrinters
            If String.Compare(szPrinterName, PrinterName, True) = 0 Then Return True
        Next
        clsCommon.LogException("PrinterMonIsExist not found : " & PrinterName, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Prints a deposit receipt through the report printer. The dataset holds TCompany (with the
    ''' server time as Now), VTrnFull, VTrnPym, VEyeWare and RptOther, filtered by nBchid when it is
    ''' not 0. Registry xmlDesign "1" opens the designer first. Under the key code tested here the
    ''' xmlDesign value picks the print flag; otherwise the global paper type does, and only
    ''' A4PaperDirectPrint passes False.
    ''' </summary>
    Public Shared Sub PrintDepositReceipt(ByVal fParent As Object, ByVal hdrid As Integer, Optional ByVal nBchid As Integer = 0)
        Dim clsPrintDevRpt As clsPrintDevRpt
        Dim OtherTextRow As dsRpt.RptOtherRow
        Dim szSQL As String = ""
        Dim ds As New DataSet
        Dim dtOther As New dsRpt.RptOtherDataTable
        If nBchid = 0 Then
            szSQL = szSQL & " Select *, GETDATE() as Now from TCompany ; " & vbCrLf
            szSQL = szSQL & " Select * from VTrnFull where trnhdrid=" & hdrid & " order by trndtlIndex; " & vbCrLf
            szSQL = szSQL & " Select * from VTrnPym where trnhdrid=" & hdrid & "; " & vbCrLf
            If mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
                szSQL = szSQL & " Select * from VAxisCstEye where dpsthdrid=" & hdrid & "; " & vbCrLf
            Else
                szSQL = szSQL & " Select * from VAxisCstEye where dpsthdrid=" & hdrid & "; " & vbCrLf
            End If
        Else
            szSQL = szSQL & " Select *, GETDATE() as Now from TCompany ; " & vbCrLf
            szSQL = szSQL & " Select * from VTrnFull where trnhdrid=" & hdrid & " and bchid=" & nBchid & " order by trndtlIndex; " & vbCrLf
            szSQL = szSQL & " Select * from VTrnPym where trnhdrid=" & hdrid & " and bchid=" & nBchid & "; " & vbCrLf
            If mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
                szSQL = szSQL & " Select * from VAxisCstEye where dpsthdrid=" & hdrid & " and bchid=" & nBchid & "; " & vbCrLf
            Else
                szSQL = szSQL & " Select * from VAxisCstEye where dpsthdrid=" & hdrid & " and bchid=" & nBchid & "; " & vbCrLf
            End If
        End If

        ' Results are renamed by position, so the four statements must stay in this order; the
        ' header text comes from the first VTrnFull row, which must exist.
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "VTrnFull"
        ds.Tables(2).TableName = "VTrnPym"
        ds.Tables(3).TableName = "VEyeWare"

        ds.Tables.Add(dtOther)
        ds.Tables(4).TableName = "RptOther"

        OtherTextRow = dtOther.NewRptOtherRow
        OtherTextRow.Str01 = "RECEIPT"
        OtherTextRow.Str02 = "Date: " & CDate(ds.Tables(1).Rows(0).Item("trnhdrCreateDate")).ToString("dd/MM/yyyy " & gszTimeFormat)
        OtherTextRow.Str03 = "Table: " & ds.Tables(1).Rows(0).Item("OrderNo")
        OtherTextRow.Str04 = "Print by: " & ds.Tables(1).Rows(0).Item("CreatedUserName")
        OtherTextRow.Str05 = ds.Tables(1).Rows(0).Item("OrderNo")
        ' Str06 is left unset here; Str07 carries the tax line.
        OtherTextRow.Str07 = "*GST@" & CDec(ds.Tables(1).Rows(0).Item("trnhdrTaxPercent")).ToString("##0.####") & "% Included in Total " & gszCurrencySymbol & "" & CDec(ds.Tables(1).Rows(0).Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
        dtOther.Rows.Add(OtherTextRow)

        clsPrintDevRpt = New clsPrintDevRpt()


        'Report Design
        If clsKeyCode.GetKeyCode() = "pKhG54" Then


            If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
                clsPrintDevRpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt)
            End If

            If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "0" Then
                clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt, False, False)
            Else
                clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt, True, False)
            End If

        Else


            If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
                clsPrintDevRpt.DevReportDesign(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt)
            End If


            If mdConst.gReceiptPaperType = mdConst.enumReceiptPaperType.A4PaperDirectPrint Then
                clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt, False, False)
            Else
                clsPrintDevRpt.DevReportPrint(fParent, ds, clsXmlSto.enumXmlStoType.TypeDepositReceipt, True, False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Prints an order's item list through clsPrintPOS.Rpt_TableBill. Discount, extra-charge and
    ''' IBPay discount lines are dropped, as are lines whose receipt-name conversion returns an
    ''' empty string. The remaining lines get the converted name in odrdtlDesp1, and errors are
    ''' logged and rethrown.
    ''' </summary>
    Public Shared Sub PrintOderList(ByVal fParent As Object, ByVal Odrhdrid As Integer, _
        Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal szBmpFile As String = "", _
        Optional ByVal szMerchantCode As String = "")
        Dim clsPrintPOS As clsPrintPOS

        Try

            Dim ds As New DataSet
            Dim szSQL As String

            szSQL = ""

            szSQL = szSQL & " Select * from TOdrHdr where odrhdrid=" & Odrhdrid & "; "
            ' Uses the bill's ordering: combo groups first, parents before children, items with a
            ' receipt sort value before those without, then that value and the entry index.
            szSQL = szSQL & " Select VOdrDtl.*, TmnItem.mnitmSortRcp from VOdrDtl " & _
                "LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid " & _
                "where odrhdrid=" & Odrhdrid & " " & _
                "order by CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END" & _
                ",odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(mnitmSortRcp*0,1),mnitmSortRcp,odrdtlIndex ; "
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ds.Tables(0).TableName = "TOdrHdr"
            ds.Tables(1).TableName = "TOdrDtl"

            Dim dr As DataRow
            ' Delete only marks rows until AcceptChanges removes them; walking backward keeps the
            ' indexes valid either way.
            For i As Integer = ds.Tables(1).Rows.Count - 1 To 0 Step -1
                dr = ds.Tables(1).Rows(i)
                If dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount OrElse _
                dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges OrElse _
                dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount Then
                    dr.Delete()
                    Continue For
                End If
                Dim szRcpName1 As String = clsCommon.ConvertToRcpName(dr("odrdtlDesp1"), dr("mnitmid"), dr("stoitmid"), dr("odrdtlPrice"), -1)
                If szRcpName1 = "" Then
                    dr.Delete()
                    Continue For
                End If
                dr("odrdtlDesp1") = szRcpName1
            Next

            ' Commits the deletions, so the printer sees only the kept rows.
            ds.AcceptChanges()
            clsPrintPOS = New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
            clsPrintPOS.Rpt_TableBill(mdTools.mdGetLangString("Global", "OrderItem", ""), _
                ds, False, nReceiptType, szBmpFile, szMerchantCode)

        Catch ex As Exception
            clsCommon.LogException("PrintOrderList.Error : ", ex)
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Prints a kitchen list for one order through clsPrintPOS.Rpt_KitchenList. Five settings
    ''' supply the text passed first (an empty one stops the method), the kitchen names to include,
    ''' the sort column and two display options. Non-item lines and lines of other kitchens are
    ''' removed, names are converted for the chosen sort mode, and errors are logged and rethrown.
    ''' </summary>
    Public Shared Sub PrintKitchenList(ByVal fParent As Object, ByVal Odrhdrid As Integer, _
        Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
        Optional ByVal szBmpFile As String = "", _
        Optional ByVal szMerchantCode As String = "")
        Try

            Dim ds As DataSet
            Dim ds2 As DataSet
            Dim szSQL As String
            Dim szTblNo As String = ""
            Dim szTmpPrinter As String = ""
            Dim sCasting As String = ""
            Dim bShowAllMenuItem As Boolean = True
            Dim nSortMenu As Integer = 0
            Dim sSorting As String = ""

            Dim iCtr As Integer
            Dim dtKtn As DataTable
            Dim drKtn As DataRow

            Dim iKtnid() As Integer
            Dim i As Integer
            Dim szSingleKtnid As String

            szSQL = ""

            ds2 = New DataSet

            szSQL = String.Concat(szSQL, " select comString from TCommon where comid=", CStr(180), "; ")
            szSQL = String.Concat(szSQL, " select comString from TCommon where comid=", CStr(181), "; ")
            szSQL = String.Concat(szSQL, " select comInt32 from TCommon where comid=", CStr(182), "; ")
            szSQL = String.Concat(szSQL, " select comInt32 from TCommon where comid=", CStr(183), "; ")
            szSQL = String.Concat(szSQL, " select comInt32 from TCommon where comid=", CStr(184), "; ")

            mdSqlComm.mdSQLFillData(szSQL, ds2, Nothing)

            ' Results by position: 0 the text passed as the first argument of Rpt_KitchenList, 1
            ' the comma list of kitchen names, 2 the sort mode, 3 the show-all flag, 4 the menu
            ' sort option; each must have a row.
            szTblNo = ds2.Tables(0)(0)(0)
            szTmpPrinter = ds2.Tables(1)(0)(0)
            sCasting = ds2.Tables(2)(0)(0)
            bShowAllMenuItem = ds2.Tables(3)(0)(0)
            nSortMenu = ds2.Tables(4)(0)(0)

            If szTblNo = "" Then Exit Sub

            ' Sort mode 1 uses mnitmSortKtn and 2 uses mnitmSortOrder; 0 and any other value use
            ' mnitmSortRcp.
            If sCasting = 0 Then
                sSorting = "mnitmSortRcp"
            ElseIf sCasting = 1 Then
                sSorting = "mnitmSortKtn"
            ElseIf sCasting = 2 Then
                sSorting = "mnitmSortOrder"
            Else
                sSorting = "mnitmSortRcp"
            End If

            ' When no kitchen matches, iKtnid stays empty and every kitchen's lines are listed.
            iKtnid = New Integer() {}
            szSingleKtnid = ""
            szSQL = ""
            ' Kitchen names are quoted and escaped into an IN list; an empty setting yields N'',
            ' which matches no kitchen unless one has an empty name.
            For Each szTmpPrinter2 As String In szTmpPrinter.Trim.Split(",")
                If szSingleKtnid <> "" Then szSingleKtnid += ", "
                szSingleKtnid = szSingleKtnid & "N'" & mdDBUtil.mdSQLMkStr(szTmpPrinter2.Trim) & "'"
            Next
            If szSingleKtnid <> "" Then
                szSQL = "SELECT ktnid FROM TKitchen WHERE ktnName IN (" & szSingleKtnid & ")"
                dtKtn = New DataTable
                mdSqlComm.mdSQLFillData(szSQL, dtKtn, Nothing)
                If dtKtn.Rows.Count > 0 Then
                    iKtnid = New Integer(dtKtn.Rows.Count - 1) {}
                    For iCtr = 0 To dtKtn.Rows.Count - 1
                        drKtn = dtKtn.Rows(iCtr)
                        iKtnid(iCtr) = drKtn("ktnid")
                    Next
                End If
            End If

            ds = New DataSet
            szSQL = " Select * from TOdrHdr where odrhdrid=" & Odrhdrid & "; "
            ' The chosen sort column is aliased as mnitmSortRcp, so later code reads one column
            ' name whatever the mode.
            szSQL = szSQL & " Select VOdrDtl.*, TMnItem." & sSorting & " as mnitmSortRcp from VOdrDtl LEFT JOIN TMnItem ON VOdrDtl.mnitmid=TMnItem.mnitmid AND VOdrDtl.bchid=TMnItem.bchid where odrhdrid=" & Odrhdrid & " order by CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END,odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(" & sSorting & "*0,1)," & sSorting & ",odrdtlIndex; "
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ds.Tables(0).TableName = "TOdrHdr"
            ds.Tables(1).TableName = "TOdrDtl"

            Dim dr As DataRow
            For i = ds.Tables(1).Rows.Count - 1 To 0 Step -1
                dr = ds.Tables(1).Rows(i)
                If dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount OrElse _
                dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges OrElse _
                dr("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount Then
                    dr.Delete()
                    Continue For
                End If
                ' With a kitchen filter in place, lines of other kitchens are removed.
                If iKtnid.Length > 0 AndAlso Not iKtnid.Contains(CInt(dr("ktnid"))) Then
                    dr.Delete()
                    Continue For
                End If
                dr("odrdtlDesp1") = clsCommon.ConvertToRcpName(dr("odrdtlDesp1"), dr("mnitmid"), dr("stoitmid"), 9999, sCasting)
            Next

            ds.AcceptChanges()

            ' Nothing is printed when no line remains.
            If ds.Tables(1).Rows.Count > 0 Then
                Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                clsPrintPOS.Rpt_KitchenList(szTblNo, mdTools.mdGetLangString("Global", "KitchenList", ""), ds, False, bShowAllMenuItem, nSortMenu, nReceiptType, szBmpFile, szMerchantCode)
            End If

        Catch ex As Exception
            clsCommon.LogException("PrintKitchenList.Error : ", ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Prints the order list of an e-order header. The comInt64 setting, 0 when NULL, is cast to
    ''' enumEOrder_Setting and passed along with the data from clsApiSvc.GetOrderList. A Nothing
    ''' result ends the method quietly, and errors are logged and shown.
    ''' </summary>
    Public Shared Sub PrintEOrder_OrderList(lHdrID As Long)
        Try
            Dim szSQL As String

            szSQL = " SELECT ISNULL(comInt64,0) FROM TCommon WHERE comid=" & 26 & "; "

            Dim ds As New DataSet
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            Dim result As DataSet = clsApiSvc.GetOrderList(lHdrID, 0, 0, mdConst.enumEOrder_TranHdrSchType.ViewOrder, mdConst.enumEOrder_SchdType.Non)
            If result Is Nothing Then Exit Sub

            Dim clsPrintPOS As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
            clsPrintPOS.EOrderNewOrderPrint("", result, mdConst.enumPntDrw.EOrderNewOrderList, CType(ds.Tables(0)(0)(0), mdConst.enumEOrder_Setting))
        Catch ex As Exception
            clsCommon.LogException("PrintEOrder_OrderList.Error : ", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
