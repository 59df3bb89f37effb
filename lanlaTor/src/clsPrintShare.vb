''' <summary>
''' Builds the data sets behind printed bills, receipts, kitchen tickets and order lists, and hands
''' them to clsPrintPOS for output. Bills flow from PrintBill to PrintMultipleBill to
''' subMultipleBill, which expands the order ids to their unfinished table group through GetGrpID,
''' runs one multi-statement batch, recalculates totals and overwrites several shared mdConst
''' settings as a side effect. Receipts follow the same builder-plus-printer pattern through
''' PrintRcp and subPrintRcp, and kitchen tickets through PrintKtn and subPrintKtn. The builders
''' read batch result sets by position, so each batch and its table indexes must change together.
''' Printer names pass through PrinterIsExist, which can replace them with a registry mapping, and
''' ConvertPriceName and ConvertPropName produce the price and property texts used by every builder.
''' </summary>
Public Class clsPrintShare
    ''' <summary>
    ''' T-SQL template filled by String.Format with an order header id as {0}. When that header's
    ''' table group is above zero, it returns every unfinished header (odrhdrFinish=0) in the group,
    ''' which leaves out the given id itself if that header is finished. Otherwise it returns just
    ''' the given id, and this includes an id with no header, where the group reads NULL and the
    ''' test fails. Example: id 7 in group 3, whose unfinished members are 7 and 9, yields rows 7
    ''' and 9.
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
    ''' Appends one RptOther row to the table passed in. Str01 holds the reference and Str02 the
    ''' count with a " pcs" suffix, so nRef 3 gives "3 pcs".
    ''' </summary>
    Public Shared Sub AddAmount(ByVal dtOther As dsRpt.RptOtherDataTable,
                                ByVal szRef As String,
                                ByVal nRef As Integer)
        Dim row As dsRpt.RptOtherRow
        row = dtOther.NewRptOtherRow
        row.Str01 = szRef
        row.Str02 = CStr(nRef) & " pcs"
        dtOther.Rows.Add(row)
    End Sub

   
    ''' <summary>
    ''' Replaces the list contents in place with the ids of all unfinished headers grouped with each
    ''' given id. Rows from every query pile up in one table, and each id is kept once. Always
    ''' returns True.
    ''' </summary>
    Public Shared Function GetGrpID(ByVal lstOdrhdrid As List(Of Integer)) As Boolean

        Dim dtHdrid As DataTable = New DataTable

        For i As Integer = 0 To lstOdrhdrid.Count - 1


            ' The id is placed directly into the template text at its {0} placeholder.
            Dim szSQL As String = String.Format(szSQL_GetGrpTblID, lstOdrhdrid.Item(i))
            mdSqlComm.mdSQLFillData(szSQL, dtHdrid)
        Next

        ' The result follows the order in which rows arrived in the shared table. For example,
        ' input {7, 12}, where 7 groups with 9 and 12 has no group, becomes {7, 9, 12}. The
        ' caller's list object keeps its identity.
        lstOdrhdrid.Clear()
        For i As Integer = 0 To dtHdrid.Rows.Count - 1
            If Not lstOdrhdrid.Contains(CInt(dtHdrid.Rows(i)("odrhdrid"))) Then lstOdrhdrid.Add(dtHdrid.Rows(i)("odrhdrid"))
        Next

        Return True
    End Function

    ''' <summary>
    ''' Adds the single id to whatever the list already holds and then expands the whole list.
    ''' Earlier contents are therefore expanded too, and all of them are replaced by the combined
    ''' group ids.
    ''' </summary>
    Public Shared Function GetGrpID(ByVal odrhdrid As Integer, ByVal lstOdrhdrid As List(Of Integer)) As Boolean
        lstOdrhdrid.Add(odrhdrid)
        Return GetGrpID(lstOdrhdrid)
    End Function

    ''' <summary>
    ''' Prints one combined bill for the given orders and their group mates. subMultipleBill fills
    ''' szPrinterName and szTblNo by reference. Printing happens only when a printer name came back,
    ''' so a build that found no printer ends without output.
    ''' </summary>
    Public Shared Function PrintMultipleBill(ByVal lstOdrhdrid As List(Of Integer),
                                             ByVal szUsrName As String,
                                             ByVal fParent As Object,
                                             ByVal dtOdrHdr As DataTable,
                                             ByVal nReceiptType As mdConst.enumReceiptPaperType,
                                             ByVal szBmpFile As String,
                                             ByVal szMerchantCode As String,
                                             ByVal decDepositAmt As Decimal) As String

        Dim szRet As String = ""

        Try

            Dim ds As DataSet
            Dim szTblNo As String = ""
            Dim szPrinterName As String = ""
            ds = subMultipleBill(lstOdrhdrid, szUsrName, szPrinterName, szTblNo, dtOdrHdr, nReceiptType, szBmpFile, szMerchantCode, decDepositAmt)
            ' szPrinterName may already be the mapped name. PrinterIsExist takes the name by
            ' reference, and subMultipleBill passes it its own by-reference argument. Tables(0) of
            ' ds is the Company table, and the bill lines travel in the same data set.
            If szPrinterName <> "" Then
                Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                clsPrint.RcpPrint(ds, ds.Tables(0), szPrinterName, False, szTblNo, nReceiptType, szBmpFile, szMerchantCode)
            End If

            ' On success the return value is the XML of a new, empty DataSet rather than the bill
            ' data. Callers can only tell failure from the error text set in the handler.
            ds = New DataSet
            szRet = ds.GetXml


        Catch ex As Exception
            ' Every exception is logged and turned into the error string instead of propagating.
            ' This includes the printer-not-found and "No Item to pay" errors thrown by
            ' subMultipleBill.
            clsCommon.LogException("PrintBill", ex)
            szRet = "Error : PrintBill"
        End Try

        Return szRet

    End Function

    ''' <summary>
    ''' Single-order entry point that wraps the id in a one-element list for PrintMultipleBill.
    ''' subMultipleBill still expands that id to its whole unfinished table group.
    ''' </summary>
    Public Shared Function PrintBill(ByVal odrhdrid As Integer,
                                     ByVal szUsrName As String,
                                     ByVal fParent As Object,
                                     ByVal dtOdrHdr As DataTable,
                                     ByVal nReceiptType As mdConst.enumReceiptPaperType,
                                     ByVal szBmpFile As String,
                                     ByVal szMerchantCode As String,
                                     ByVal decDepositAmt As Decimal) As String
        Dim lstOdrhdrid As New List(Of Integer)(1)
        lstOdrhdrid.Add(odrhdrid)

        Return PrintMultipleBill(lstOdrhdrid, szUsrName, fParent, dtOdrHdr, nReceiptType, szBmpFile, szMerchantCode, decDepositAmt)

    End Function

    ''' <summary>
    ''' Builds the bill data set without printing. It returns the Company, VTrnFull and RptOther
    ''' tables in that order, or Nothing when no image file was given and no printer name was found.
    ''' lstOdrhdrid is expanded in place to the group ids, szPrinterName and szTblNo come back by
    ''' reference, and dtOdrHdr, when given, receives row versions. Several mdConst globals are
    ''' overwritten from the settings table during the call.
    ''' </summary>
    Public Shared Function subMultipleBill(ByVal lstOdrhdrid As List(Of Integer),
                                           ByVal szUsrName As String,
                                           ByRef szPrinterName As String,
                                           ByRef szTblNo As String,
                                           ByVal dtOdrHdr As DataTable,
                                           ByVal nReceiptType As mdConst.enumReceiptPaperType,
                                           ByVal szBmpFile As String,
                                           ByVal szMerchantCode As String,
                                           ByVal decDepositAmt As Decimal) As DataSet

        Dim szSQL As String = ""
        Dim ds As New dsRpt.VTrnFullDataTable
        Dim dsIn As New DataSet
        Dim drV As DataRow
        Dim dtV As DataTable
        Dim dsOut As New DataSet
        Dim dtCompany As New dsRpt.CompanyDataTable
        Dim rptOther As dsRpt.RptOtherRow
        Dim dtOther As New dsRpt.RptOtherDataTable
        Dim dtTmp As DataTable
        Dim bIsOptr As Boolean
        Dim bShowZeroAmtProp As Boolean = False
        Dim decSub As Decimal
        Dim decLineAmt As Decimal
        Dim decServiceCharge As Decimal = 0
        Dim decTax As Decimal = 0
        Dim decTotalAmt As Decimal
        Dim szOpenTable As String

        Try

            ' Expands the caller's list in place, so after this call the caller also sees the full
            ' group ids.
            GetGrpID(lstOdrhdrid)

            ' Builds an OR chain such as "odrhdrid=7 OR odrhdrid=9", which every statement in the
            ' batch reuses.
            Dim szWhereOdrhdrid As String = ""
            For i As Integer = 0 To lstOdrhdrid.Count - 1

                If szWhereOdrhdrid <> "" Then
                    szWhereOdrhdrid &= " OR "
                End If

                szWhereOdrhdrid &= "odrhdrid=" & lstOdrhdrid.Item(i)

            Next

            ' The result sets are read later by index. 0 holds headers, 1 detail lines, 2 an empty
            ' VTrnFull set, 3 and 4 settings read as comFloat, 5 this machine's printer and 6 the
            ' company. Sets 7 to 11 and 14 to 16 are settings, 12 holds header row versions and 13
            ' the user's printer. Adding or reordering a SELECT shifts every later index.
            szSQL &= " Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from VOdrHdr where " & szWhereOdrhdrid & "; "
            ' Lines in a combo group (odrdtlCmbGp not 0) come before ungrouped lines, ordered by
            ' group with the parent first. Then items with a receipt sort value come before those
            ' without, because ISNULL(x*0,1) gives 0 for a value and 1 for NULL. Last come the
            ' sort value and the entry index.
            szSQL &= " Select VOdrDtl.*, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64 from VOdrDtl left join TMnItem on VOdrDtl.mnitmid=TMnItem.mnitmid where " & szWhereOdrhdrid & " order by odrhdrid,CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END,odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(mnitmSortRcp*0,1),mnitmSortRcp,odrdtlIndex; "
            ' "top 0" returns no rows but carries the VTrnFull columns, which are merged into ds
            ' below.
            szSQL &= " Select top 0 * from VTrnFull; "

            szSQL &= " Select comFloat  from TCommon where comid=" & CStr(2) & "; "
            szSQL &= " Select comFloat,comString  from TCommon where comid=" & CStr(3) & "; "

            szSQL &= " Select piDevName from TPntInfo where piType=" & CStr(1) & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'; "
            szSQL &= " Select * from TCompany; "

            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(85) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(100) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(21) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(0) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(25) & "; "

            szSQL &= " Select odrhdrid, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64  from TOdrHdr where  " & szWhereOdrhdrid & "; "

            szSQL &= " Select usrPrinterName from TUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'; "

            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(155) & "; "
            szSQL &= " Select comInt32 from TCommon where comid=" & CStr(156) & "; "

            szSQL &= " Select comInt32 from TCommon where comid=" & CStr(55) & "; "

            ' The print-bill flag is set inside the same batch, before any printer check. The
            ' headers are therefore flagged even when the method later returns Nothing or throws.
            szSQL &= " Update TOdrHdr Set odrhdrPntBill=1 where  " & szWhereOdrhdrid & "; "
            mdSqlComm.mdSQLFillData(szSQL, dsIn)

            ' When the caller passes its header table, row versions read by the batch are copied
            ' into it. For each list position, the result row at that position goes into the
            ' caller's row with the same odrhdrid. Without a table, the first id's header is
            ' loaded so that odrhdrSvcPercent can be read further down.
            If Not dtOdrHdr Is Nothing Then
                For i As Integer = 0 To lstOdrhdrid.Count - 1
                    For j As Integer = 0 To dtOdrHdr.Rows.Count - 1
                        If dsIn.Tables(12).Rows(i).Item("odrhdrid") = dtOdrHdr.Rows(j).Item("odrhdrid") Then
                            dtOdrHdr.Rows(j)("odrhdrRowVer64") = dsIn.Tables(12).Rows(i).Item("odrhdrRowVer64")
                            Exit For
                        End If
                    Next
                Next
            Else
                szSQL = " Select * from TOdrHdr where odrhdrid=" & lstOdrhdrid(0) & ""
                dtOdrHdr = New DataTable
                mdSqlComm.mdSQLFillData(szSQL, dtOdrHdr)
            End If

            ' The user's own printer (usrPrinterName) wins over this machine's TPntInfo device. A
            ' null or empty value falls through to the next source, and with neither the name
            ' stays "".
            If dsIn.Tables(13).Rows.Count > 0 AndAlso Not dsIn.Tables(13).Rows(0).Item(0) Is DBNull.Value AndAlso dsIn.Tables(13).Rows(0).Item(0) <> "" Then
                szPrinterName = dsIn.Tables(13).Rows(0).Item(0)
            ElseIf dsIn.Tables(5).Rows.Count > 0 AndAlso Not dsIn.Tables(5).Rows(0).Item(0) Is DBNull.Value AndAlso dsIn.Tables(5).Rows(0).Item(0) <> "" Then
                szPrinterName = dsIn.Tables(5).Rows(0).Item(0)
            End If


            ' Printer checks apply only when no image file is passed. In that case no printer
            ' means Nothing is returned, and an ESC/POS merchant code skips the check. Otherwise,
            ' a name PrinterIsExist cannot resolve raises an error.
            If szBmpFile = "" Then
                If szPrinterName = "" Then
                    Return Nothing

                ElseIf clsCommon.UseESCPOS(szMerchantCode) Then

                ElseIf Not PrinterIsExist(szPrinterName) Then
                    Throw New Exception("Error : Printer not exist : " & szPrinterName)
                End If
            End If

            ' dtV is the raw detail result. ds starts empty with the VTrnFull schema and receives
            ' one row per printable line below.
            dtV = dsIn.Tables(1)

            ds.Merge(dsIn.Tables(2))

            ' These shared settings are written for the rest of the program, not only for this
            ' bill. The service fee comes from set 4, auto service fee from set 11 (non-zero means
            ' on) and rounding type from set 16. GST comes from set 7, tax-inclusive from 8, SST
            ' from 14 and the tax rate from 3.
            mdConst.gdecSvcChgFee = dsIn.Tables(4)(0)("comFloat")
            mdConst.gbAutoSvcFee = If(dsIn.Tables(11)(0)(0) = 0, False, True)
            mdConst.gnRoundAmtType = mdUtil.mdVal(dsIn.Tables(16)(0)("comInt32"))
            mdConst.gbUseGST = dsIn.Tables(7)(0)(0)
            mdConst.gbTaxInclusive = dsIn.Tables(8)(0)(0)
            mdConst.gbUseSST = dsIn.Tables(14)(0)(0)
            mdConst.gdecTaxFee = dsIn.Tables(3)(0)(0)


            ' Zero-priced properties are shown on the bill only when set 15 holds a non-null,
            ' non-zero value.
            bShowZeroAmtProp = If(dsIn.Tables(15)(0)("comInt32") Is DBNull.Value OrElse dsIn.Tables(15)(0)("comInt32") = 0, False, True)

            decSub = 0
            decTotalAmt = 0
            bIsOptr = False
            decLineAmt = 0
            ' Totals cover only the unpaid part of lines whose odrdtlSpCat is 0 or 2. Example: a
            ' line amount of 30 for qty 3 with 1 paid gives 30 / 3 * (3 - 1) = 20. Service and tax
            ' are pro-rated the same way and rounded to four places per line. Tax is summed only
            ' when SST or GST is on, and both cases read odrdtlSSTAmt.
            For i As Integer = 0 To dtV.Rows.Count - 1
                If dtV.Rows(i).Item("odrdtlSpCat") = 2 Or dtV.Rows(i).Item("odrdtlSpCat") = 0 Then
                    decLineAmt = (dtV.Rows(i).Item("odrdtlLineAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))
                    decSub += decLineAmt

                    If mdConst.gbUseSST Then
                        decServiceCharge += clsCommon.Round(CDec((dtV.Rows(i).Item("odrdtlSvcChgAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))), 4)
                        decTax += clsCommon.Round(CDec((dtV.Rows(i).Item("odrdtlSSTAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))), 4)
                    ElseIf mdConst.gbUseGST Then
                        decServiceCharge += clsCommon.Round(CDec((dtV.Rows(i).Item("odrdtlSvcChgAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))), 4)
                        decTax += clsCommon.Round(CDec((dtV.Rows(i).Item("odrdtlSSTAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))), 4)
                    Else
                        decServiceCharge += clsCommon.Round(CDec((dtV.Rows(i).Item("odrdtlSvcChgAmt") / dtV.Rows(i).Item("odrdtlQty")) * (dtV.Rows(i).Item("odrdtlQty") - dtV.Rows(i).Item("odrdtlQtyPaid"))), 4)
                    End If

                End If
            Next

            ' Any line priced at -1000 or lower stops the bill before a single row is built.
            For i As Integer = 0 To dtV.Rows.Count - 1
                If dtV.Rows(i).Item("odrdtlPrice") <= -1000 Then
                    Throw New Exception("Error : Item Price")
                End If
            Next

            ' A registry value names a line description to leave off the bill. Matching ignores
            ' case, and an empty value turns the skip off. Skipped lines were already counted in
            ' the totals above.
            szOpenTable = mdRegistry.mdRegGetLocalMachineString("OpenTable", "")

            For j As Integer = 0 To dtV.Rows.Count - 1

                If szOpenTable <> "" AndAlso dtV.Rows(j).Item("odrdtlDesp1").ToString.ToLower = szOpenTable.ToLower Then
                    Continue For
                End If

                ' Only lines with unpaid quantity are printed. trndtlPrice holds the unit price
                ' times that quantity, so 2 unpaid at 10 gives 20, and LineTotal starts equal to
                ' it.
                If dtV.Rows(j).Item("odrdtlQty") - dtV.Rows(j).Item("odrdtlQtyPaid") > 0 Then

                    drV = ds.NewRow
                    drV("trndtlQty") = dtV.Rows(j).Item("odrdtlQty") - dtV.Rows(j).Item("odrdtlQtyPaid")
                    drV("trndtlPrice") = dtV.Rows(j).Item("odrdtlPrice") * (dtV.Rows(j).Item("odrdtlQty") - dtV.Rows(j).Item("odrdtlQtyPaid"))
                    drV("trndtlDesp1") = dtV.Rows(j).Item("odrdtlDesp1")
                    drV("trndtlDesp2") = dtV.Rows(j).Item("odrdtlDesp2")
                    drV("trndtlDesp3") = dtV.Rows(j).Item("odrdtlDesp3")
                    drV("trndtlTakeAway") = dtV.Rows(j).Item("odrdtlTakeAway")
                    drV("ktnid") = dtV.Rows(j).Item("ktnid")
                    drV("mnitmid") = dtV.Rows(j).Item("mnitmid")
                    drV("trndtlPropMinusPercent") = dtV.Rows(j).Item("odrdtlPropMinusPercent")
                    drV("trndtlPropMinusAmt") = dtV.Rows(j).Item("odrdtlPropMinusAmt")
                    drV("trndtlPropAddAmt") = dtV.Rows(j).Item("odrdtlPropAddAmt")
                    drV("trndtlLineAmt") = dtV.Rows(j).Item("odrdtlLineAmt")
                    drV("trndtlSvcPercent") = dtV.Rows(j).Item("odrdtlSvcChgPercent")
                    drV("trndtlSvcAmt") = dtV.Rows(j).Item("odrdtlSvcChgAmt")
                    drV("trndtlGSTAmt") = dtV.Rows(j).Item("odrdtlSSTAmt")
                    drV("trndtlGSTPercent") = dtV.Rows(j).Item("odrdtlSSTPercent")
                    drV("trndtlGSTCode") = dtV.Rows(j).Item("odrdtlSSTCode")
                    ' The GST line amount is the line amount plus its SST amount, for example 20 +
                    ' 1.20 = 21.20.
                    drV("trndtlGSTLineAmt") = dtV.Rows(j).Item("odrdtlLineAmt") + dtV.Rows(j).Item("odrdtlSSTAmt")
                    drV("trndtlGSTInclusive") = mdConst.gbTaxInclusive
                    drV("trndtlLineType") = dtV.Rows(j).Item("odrdtlLineType")
                    drV("LineTotal") = drV("trndtlPrice")


                    ' odrdtlSpCat decides the receipt amount and the source of the receipt name.
                    ' Category 2 takes the full line amount and its category's receipt name.
                    ' Category 1 shows a zero amount with the menu item's receipt name. Any other
                    ' value uses the pro-rated unpaid amount and looks the name up by stock item,
                    ' then by menu item, matched on both the id and the line description.
                    If dtV.Rows(j).Item("odrdtlSpCat") = 2 Then
                        drV("trndtlRcpLineAmt") = dtV.Rows(j).Item("odrdtlLineAmt")
                        drV("trndtlSpCat") = 2

                        szSQL = " Select mncatRcpName from TMnCat where mncatid=" & dtV.Rows(j).Item("catitmid")

                    ElseIf dtV.Rows(j).Item("odrdtlSpCat") = 1 Then
                        drV("trndtlRcpLineAmt") = 0
                        drV("trndtlSpCat") = 1

                        szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & dtV.Rows(j).Item("mnitmid")

                    Else
                        drV("trndtlRcpLineAmt") = (dtV.Rows(j).Item("odrdtlLineAmt") / dtV.Rows(j).Item("odrdtlQty")) * (dtV.Rows(j).Item("odrdtlQty") - dtV.Rows(j).Item("odrdtlQtyPaid"))
                        drV("trndtlSpCat") = 0
                        If dtV.Rows(j).Item("stoitmid") > 0 Then
                            szSQL = " Select stoitmRcpName from TStoItmAcc where stoitmid=" & dtV.Rows(j).Item("stoitmid") & " AND stoitmName=N'" & mdDBUtil.mdSQLMkStr(CStr(dtV.Rows(j).Item("odrdtlDesp1"))) & "'"

                        ElseIf dtV.Rows(j).Item("mnitmid") > 0 Then
                            szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & dtV.Rows(j).Item("mnitmid") & " AND mnitmName=N'" & mdDBUtil.mdSQLMkStr(CStr(dtV.Rows(j).Item("odrdtlDesp1"))) & "'"

                        Else
                            ' With neither id, the query simply echoes the description back as a
                            ' one-row result, so the lookup below finds a row.
                            szSQL = " Select N'" & mdDBUtil.mdSQLMkStr(CStr(dtV.Rows(j).Item("odrdtlDesp1"))) & "' "
                        End If

                    End If

                    dtTmp = New DataTable
                    mdSqlComm.mdSQLFillData(szSQL, dtTmp)
                    ' A lookup with no row keeps the line's own description. Discount and
                    ' extra-charge lines also keep their description even when a receipt name
                    ' exists.
                    If dtTmp.Rows.Count = 0 Then
                        drV("trndtlRcpName") = dtV.Rows(j).Item("odrdtlDesp1")
                    ElseIf dtV.Rows(j).Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount OrElse dtV.Rows(j).Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges Then
                        drV("trndtlRcpName") = dtV.Rows(j).Item("odrdtlDesp1")
                    Else
                        drV("trndtlRcpName") = dtTmp.Rows(0).Item(0)
                    End If

                    Dim conv As String = ""
                    Dim temp As String = ""


                    ' ConvertPriceName fills temp with the kitchen text and conv with the receipt
                    ' text. Only a receipt text that is neither empty nor "-" replaces
                    ' trndtlDesp3, and a leftover "-" is blanked.
                    ConvertPriceName(drV("mnitmid"), drV("trndtlDesp3"), drV("ktnid"), temp, conv)
                    If conv = "-" Then conv = ""
                    If conv <> "" Then drV("trndtlDesp3") = conv

                    If drV("trndtlDesp3") = "-" Then drV("trndtlDesp3") = ""

                    conv = ""
                    temp = ""
                    ' ConvertPropName appends to its outputs, so both are reset first. The receipt
                    ' text always replaces trndtlDesp2, even when it comes back empty.
                    ConvertPropName(dtV.Rows(j).Item("odrdtlDesp2"), temp, conv, bShowZeroAmtProp)
                    drV("trndtlDesp2") = conv

                    ds.Rows.Add(drV)

                End If
            Next

            ' Fully paid orders, and orders whose only lines were skipped, produce no rows and
            ' stop here.
            If ds.Rows.Count = 0 Then
                Throw New Exception("No Item to pay")
            End If

            Dim bMergeRcp As Boolean = False

            If bMergeRcp = True Then

                Dim decLineValueW As Decimal = 0
                Dim decLineGrossW As Decimal = 0
                Dim decLinePercent As Decimal = 0

                For i As Integer = 0 To ds.Rows.Count - 1

                    If ds.Rows(i).Item("trndtlPropMinusPercent") <> 0 Or ds.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then

                        If dtV.Rows(i).Item("odrdtlSpCat") = mdConst.enumSpCat.RootItem Then
                            'ok
                        ElseIf dtV.Rows(i).Item("odrdtlSpCat") = mdConst.enumSpCat.SubItem Then
                            Continue For
                        End If

                        decLinePercent = ds.Rows(i).Item("trndtlPropMinusPercent")

                        decLineValueW = CDec((ds.Rows(i).Item("trndtlPrice") / CDec(ds.Rows(i).Item("trndtlQty"))) + CDec(ds.Rows(i).Item("trndtlPropAddAmt"))) * CDec(ds.Rows(i).Item("trndtlQty"))

                        ds.Rows(i).Item("trndtlRcpLineAmt") = decLineValueW

                        decLineGrossW += decLineValueW

                    End If
                Next


                drV = ds.NewRow
                clsCommon.RowCopy(ds, 0, drV)
                drV("trndtlRcpName") = "DISCOUNT "
                drV("trndtlRcpName") += CStr(-decLinePercent) & "%"

                drV("LineTotal") = decLineGrossW / 100 * decLinePercent

                drV("trndtlQty") = DBNull.Value
                drV("trndtlDesp1") = drV("trndtlRcpName")
                drV("trndtlDesp2") = ""
                drV("trndtlDesp3") = ""

                drV("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate
                ds.Rows.Add(drV)

            Else

                Dim decLineValue As Decimal = 0

                ' Walking backwards lets each discount row be inserted right after its source line
                ' without shifting lines not yet visited.
                For i As Integer = ds.Rows.Count - 1 To 0 Step -1

                    If ds.Rows(i).Item("trndtlPropMinusPercent") <> 0 Or ds.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then

                        drV = ds.NewRow

                        clsCommon.RowCopy(ds, i, drV)

                        ' trndtlPrice here is already price times quantity, so dividing by
                        ' trndtlQty recovers the unit price before the property add-on is added.
                        ' Example: unit 10, qty 2 and add-on 1.5 give (20 / 2 + 1.5) * 2 = 23.
                        decLineValue = CDec((ds.Rows(i).Item("trndtlPrice") / CDec(ds.Rows(i).Item("trndtlQty"))) + CDec(ds.Rows(i).Item("trndtlPropAddAmt"))) * CDec(ds.Rows(i).Item("trndtlQty"))

                        drV("trndtlRcpName") = "DISCOUNT "
                        ' A fixed minus amount gives amount times quantity. A percentage, when
                        ' present, overrides it with decLineValue / 100 * percent, so -10 on 23
                        ' gives -2.3. The name shows the percent negated, so that case reads
                        ' "DISCOUNT 10%".
                        If ds.Rows(i).Item("trndtlPropMinusAmt") <> 0 Then
                            drV("LineTotal") = ds.Rows(i).Item("trndtlPropMinusAmt") * ds.Rows(i).Item("trndtlQty")
                        End If

                        If ds.Rows(i).Item("trndtlPropMinusPercent") <> 0 Then
                            drV("trndtlRcpName") += -ds.Rows(i).Item("trndtlPropMinusPercent") & "%"

                            drV("LineTotal") = (decLineValue / 100) * ds.Rows(i).Item("trndtlPropMinusPercent")
                        End If

                        drV("trndtlQty") = DBNull.Value
                        drV("trndtlDesp1") = drV("trndtlRcpName")
                        drV("trndtlDesp2") = ""
                        drV("trndtlDesp3") = ""

                        ' The discount row is a copy of its source line with the quantity cleared,
                        ' marked LineExcludeCalculate. The source line's receipt amount becomes
                        ' its gross value before the discount.
                        drV("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate

                        ds.Rows.InsertAt(drV, i + 1)

                        ds.Rows(i).Item("trndtlRcpLineAmt") = decLineValue

                    End If
                Next

            End If

            ' The order numbers of all headers are joined with commas into szTblNo, which is
            ' returned by reference and printed as the table. bIsOptr becomes True as soon as one
            ' order number does not start with "TA".
            For i As Integer = 0 To dsIn.Tables(0).Rows.Count - 1
                If szTblNo <> "" Then
                    szTblNo &= ","
                End If
                szTblNo += dsIn.Tables(0).Rows(i).Item("odrhdrOrderNo")
                If Not CStr(dsIn.Tables(0).Rows(i).Item("odrhdrOrderNo")).StartsWith("TA") Then
                    bIsOptr = True
                End If
            Next

            ds.Rows(0)("OrderNo") = szTblNo

            ' The service percent is read from row 0 of dtOdrHdr, whether that table was passed in
            ' or loaded above.
            Dim decServicePercent As Decimal = CDec(dtOdrHdr.Rows(0).Item("odrhdrSvcPercent"))
            Dim decTaxPercent As Decimal = mdConst.gdecTaxFee

            ' With auto service fee on and only "TA" orders, the percent is zeroed. With auto
            ' service fee off, bIsOptr is forced True, which later lets the computed service fee
            ' onto the bill.
            If mdConst.gbAutoSvcFee Then
                If bIsOptr = False Then
                    decServicePercent = 0
                End If
            Else
                bIsOptr = True
            End If

            Dim dtV1 As DataTable = dsIn.Tables(1)
            ' The detail amounts are scanned again. An amount of -1000 or lower fails as a missing
            ' weight, and under a particular key code any negative amount fails as missing pax.
            For i As Integer = 0 To dtV1.Rows.Count - 1
                If dtV1.Rows(i).Item("odrdtlLineAmt") <= -1000 Then
                    Throw New Exception("Error: No Weight")
                ElseIf clsKeyCode.GetKeyCode = "K3yHt6" AndAlso dtV1.Rows(i).Item("odrdtlLineAmt") < 0 Then
                    Throw New Exception("Error: No Pax")
                End If
            Next

            decTotalAmt = decSub

            ' Header fields (pax, bill user, customer and header discounts) come from the first
            ' header row only, even when several orders are combined. They are all stored on ds
            ' row 0.
            ds.Rows(0)("trnhdrPax") = dsIn.Tables(0).Rows(0)("odrhdrPax")

            ds.Rows(0)("CreatedUserName") = szUsrName
            ds.Rows(0)("BillUserName") = dsIn.Tables(0).Rows(0)("BillUserName")

            ds.Rows(0)("trnhdrPointPrice") = 0

            ds.Rows(0)("cstid") = dsIn.Tables(0).Rows(0)("cstid")
            ds.Rows(0)("cstName") = dsIn.Tables(0).Rows(0)("cstName")
            ds.Rows(0)("cstCardNum") = dsIn.Tables(0).Rows(0)("cstCardNum")
            ds.Rows(0)("cstTel") = dsIn.Tables(0).Rows(0)("cstTel")

            dtTmp = dsIn.Tables(0)

            ds.Rows(0)("trnhdrDiscountAmtBeforeTax") = dsIn.Tables(0).Rows(0)("odrhdrDiscountAmtBeforeTax")
            ds.Rows(0)("trnhdrDiscountAmtAfterTax") = dsIn.Tables(0).Rows(0)("odrhdrDiscountAmtAfterTax")


            ' A percentage discount before tax overrides a fixed one. Example: a total of 200 with
            ' 10 gives round(200 / 100 * 10, 2) = 20.
            Dim decMinusAmtBeforeTax As Decimal = 0
            If dtTmp.Rows(0).Item("odrhdrMinusAmtBeforeTax") > 0 Then
                decMinusAmtBeforeTax = dtTmp.Rows(0).Item("odrhdrMinusAmtBeforeTax")
            End If

            If dtTmp.Rows(0).Item("odrhdrDiscountAmtBeforeTax") > 0 Then
                decMinusAmtBeforeTax = Math.Round((decTotalAmt / 100) * dtTmp.Rows(0).Item("odrhdrDiscountAmtBeforeTax"), 2)
            End If

            Dim bSVC As Boolean = False
            ' When the service charge or the tax equals the subtotal exactly, the pre-tax discount
            ' is taken off it as well. The discount always reduces decTotalAmt.
            If decMinusAmtBeforeTax <> 0 Then
                If decServiceCharge <> 0 AndAlso decServiceCharge <> decSub Then bSVC = True
                If decTax <> 0 AndAlso decTax <> decSub Then bSVC = True

                If decServiceCharge = decSub Then decServiceCharge -= decMinusAmtBeforeTax
                If decTax = decSub Then decTax -= decMinusAmtBeforeTax

                decTotalAmt -= decMinusAmtBeforeTax
            End If

            ds.Rows(0)("trnhdrMinusAmtBeforeTax") = decMinusAmtBeforeTax

            ' Service and tax are rounded to two places only here, after the four-place sums per
            ' line.
            decServiceCharge = clsCommon.Round(decServiceCharge, 2)
            decTax = clsCommon.Round(decTax, 2)


            ' With tax-inclusive prices the subtotal already contains tax, so only the service
            ' charge is added. Otherwise both tax and service are added.
            If mdConst.gbTaxInclusive = True Then
                decTotalAmt += decServiceCharge
            Else
                decTotalAmt += decTax + decServiceCharge
            End If

            ds.Rows(0)("trnhdrTaxFee") = decTax
            ds.Rows(0)("trnhdrTaxPercent") = decTaxPercent

            ' When bIsOptr is False, the printed service fee and percent are both zero.
            If bIsOptr = True Then
                ds.Rows(0)("trnhdrServiceFee") = decServiceCharge
                ds.Rows(0)("trnhdrServicePercent") = decServicePercent

            Else
                ds.Rows(0)("trnhdrServiceFee") = 0
                ds.Rows(0)("trnhdrServicePercent") = 0
            End If

            ' The after-tax discount follows the same rule as the pre-tax one: a percentage
            ' overrides a fixed amount. It applies to the total, which by now includes tax and
            ' service.
            Dim decMinusAmtAfterTax As Decimal = 0
            If dtTmp.Rows(0).Item("odrhdrMinusAmtAfterTax") > 0 Then
                decMinusAmtAfterTax = dtTmp.Rows(0).Item("odrhdrMinusAmtAfterTax")
            End If

            If dtTmp.Rows(0).Item("odrhdrDiscountAmtAfterTax") > 0 Then
                decMinusAmtAfterTax = Math.Round((decTotalAmt / 100) * dtTmp.Rows(0).Item("odrhdrDiscountAmtAfterTax"), 2)
            End If

            If decMinusAmtAfterTax <> 0 Then
                decTotalAmt -= decMinusAmtAfterTax
            End If

            ' trnhdrRounding is the rounded amount minus the exact total. For example, if
            ' GetRoundAmt returned 10.00 for 10.02, the rounding would be -0.02.
            Dim decRoundAmt As Decimal = clsCommon.GetRoundAmt(decTotalAmt)

            ds.Rows(0)("trnhdrTotalAmt") = decTotalAmt

            ds.Rows(0)("trnhdrRoundAmt") = decRoundAmt

            ' The gross amount excludes tax. With tax-inclusive prices, the summed tax is
            ' subtracted from the subtotal.
            If mdConst.gbTaxInclusive = True Then
                ds.Rows(0)("trnhdrGrossAmt") = decSub - decTax
            Else
                ds.Rows(0)("trnhdrGrossAmt") = decSub
            End If

            ds.Rows(0)("trnhdrMinusAmtAfterTax") = decMinusAmtAfterTax

            ds.Rows(0)("trnhdrRounding") = decRoundAmt - decTotalAmt
            ds.Rows(0)("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales


            ' trnhdrVoidUserName carries the service-fee label. A percent of 0 gives "Service
            ' Fee:". Otherwise the absolute percent is prefixed and the fee's sign picks the
            ' label, so -5 with a fee of -2.50 gives "5% Discount:".
            Dim szTmp As String = ""
            If ds.Rows(0)("trnhdrServicePercent") = 0 Then
                ds.Rows(0)("trnhdrVoidUserName") = "Service Fee:"

            Else
                szTmp = If(ds.Rows(0)("trnhdrServicePercent") < 0, -ds.Rows(0)("trnhdrServicePercent"), ds.Rows(0)("trnhdrServicePercent"))
                ds.Rows(0)("trnhdrVoidUserName") = szTmp & "% " & If(ds.Rows(0)("trnhdrServiceFee") >= 0, "Service Fee:", "Discount:")
            End If

            ' PrintMultipleBill passes Tables(0), the Company table, to the printer together with
            ' the whole set, so this order of tables matters.
            dtCompany.Merge(dsIn.Tables(6))

            dsOut.Tables.Add(dtCompany)
            dsOut.Tables.Add(ds)
            dsOut.Tables.Add(dtOther)

            dsOut.Tables(0).TableName = "Company"
            dsOut.Tables(1).TableName = "VTrnFull"
            dsOut.Tables(2).TableName = "RptOther"


            ' Str01 to Str06 hold the title, the print time, the table list, the user, the tax
            ' line and the deposit. In the tax line the percent shows up to four decimals and the
            ' amount two, so 6 and 1.2 give "*GST@6% included in total" followed by the currency
            ' symbol and "1.20". The deposit is left empty when it is zero.
            rptOther = dtOther.NewRptOtherRow
            rptOther.Str01 = "BILL"
            rptOther.Str02 = "Date: " & Now.ToString("dd/MM/yyyy " & mdConst.gszTimeFormat)
            rptOther.Str03 = "Table: " & szTblNo
            rptOther.Str04 = "Print by: " & ds.Rows(0)("CreatedUserName")
            rptOther.Str05 = "*GST@" & CDec(ds.Rows(0)("trnhdrTaxPercent")).ToString("##0.####") & "% included in total " & mdConst.gszCurrencySymbol & "" & CDec(ds.Rows(0)("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")

            rptOther.Str06 = If(decDepositAmt = 0, "", CObj(decDepositAmt))

            dtOther.Rows.Add(rptOther)

            Return dsOut


        Catch ex As Exception
            ' Rethrows to PrintMultipleBill, which logs the error and converts it to its error
            ' string.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Collects distinct property names from comma-separated strings, trimming each piece, so "A,
    ''' B" and "B,C" give A, B and C. It returns their kitchen and receipt descriptions from
    ''' TMnProp. At least one name is needed to form the WHERE condition.
    ''' </summary>
    Public Shared Function GetKtnProp(ByVal lstRef As List(Of String)) As DataTable
        Dim lst As New List(Of String)
        Dim dt As New DataTable
        Dim szSQL As String


        For i As Integer = 0 To lstRef.Count - 1
            Dim t() As String = lstRef(i).Split(",")
            For j As Integer = 0 To t.Count - 1
                If lst.Contains(t(j).Trim) = False Then
                    lst.Add(t(j).Trim)
                End If
            Next
        Next


        szSQL = ""
        For j As Integer = 0 To lst.Count - 1
            If szSQL <> "" Then
                szSQL &= " OR "
            End If
            szSQL &= "mnpropName=N'" & mdDBUtil.mdSQLMkStr(lst(j)) & "'"
        Next

        szSQL = "select mnpropName,mnpropDespKtn,mnpropDespRcp from TMnProp where " & szSQL
        mdSqlComm.mdSQLFillData(szSQL, dt)

        Return dt
    End Function

    ''' <summary>
    ''' Prints each transaction in turn with the global user name and no image or merchant code. An
    ''' empty list returns at once. PrintRcp reports its own errors, so one failing id does not stop
    ''' the rest.
    ''' </summary>
    Public Shared Sub RcpPrint(ByVal fParent As Object,
                               ByVal lstPntHdrid As List(Of Integer),
                               Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                               Optional ByVal nBchid As Integer = 0,
                               Optional ByVal bShowDuplicateCopy As Boolean = False,
                               Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint)
        If lstPntHdrid.Count = 0 Then Return
        For i As Integer = 0 To lstPntHdrid.Count - 1
            PrintRcp(fParent, lstPntHdrid.Item(i), mdConst.glUsrName, nReceiptType, nBchid, bShowDuplicateCopy, "", nSendToPostchat, "")
        Next i
    End Sub

    ''' <summary>
    ''' Calls the full overload with the report path from mdConst.
    ''' </summary>
    Public Shared Sub PrintRcp(ByVal fParent As Object, ByVal TrnHdrid As Integer,
                               ByVal szUsrName As String,
                               Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                               Optional ByVal nBchid As Integer = 0,
                               Optional ByVal bShowDuplicateCopy As Boolean = False,
                               Optional ByVal szBmpFile As String = "",
                               Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint,
                               Optional ByVal szMerchantCode As String = "")

        PrintRcp(fParent, TrnHdrid, szUsrName, mdConst.mdGetReportPath, nReceiptType, nBchid, bShowDuplicateCopy, szBmpFile, nSendToPostchat, szMerchantCode)
    End Sub

    ''' <summary>
    ''' Builds the receipt and prints it according to paper type. nReceiptType goes into subPrintRcp
    ''' by reference, so UseDefault comes back as the configured paper type before the type checks
    ''' below. Any error is shown in a critical message box rather than thrown.
    ''' </summary>
    Public Shared Sub PrintRcp(ByVal fParent As Object,
                               ByVal TrnHdrid As Integer,
                               ByVal szUsrName As String,
                               ByVal szLocalPath As String,
                               Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                               Optional ByVal nBchid As Integer = 0,
                               Optional ByVal bShowDuplicateCopy As Boolean = False,
                               Optional ByVal szBmpFile As String = "",
                               Optional ByVal nSendToPostchat As mdConst.enumSendPostchatType = mdConst.enumSendPostchatType.PostchatAndPrint,
                               Optional ByVal szMerchantCode As String = "")

        Try

            Dim szPrinterName As String = ""
            Dim dsResult As DataSet

            Dim bPntDuplicate As Boolean = False

            dsResult = subPrintRcp(TrnHdrid, szPrinterName, szUsrName, szLocalPath, bPntDuplicate, nReceiptType, nBchid, bShowDuplicateCopy, szMerchantCode)

            If szPrinterName <> "" Then

                ' Under a particular key code nothing is printed, even when a printer name was
                ' found.
                If clsKeyCode.GetKeyCode = "pKhG54" Then
                    Exit Sub
                End If

                ' Thermal receipts print with the UseDefault type and no image, and print a second
                ' time when the duplicate setting is on. The mobile types print once with the
                ' given type and image. Any other type prints nothing.
                If nReceiptType = mdConst.enumReceiptPaperType.ThermalPaper Then
                    Dim clsPrint As New clsPrintPOS(nSendToPostchat)
                    clsPrint.RcpPrint(dsResult, dsResult.Tables(0), szPrinterName, True, "", mdConst.enumReceiptPaperType.UseDefault, "", szMerchantCode)

                    If bPntDuplicate = True Then
                        clsPrint.RcpPrint(dsResult, dsResult.Tables(0), szPrinterName, True, "", mdConst.enumReceiptPaperType.UseDefault, "", szMerchantCode)
                    End If

                ElseIf nReceiptType = mdConst.enumReceiptPaperType.Mobile_58mm Or nReceiptType = mdConst.enumReceiptPaperType.Mobile_80mm _
                        Or nReceiptType = mdConst.enumReceiptPaperType.Mobile_SunmiV2 Then
                    Dim clsPrint As New clsPrintPOS(nSendToPostchat)
                    clsPrint.RcpPrint(dsResult, dsResult.Tables(0), szPrinterName, True, "", nReceiptType, szBmpFile, szMerchantCode)

                End If
            End If



        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds the receipt data set for one transaction: Company, VTrnFull, RptOther, dsRptTrnPym
    ''' and dsRptBchInfo, in that order. szPrinterName, bPntDuplicate and nReceiptType come back by
    ''' reference. It returns Nothing only for thermal paper with no printer, and wraps any error
    ''' with the transaction id.
    ''' </summary>
    Public Shared Function subPrintRcp(ByVal TrnHdrid As Integer,
                                            ByRef szPrinterName As String,
                                            ByVal szUsrName As String,
                                            ByVal szLocalPath As String,
                                            Optional ByRef bPntDuplicate As Boolean = False,
                                            Optional ByRef nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                                            Optional ByVal nBchid As Integer = 0,
                                            Optional ByVal bShowDuplicateCopy As Boolean = False,
                                             Optional ByVal szMerchantCode As String = "") As DataSet

        Dim szSQL As String


        Dim rptOther As dsRpt.RptOtherRow

        Dim ds As dsRpt.VTrnFullDataTable

        Dim dsIn As New DataSet

        Dim dsOut As New DataSet

        Dim dtCompany As New dsRpt.CompanyDataTable

        Dim dtOther As New dsRpt.RptOtherDataTable

        Dim bIsInvc As Boolean = False
        Dim bIsOptr As Boolean = False
        Dim bIsLocal As Boolean = False
        Dim szTax As String = ""

        Try
            ' With a branch id, transaction lines and payments are filtered by that branch, while
            ' the user and branch info are filtered by the global gnBchid. Both variants produce
            ' the same sets in order. These are 0 machine printer, 1 company, 2 lines, 3 payments,
            ' 4 user printer, 5 a text setting, 6 branch info, 7 to 10 integer settings and 11 the
            ' tax label.
            If nBchid = 0 Then
                szSQL = " Select piDevName from TPntInfo where piType=" & CStr(1) & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'" & vbCrLf

                szSQL &= " Select * from TCompany" & vbCrLf

                szSQL &= " Select * from VTrnFull where trnhdrid=" & CStr(TrnHdrid) & " order by trndtlid" & vbCrLf

                szSQL &= " Select * from VTrnPym where trnhdrid=" & CStr(TrnHdrid) & vbCrLf
                szSQL &= " Select usrPrinterName from TUser where usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'" & vbCrLf

                szSQL &= " Select comString from TCommon where comid=" & CStr(48) & vbCrLf

                szSQL &= " Select * from TBchInfo where bchinfoid in (Select trnhdrFranchiseId From TTrnHdr where trnhdrid=" & CStr(TrnHdrid) & ")" & vbCrLf 'parent, for display in report only

                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(146) & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(85) & "; " & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(156) & "; " & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(155) & "; " & vbCrLf
                szSQL &= " Select comString from TCommon where comid=" & CStr(2) & "; " & vbCrLf
            Else
                szSQL = " Select piDevName from TPntInfo where piType=" & CStr(1) & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'" & vbCrLf

                szSQL &= " Select * from TCompany" & vbCrLf

                szSQL &= " Select * from VTrnFull where bchid=" & CStr(nBchid) & " and trnhdrid=" & CStr(TrnHdrid) & " order by trndtlid" & vbCrLf
                szSQL &= " Select * from VTrnPym where bchid=" & CStr(nBchid) & " and trnhdrid=" & CStr(TrnHdrid) & vbCrLf
                szSQL &= " Select usrPrinterName from TUser where bchid=" & CStr(mdConst.gnBchid) & " and usrName=N'" & mdDBUtil.mdSQLMkStr(szUsrName) & "'" & vbCrLf

                szSQL &= " Select comString from TCommon where comid=" & CStr(48) & vbCrLf
                szSQL &= " Select * from TBchInfo where bchid=" & CStr(mdConst.gnBchid) & " and bchinfoid in (Select trnhdrFranchiseId From TTrnHdr where bchid=" & CStr(nBchid) & " and trnhdrid=" & CStr(TrnHdrid) & ")" & vbCrLf 'parent, for display in report only

                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(146) & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(85) & "; " & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(156) & "; " & vbCrLf
                szSQL &= " Select comInt32 from TCommon where comid=" & CStr(155) & "; " & vbCrLf
                szSQL &= " Select comString from TCommon where comid=" & CStr(2) & "; " & vbCrLf
            End If
            mdSqlComm.mdSQLFillData(szSQL, dsIn)
            ' A transaction with no lines fails with "No Record", which the handler wraps with the
            ' id.
            If dsIn.Tables(2).Rows.Count = 0 Then Throw New Exception("No Record")

            ' Resolves UseDefault to the configured paper type, and the caller sees the resolved
            ' value.
            If nReceiptType = mdConst.enumReceiptPaperType.UseDefault Then
                nReceiptType = mdConst.gReceiptPaperType
            End If

            ' Under a particular key code the printer lookup and check are skipped, so
            ' szPrinterName stays as it was passed in.
            If clsKeyCode.GetKeyCode = "pKhG54" Then
                GoTo EndLabel
            End If

            ' The user's printer comes first, then this machine's device. Null or empty values
            ' fall through to the next source.
            If dsIn.Tables(4).Rows.Count > 0 AndAlso Not dsIn.Tables(4).Rows(0).Item(0) Is DBNull.Value AndAlso dsIn.Tables(4).Rows(0).Item(0) <> "" Then
                szPrinterName = dsIn.Tables(4).Rows(0).Item(0)
            ElseIf dsIn.Tables(0).Rows.Count > 0 AndAlso Not dsIn.Tables(0).Rows(0).Item(0) Is DBNull.Value AndAlso dsIn.Tables(0).Rows(0).Item(0) <> "" Then
                szPrinterName = dsIn.Tables(0).Rows(0).Item(0)
            End If


            ' Printer presence matters only for thermal paper. No name returns Nothing, ESC/POS
            ' skips the check, and otherwise a name PrinterIsExist cannot resolve is an error.
            ' PrinterIsExist may replace the name with its registry mapping.
            If nReceiptType = mdConst.enumReceiptPaperType.ThermalPaper Then
                If szPrinterName = "" Then
                    Return Nothing
                ElseIf clsCommon.UseESCPOS(szMerchantCode) Then

                ElseIf PrinterIsExist(szPrinterName) = False Then
                    Throw New Exception("Printer not exist: " & szPrinterName)
                End If
            End If

EndLabel:
            dtCompany.Merge(dsIn.Tables(1))

            dsOut.Tables.Add(dtCompany)

            ds = New dsRpt.VTrnFullDataTable
            ' ds is a typed VTrnFull table filled from a copy of the line rows, so the edits below
            ' do not touch dsIn.
            ds.Merge(dsIn.Tables(2).Copy)
            dsOut.Tables.Add(ds)

            dsOut.Tables.Add(dtOther)

            dtCompany.TableName = "Company"
            dsOut.Tables(1).TableName = "VTrnFull"
            dsOut.Tables(2).TableName = "RptOther"

            Dim dtPym As New dsRpt.RptTrnPymDataTable
            dtPym.Merge(dsIn.Tables(3).Copy)
            ' The payment type column is overwritten with its display name for printing.
            For k As Integer = 0 To dtPym.Rows.Count - 1
                dtPym.Rows(k)("pymType") = dtPym.Rows(k)("pymTypeName")
            Next
            dsOut.Tables.Add(dtPym)

            dsOut.Tables(3).TableName = "dsRptTrnPym"

            dsOut.Tables.Add(dsIn.Tables(6).Copy)
            dsOut.Tables(4).TableName = "dsRptBchInfo"

            ' Duplicate printing follows set 7, where any non-zero value turns it on. With no row,
            ' the value passed in is kept.
            If dsIn.Tables(7).Rows.Count > 0 Then
                bPntDuplicate = mdUtil.mdVal(dsIn.Tables(7).Rows(0)(0)) <> 0
            End If

            ' Each flag reads as False when its value is null or zero. szTax falls back to "Tax"
            ' when the label is null or empty.
            bIsOptr = If(dsIn.Tables(8)(0)("comInt32") Is DBNull.Value OrElse dsIn.Tables(8)(0)("comInt32") = 0, False, True)
            bIsInvc = If(dsIn.Tables(9)(0)("comInt32") Is DBNull.Value OrElse dsIn.Tables(9)(0)("comInt32") = 0, False, True)
            bIsLocal = If(dsIn.Tables(10)(0)("comInt32") Is DBNull.Value OrElse dsIn.Tables(10)(0)("comInt32") = 0, False, True)
            szTax = If(dsIn.Tables(11)(0)("comString") Is DBNull.Value OrElse dsIn.Tables(11)(0)("comString") = "", "Tax", dsIn.Tables(11)(0)("comString"))

            For j As Integer = 0 To ds.Rows.Count - 1

                Dim drV As DataRow = ds.Rows(j)
                Dim szSVCTaxStkCode As String = ""
                Dim szSVCTaxStkDesc As String = ""
                Dim bDisplayFormat As Boolean = True

                ' Price and property formatting stays on for the five start-up types listed first.
                ' Among the other types, it is turned off only for retail barcode, retail touch
                ' screen, their no-inventory variants and eyewear. Any type not named keeps it on.
                If mdConst.gStartUpType <> mdConst.enumStartUpType.POS_Rtl_PLU AndAlso
                   mdConst.gStartUpType <> mdConst.enumStartUpType.POS_WithProp AndAlso
                   mdConst.gStartUpType <> mdConst.enumStartUpType.POS_Retail AndAlso
                   mdConst.gStartUpType <> mdConst.enumStartUpType.POS_Barcode AndAlso
                   mdConst.gStartUpType <> mdConst.enumStartUpType.POS_MSSG Then

                    If mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailBarcode OrElse
                        mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreen Then
                        bDisplayFormat = False
                    ElseIf mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailNoInventory OrElse
                        mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreenNoInventory Then
                        bDisplayFormat = False
                    ElseIf mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
                        bDisplayFormat = False
                    End If
                End If


                ' For ordinary lines the lookup only checks that a stock or menu item with this
                ' description exists. A hit leaves the stored receipt name unchanged, and a miss
                ' sets it to trndtlDesp1. The echo query used when there are no ids always returns
                ' a row.
                If drV.Item("trndtlSpCat") = 0 Then
                    If drV.Item("stoitmid") > 0 Then
                        szSQL = " Select stoitmRcpName from TStoItmAcc where stoitmid=" & drV.Item("stoitmid") & " AND stoitmName=N'" & mdDBUtil.mdSQLMkStr(CStr(drV.Item("trndtlDesp1"))) & "'"

                    ElseIf drV.Item("mnitmid") > 0 Then
                        szSQL = " Select mnitmRcpName from TMnItem where mnitmid=" & drV.Item("mnitmid") & " AND mnitmName=N'" & mdDBUtil.mdSQLMkStr(CStr(drV.Item("trndtlDesp1"))) & "'"

                    Else
                        szSQL = " Select N'" & mdDBUtil.mdSQLMkStr(CStr(drV.Item("trndtlDesp1"))) & "' "
                    End If

                    Dim dtTmp As New DataTable
                    mdSqlComm.mdSQLFillData(szSQL, dtTmp)
                    If dtTmp.Rows.Count = 0 Then
                        drV("trndtlRcpName") = drV("trndtlDesp1")
                    End If
                End If

                ' Any line whose receipt name is still null or empty shows its description
                ' instead.
                If drV.Item("trndtlRcpName") Is DBNull.Value OrElse drV.Item("trndtlRcpName") = "" Then
                    drV("trndtlRcpName") = drV("trndtlDesp1")
                End If


                If bDisplayFormat = True Then
                    ' As on the bill, the receipt price text replaces trndtlDesp3 unless it is
                    ' empty or "-", and a leftover "-" is blanked.
                    ConvertPriceName(drV("mnitmid"), drV("trndtlDesp3"), drV("ktnid"), szSVCTaxStkDesc, szSVCTaxStkCode)
                    If szSVCTaxStkCode = "-" Then szSVCTaxStkCode = ""
                    If szSVCTaxStkCode <> "" Then drV("trndtlDesp3") = szSVCTaxStkCode

                    If drV("trndtlDesp3") = "-" Then drV("trndtlDesp3") = ""
                End If

                ' LineTotal is trndtlPrice times trndtlQty, so 10 × 2 gives 20.
                drV("LineTotal") = drV("trndtlPrice") * drV("trndtlQty")

                If bDisplayFormat = True Then
                    szSVCTaxStkDesc = ""
                    szSVCTaxStkCode = ""
                    ' The value read into bIsInvc is passed as the flag that decides whether
                    ' zero-amount properties are shown.
                    ConvertPropName(drV("trndtlDesp2"), szSVCTaxStkDesc, szSVCTaxStkCode, bIsInvc)
                    drV("trndtlDesp2") = szSVCTaxStkCode
                End If
            Next

            ' Uses the same backward walk as the bill, so inserted discount rows do not shift
            ' lines not yet visited. Sub-item lines get no discount row of their own.
            For i As Integer = ds.Rows.Count - 1 To 0 Step -1

                Dim drV As DataRow = ds.Rows(i)

                If drV.Item("trndtlPropMinusPercent") <> 0 Or drV.Item("trndtlPropMinusAmt") <> 0 Then

                    If drV.Item("trndtlSpCat") = mdConst.enumSpCat.RootItem Then
                        'ok
                    ElseIf drV.Item("trndtlSpCat") = mdConst.enumSpCat.SubItem Then
                        Continue For
                    End If


                    Dim drNew As DataRow = ds.NewRow
                    clsCommon.RowCopy(ds, i, drNew)

                    ' Example: price 10, add-on 1.5 and qty 2 give a gross value of 23. A percent
                    ' of -10 gives a discount line of -2.3, a per-unit discount of 10 × -10 / 100
                    ' = -1 and a price after discount of 10 + 1.5 - 1 = 10.5. When both a fixed
                    ' amount and a percent are set, the percent values win.
                    Dim decLineValue As Decimal = CDec(drV("trndtlPrice") + CDec(drV("trndtlPropAddAmt"))) * CDec(drV("trndtlQty"))

                    Dim decLineAmount As Decimal
                    Dim szName As String = "DISCOUNT "

                    decLineAmount = 0
                    If drV("trndtlPropMinusAmt") <> 0 Then
                        decLineAmount = drV("trndtlPropMinusAmt") * drV("trndtlQty")

                        drV("trndtlPriceDiscAmt") = drV("trndtlPropMinusAmt")

                        drV("trndtlPriceAfterDisc") = CDec(drV("trndtlPrice")) + CDec(drV("trndtlPropAddAmt")) + CDec(drV("trndtlPropMinusAmt"))

                    End If

                    If drV("trndtlPropMinusPercent") <> 0 Then
                        szName += -drV("trndtlPropMinusPercent") & "%"

                        decLineAmount = (decLineValue / 100) * drV("trndtlPropMinusPercent")

                        drV("trndtlPriceDiscAmt") = (drV("trndtlPrice") * drV("trndtlPropMinusPercent")) / 100

                        drV("trndtlPriceAfterDisc") = CDec(drV("trndtlPrice")) + CDec(drV("trndtlPropAddAmt")) + CDec(drV("trndtlPriceDiscAmt"))

                    End If

                    ' The inserted row keeps the source line's other fields from RowCopy.
                    ' Quantity, price, GST code, GST percent and unit are cleared, GST and service
                    ' are zeroed, and the row is marked LineExcludeCalculate.
                    drNew("trndtlQty") = DBNull.Value
                    drNew("trndtlPrice") = DBNull.Value
                    drNew("trndtlGSTCode") = ""
                    drNew("trndtlGSTPercent") = DBNull.Value
                    drNew("trndtlUOM") = ""

                    drNew("trndtlRcpName") = szName
                    drNew("trndtlDesp1") = szName
                    drNew("trndtlDesp2") = ""
                    drNew("trndtlDesp3") = ""
                    drNew("trndtlGSTAmt") = 0
                    drNew("trndtlSvcAmt") = 0
                    drNew("LineTotal") = decLineAmount
                    drNew("trndtlRcpLineAmt") = decLineAmount
                    drNew("trndtlLineType") = mdConst.enumTrnDtlLineType.LineExcludeCalculate

                    ds.Rows.InsertAt(drNew, i + 1)

                    drV("trndtlRcpLineAmt") = decLineValue
                End If


            Next

            Dim szAdd As String = ""
            Dim szTmp As String = ""
            If ds.Rows(0).Item("cstAddr" & CStr(1)) Is DBNull.Value = False Then
                szAdd = ds.Rows(0).Item("cstAddr" & CStr(1))
                For i As Integer = 2 To 7
                    If ds.Rows(0).Item("cstAddr" & CStr(i)) Is DBNull.Value = False Then
                        szTmp = ds.Rows(0).Item("cstAddr" & CStr(i))
                        If szTmp.Trim <> "" Then
                            If (szAdd & ", " & szTmp).Length > 100 Then
                                szAdd &= "," & vbCrLf
                                szAdd &= szTmp
                            Else
                                szAdd &= ", " & szTmp
                            End If
                        End If
                    End If
                Next
            End If

            Dim szType As String = ""
            Dim szFoot As String = ""

            ' The heading depends on the transaction type. Void and credit note give CREDIT NOTE,
            ' and deposit received or refunded gives DEPOSIT with a non-refundable footer. Invoice
            ' gives INVOICE. Sales under a particular key code gives UNFINALIZED BILL when the
            ' receipt string contains the receipt prefix, otherwise INVOICE. Without that key
            ' code, sales gives INVOICE when either flag is on and RECEIPT otherwise. Other types
            ' get no heading.
            If dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSalesVoid OrElse
                dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineCreditNote Then
                szType = "CREDIT NOTE"

            ElseIf dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRecv OrElse
                dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineDpstRefund Then
                szType = "DEPOSIT"
                szFoot = "Deposit is not refundable"

            ElseIf dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineInvoice Then
                If bIsOptr OrElse bIsLocal Then
                    szType = "INVOICE"
                Else
                    szType = "INVOICE"
                End If

            ElseIf dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrType") = mdConst.enumTrnHdrLineType.HdrLineSales Then

                If clsKeyCode.GetKeyCode = "C7yR" Then
                    If dsOut.Tables("VTrnFull").Rows(0).Item("trnhdrRcpStr").ToString.Contains(mdConst.gszRcpPrefix) Then
                        szType = "UNFINALIZED BILL"
                    Else
                        szType = "INVOICE"
                    End If
                ElseIf bIsOptr OrElse bIsLocal Then
                    szType = "INVOICE"
                Else
                    szType = "RECEIPT"
                End If

            End If

            ' Str01 to Str11 hold the title, creation date, table, creator, order number, joined
            ' address and tax line with the configured label. They also hold the text setting from
            ' set 5, the heading, the duplicate marker and the footer.
            rptOther = dtOther.NewRptOtherRow
            rptOther.Str01 = "RECEIPT"
            rptOther.Str02 = "Date: " & CDate(dsIn.Tables(2).Rows(0)("trnhdrCreateDate")).ToString("dd/MM/yyyy " & mdConst.gszTimeFormat)
            rptOther.Str03 = "Table: " & dsIn.Tables(2).Rows(0)("OrderNo")
            rptOther.Str04 = "Print by: " & dsOut.Tables(1).Rows(0)("CreatedUserName")
            rptOther.Str05 = CStr(dsIn.Tables(2).Rows(0)("OrderNo"))
            rptOther.Str06 = szAdd

            rptOther.Str07 = "*" & szTax & "@" & CDec(dsIn.Tables(2).Rows(0)("trnhdrTaxPercent")).ToString("##0.####") & "% Included in Total " & mdConst.gszCurrencySymbol & "" & CDec(dsIn.Tables(2).Rows(0)("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")

            rptOther.Str08 = CStr(dsIn.Tables(5).Rows(0)(0))

            rptOther.Str09 = szType


            If bShowDuplicateCopy Then
                rptOther.Str10 = "DUPLICATE COPY"
            Else
                rptOther.Str10 = ""
            End If

            rptOther.Str11 = szFoot

            dtOther.Rows.Add(rptOther)

            Return dsOut

        Catch ex As Exception
            Throw New Exception("RcpPrint: TrnHdrid: " & TrnHdrid, ex)
        End Try

    End Function

    ''' <summary>
    ''' Turns a property code into comma-joined kitchen and receipt texts, appending to whatever the
    ''' ByRef outputs already hold. Each name from PropCodeToList is looked up in TMnProp, taking
    ''' the newest row. A found row contributes its non-empty descriptions. A missing row always
    ''' adds the raw name to the kitchen text, and adds it to the receipt text only when zero-amount
    ''' properties are shown or the code's total price is non-zero.
    ''' </summary>
    Public Shared Sub ConvertPropName(ByVal szPropCode As String, ByRef szRetKtnName As String, ByRef szRetRcpName As String, ByVal bShowZeroAmtPropOnRcp As Boolean)
        Dim lst As New List(Of String)
        clsCommon.PropCodeToList(szPropCode, lst, True)

        Dim decPropPrice As Decimal = clsCommon.PropCodeGetTotalPrice(szPropCode)

        ' When there are no names, neither output changes, even if the total price is non-zero.
        If lst.Count = 0 Then
            Exit Sub
        End If

        Dim szSQL As String
        Dim dt As New DataTable
        For i As Integer = 0 To lst.Count - 1

            szSQL = " Select top 1 mnpropDespRcp,mnpropDespKtn from TMnProp where mnpropName=N'" & mdDBUtil.mdSQLMkStr(lst.Item(i)) & "' order by mnpropid desc"
            dt.Clear()
            mdSqlComm.mdSQLFillData(szSQL, dt)
            If dt.Rows.Count = 0 Then

                If bShowZeroAmtPropOnRcp OrElse decPropPrice <> 0 Then
                    If szRetRcpName <> "" Then szRetRcpName &= ", "
                    szRetRcpName &= lst.Item(i)
                End If

                If szRetKtnName <> "" Then szRetKtnName &= ", "
                szRetKtnName &= lst.Item(i)
            Else
                If dt.Rows(0).Item("mnpropDespRcp") <> "" Then
                    If szRetRcpName <> "" Then szRetRcpName &= ", "
                    szRetRcpName += dt.Rows(0).Item("mnpropDespRcp")
                End If
                If dt.Rows(0).Item("mnpropDespKtn") <> "" Then
                    If szRetKtnName <> "" Then szRetKtnName &= ", "
                    szRetKtnName += dt.Rows(0).Item("mnpropDespKtn")
                End If
            End If
        Next

        ' If a text is still empty but the properties carry a price, it becomes "Add on" followed
        ' by the price in the configured currency format.
        If szRetKtnName = "" And decPropPrice <> 0 Then
            szRetKtnName = "Add on " & decPropPrice.ToString(mdConst.gszCurrencyFormat)
        End If
        If szRetRcpName = "" And decPropPrice <> 0 Then
            szRetRcpName = "Add on " & decPropPrice.ToString(mdConst.gszCurrencyFormat)
        End If

    End Sub

    ''' <summary>
    ''' Appends to the ByRef outputs. The batch returns two result sets: Tables(0) holds the count
    ''' of price mappings for the item, and Tables(1) holds the newest description for that price
    ''' name and kitchen. If the connection fails, ds holds no tables and nothing is appended.
    ''' </summary>
    Public Shared Sub ConvertPriceName(ByVal mnitmid As Integer, ByVal szPriceName As String, ByVal ktnid As Integer, ByRef szRetKtnName As String, ByRef szRetRcpName As String)
        Dim szSQL As String
        Dim ds As New DataSet
        szSQL = " SELECT COUNT(*) FROM TMapItmPrice WHERE mnitmid=" & mnitmid & " AND mapItmPriceType=1 " & vbCrLf
        szSQL &= " Select top 1 mnPriceDespKtn,mnPriceDespRcp from TMnPrice where mnPriceName=N'" & mdDBUtil.mdSQLMkStr(szPriceName) & "' and ktnid=" & ktnid & " order by mnPriceid desc"
        ds.Clear()
        Using cls As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If cls.IsConnOK Then
                cls.FillData(szSQL, ds)
            End If
        End Using
        If ds.Tables.Count < 2 Then Exit Sub

        ' Example: with no price mapping and a TMnPrice row whose receipt text is "Large" and
        ' kitchen text is empty, only szRetRcpName gains "Large". With a mapping, both outputs
        ' gain the raw price name. A missing TMnPrice row adds nothing.
        If CInt(ds.Tables(0).Rows(0).Item(0)) = 0 Then
            If ds.Tables(1).Rows.Count = 0 Then
                Exit Sub
            End If
            If ds.Tables(1).Rows(0).Item("mnPriceDespRcp") <> "" Then
                If szRetRcpName <> "" Then szRetRcpName &= ", "
                szRetRcpName += ds.Tables(1).Rows(0).Item("mnPriceDespRcp")
            End If
            If ds.Tables(1).Rows(0).Item("mnPriceDespKtn") <> "" Then
                If szRetKtnName <> "" Then szRetKtnName &= ", "
                szRetKtnName += ds.Tables(1).Rows(0).Item("mnPriceDespKtn")
            End If

        Else
            If szRetRcpName <> "" Then szRetRcpName &= ", "
            szRetRcpName += szPriceName
            If szRetKtnName <> "" Then szRetKtnName &= ", "
            szRetKtnName += szPriceName
        End If

    End Sub

    ''' <summary>
    ''' Prints the kitchen ticket for one print header, using subPrintKtn to build the data and
    ''' resolve szPrinterName. Printing follows ktnPntStyle from the first VPntFull row. It returns
    ''' True when it runs through, even if nothing printed for lack of a printer. It returns False
    ''' on any exception, which is shown in a message box, and when style 2 finds no receipt.
    ''' </summary>
    Public Shared Function PrintKtn(ByVal PntHdrid As Integer,
                                    Optional ByVal szLocalPath As String = "",
                                    Optional ByRef szPrinterName As String = "",
                                    Optional ByVal nKtnPrinter As Integer = 0,
                                    Optional ByVal DoLog As Boolean = False,
                                    Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                                    Optional ByRef szBmpFileName As String = "",
                                    Optional ByVal szMerchantCode As String = "") As Boolean

        Dim bRet As Boolean = False

        Try
            clsCommon.LogException("PrintKtn.Start : PntHdrid=" & PntHdrid)

            'dataset definition for printing to kitchen printer
            Dim dsPnt As New DataSet
            Dim i As Integer

            dsPnt = subPrintKtn(PntHdrid, szLocalPath, szPrinterName, nKtnPrinter, DoLog, nReceiptType, szBmpFileName, szMerchantCode)

            If szPrinterName <> "" Then
                ' When PrintKtnRDPL (copied from result set 3) equals 1, printing is skipped but
                ' the function still returns True.
                If dsPnt.Tables("PrintKtnRDPL")(0)(0) = 1 Then GoTo EndLbl

                'Print Eachlist
                Dim nValue As Integer = dsPnt.Tables(1).Rows(0)("ktnPntStyle")
                ' Style 1 prints one sticker per unit. The loops work from a copy because
                ' Tables(1) is cleared and refilled with a single one-unit row for each print.
                ' Str05 carries the running count, so rows of qty 2 and 1 print (1/3), (2/3) and
                ' (3/3).
                If nValue = 1 Then
                    Dim dtV1 As DataTable = dsPnt.Tables(1).Copy
                    Dim count As Integer = 1
                    Dim total As Integer = 0
                    For i = 0 To dtV1.Rows.Count - 1
                        If Not IsDBNull(dtV1.Rows(i).Item("pntdtlQty")) Then
                            total += dtV1.Rows(i).Item("pntdtlQty")
                        End If
                    Next
                    For i = 0 To dtV1.Rows.Count - 1
                        If Not IsDBNull(dtV1.Rows(i).Item("pntdtlQty")) Then
                            For j As Object = 0 To dtV1.Rows(i).Item("pntdtlQty") - 1
                                dsPnt.Tables(1).Clear()
                                clsCommon.AddRow(dsPnt.Tables(1), dtV1.Rows(i))
                                dsPnt.Tables(1).Rows(0).Item("pntdtlQty") = 1
                                dsPnt.Tables(2)(0).Item("Str05") = "(" & count & "/" & total & ")"
                                count += 1
                                Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                                clsPrint.KtnPrint(dsPnt,
                                                    dsPnt.Tables(0),
                                                    If(dsPnt.Tables("ShowPrintKtnName").Rows.Count = 0, 0, dsPnt.Tables("ShowPrintKtnName").Rows(0)(0)),
                                                    szPrinterName,
                                                    mdConst.enumPntDrw.KtnStickerPnt,
                                                    dsPnt.Tables("ShowPrintPax")(0)(0),
                                                    dsPnt.Tables("PropListType")(0)(0),
                                                    dsPnt.Tables("TableProperty")(0)(0),
                                                    nReceiptType,
                                                    szBmpFileName, szMerchantCode)
                            Next
                        End If
                    Next
                ElseIf nValue = 2 Then
                    ' Style 2 needs a receipt number. The batch takes the newest order line of
                    ' this print header and the newest transaction containing it. It returns that
                    ' transaction's receipt id only if the transaction id is within 5 of the
                    ' newest one in TTrnDtl, and returns 0,0 otherwise.
                    Dim dtHdr As DataTable = New DataTable
                    Dim szSQL As String
                    szSQL = " DECLARE @odrdtlid INT " & vbCrLf
                    szSQL &= " DECLARE @trnhdrid INT " & vbCrLf
                    szSQL &= " DECLARE @trnhdridLast INT " & vbCrLf
                    szSQL &= " DECLARE @trnhdrRcpid INT " & vbCrLf
                    szSQL &= " SET @odrdtlid=(Select max(odrdtlid)  from TOdrDtl where pnthdrid=" & PntHdrid & ");" & vbCrLf
                    szSQL &= " SET @trnhdrid=(Select max(trnhdrid)  from TTrnDtl where odrdtlid=@odrdtlid); " & vbCrLf
                    szSQL &= " if isnull(@trnhdrid ,0)=0 begin select 0,0 end else begin " & vbCrLf
                    szSQL &= " SET @trnhdrRcpid=(Select max(trnhdrRcpid)  from TTrnHdr where trnhdrid=@trnhdrid); " & vbCrLf
                    szSQL &= " SET @trnhdridLast=(Select max(trnhdrid)  from TTrnDtl); " & vbCrLf
                    szSQL &= " if (@trnhdrid+5) >= @trnhdridLast begin select @trnhdrid,@trnhdrRcpid end else begin select 0,0 end end " & vbCrLf
                    mdSqlComm.mdSQLFillData(szSQL, dtHdr)

                    ' Without a recent transaction, no stickers are printed and the result is
                    ' False.
                    If dtHdr.Rows(0)(0) = 0 Then
                        bRet = False
                        Return bRet
                    Else
                        Dim dt = New DataTable("RcpNum")
                        Dim dr As DataRow
                        dt.Columns.Add("RcpNum", System.Type.GetType("System.String"))
                        dr = dt.NewRow()
                        ' The receipt id is zero-padded to eight digits, so 123 becomes
                        ' "00000123", and added as a one-row RcpNum table.
                        Dim szRcpNum As String = CInt(dtHdr.Rows(0)(1)).ToString("00000000")
                        dr("RcpNum") = szRcpNum
                        dt.Rows.Add(dr)
                        dsPnt.Tables.Add(dt)

                        'Print Eachlist
                        Dim dtV1 As DataTable = dsPnt.Tables(1).Copy
                        Dim AllCount As Integer = 0
                        Dim count As Integer = 0
                        For i = 0 To dtV1.Rows.Count - 1
                            If Not IsDBNull(dtV1.Rows(i).Item("pntdtlQty")) Then
                                AllCount += dtV1.Rows(i).Item("pntdtlQty")
                            End If
                        Next
                        For i = 0 To dtV1.Rows.Count - 1
                            If Not IsDBNull(dtV1.Rows(i).Item("pntdtlQty")) Then
                                ' Each unit prints alone, with pntdtlDesp3 overwritten by "QTY:
                                ' n/total".
                                For j As Object = 0 To dtV1.Rows(i).Item("pntdtlQty") - 1
                                    dsPnt.Tables(1).Clear()
                                    clsCommon.AddRow(dsPnt.Tables(1), dtV1.Rows(i))
                                    dsPnt.Tables(1).Rows(0).Item("pntdtlQty") = 1
                                    count += 1
                                    dsPnt.Tables(1).Rows(0).Item("pntdtlDesp3") = "QTY: " & count & "/" & AllCount
                                    Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                                    clsPrint.KtnPrint(dsPnt,
                                                      dsPnt.Tables(0),
                                                      If(dsPnt.Tables("ShowPrintKtnName").Rows.Count = 0, 0, dsPnt.Tables("ShowPrintKtnName").Rows(0)(0)),
                                                      szPrinterName,
                                                      mdConst.enumPntDrw.KtnStickerPnt_2,
                                                      dsPnt.Tables("ShowPrintPax")(0)(0),
                                                      dsPnt.Tables("PropListType")(0)(0),
                                                      dsPnt.Tables("TableProperty")(0)(0),
                                                      nReceiptType,
                                                      szBmpFileName, szMerchantCode)

                                Next
                            End If
                        Next
                    End If
                ElseIf nValue = 3 Then
                    ' Style 3 sends every unit to every printer in the comma-separated, trimmed
                    ' list, so 2 printers and 3 units make 6 prints.
                    Dim szLines As String() = szPrinterName.Split(",")
                    Dim dtV1 As DataTable = dsPnt.Tables(1).Copy
                    For i = 0 To dtV1.Rows.Count - 1
                        If Not IsDBNull(dtV1.Rows(i).Item("pntdtlQty")) Then
                            For j As Object = 0 To dtV1.Rows(i).Item("pntdtlQty") - 1
                                dsPnt.Tables(1).Clear()
                                clsCommon.AddRow(dsPnt.Tables(1), dtV1.Rows(i))
                                dsPnt.Tables(1).Rows(0).Item("pntdtlQty") = 1
                                For k As Integer = 0 To szLines.Length - 1
                                    Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                                    clsPrint.KtnPrint(dsPnt,
                                                    dsPnt.Tables(0),
                                                    If(dsPnt.Tables("ShowPrintKtnName").Rows.Count = 0, 0, dsPnt.Tables("ShowPrintKtnName").Rows(0)(0)),
                                                    szLines(k).Trim,
                                                    mdConst.enumPntDrw.KtnPnt,
                                                    dsPnt.Tables("ShowPrintPax")(0)(0),
                                                    dsPnt.Tables("PropListType")(0)(0),
                                                    dsPnt.Tables("TableProperty")(0)(0),
                                                    nReceiptType,
                                                    szBmpFileName, szMerchantCode)
                                Next
                            Next
                        End If
                    Next
                Else
                    ' The default style prints the whole ticket once for each printer in the
                    ' comma-separated list.
                    Dim szLines As String() = szPrinterName.Split(",")
                    For i = 0 To szLines.Length - 1
                        clsCommon.LogException("PrintKtn.i=" & i & ", PntHdrid=" & PntHdrid & ", szPrinterName=" & szLines(i).Trim)

                        Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                        clsPrint.KtnPrint(dsPnt,
                                          dsPnt.Tables(0),
                                          If(dsPnt.Tables("ShowPrintKtnName").Rows.Count = 0, 0, dsPnt.Tables("ShowPrintKtnName").Rows(0)(0)),
                                          szLines(i).Trim,
                                          mdConst.enumPntDrw.KtnPnt,
                                          dsPnt.Tables("ShowPrintPax")(0)(0),
                                          dsPnt.Tables("PropListType")(0)(0),
                                          dsPnt.Tables("TableProperty")(0)(0),
                                          nReceiptType,
                                          szBmpFileName, szMerchantCode)
                    Next
                End If
            End If
EndLbl:
            clsCommon.LogException("PrintKtn.End : PntHdrid=" & PntHdrid & ", szPrinterName=" & szPrinterName)
            bRet = True

        Catch ex As Exception
            clsCommon.LogException("PrintKtn.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Builds the kitchen ticket data set for one print header and resolves its printer. It returns
    ''' twelve named tables (Company, VPntFull, RptOther and nine setting tables), or Nothing when
    ''' no printer name results. Errors are wrapped with the id.
    ''' </summary>
    Public Shared Function subPrintKtn(ByVal PntHdrid As Integer,
                                    Optional ByVal szLocalPath As String = "",
                                    Optional ByRef szPrinterName As String = "",
                                    Optional ByVal nKtnPrinter As Integer = 0,
                                    Optional ByVal DoLog As Boolean = False,
                                    Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                                    Optional ByRef szBmpFileName As String = "",
                                    Optional ByVal szMerchantCode As String = "") As DataSet

        Try

            'dataset definition for printing to kitchen printer
            Dim dsPnt As New DataSet
            Dim dsPntFull As DataSet = New DataSet

            Dim dtCompany As New dsRpt.CompanyDataTable
            Dim szSQL As String
            Dim rptOther As dsRpt.RptOtherRow


            Dim dtOther As New dsRpt.RptOtherDataTable
            Dim MachineDeviceName As String = ""
            Dim TblLog1 As Decimal = 0

            Dim szQueueNo As String = ""
            Dim szTblRefNo As String = ""

            Dim nStyle As mdConst.enumQueueNoType = 0
            ' A value of 0 defers to the DepartmentPrinter registry value, and a result of 2 later
            ' selects the kitchen's second printer.
            If (nKtnPrinter = 0) Then
                nKtnPrinter = mdRegistry.mdRegGetLocalMachineString("DepartmentPrinter", "0")
            End If
            ' Set 0 holds the print lines, 1 the company and 2 to 10 settings. Set 11 holds the
            ' newest order header behind this print, and sets 12 and 13 are settings; set 13 is
            ' read as a start-up type.
            szSQL = " Select * from VPntFull where pnthdrid=" & PntHdrid & " order by pntdtlIndex"
            szSQL &= " Select * from TCompany"
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(7) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(16) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(18) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(17) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(61) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(132) & "; "
            szSQL &= " Select comString  from TCommon where comid=" & CStr(134) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(138) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(158) & "; "
            szSQL &= " Select TOP 1 * from TOdrHdr WHERE odrhdrid IN (SELECT odrhdrid FROM TOdrDtl WHERE pnthdrid=" & PntHdrid & ") order by odrhdrid desc; "

            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(174) & "; "
            szSQL &= " Select comInt32  from TCommon where comid=" & CStr(43) & "; "
            mdSqlComm.mdSQLFillData(szSQL, dsPnt)
            If dsPnt.Tables(0).Rows.Count = 0 Then Throw New Exception("subPrintKtn: No Record")

            Dim dtTmp As DataTable = New DataTable
            ' Printers mapped to the first line's item and table group replace any name passed in
            ' and are joined with commas. Mapping rows with an empty printer are skipped. With no
            ' mapping rows, the name passed in is kept.
            mdSqlComm.mdSQLFillData(" SELECT * FROM VMapItmPnt WHERE mnitmid=" & dsPnt.Tables(0).Rows(0).Item("mnitmid") & " AND tblgrpid=" & dsPnt.Tables(0).Rows(0).Item("tblgrpid"), dtTmp)
            If dtTmp.Rows.Count > 0 Then
                szPrinterName = ""
                For i As Integer = 0 To dtTmp.Rows.Count - 1
                    If Not dtTmp.Rows(i).Item("ktnPrinter") Is DBNull.Value Then
                        If dtTmp.Rows(i).Item("ktnPrinter") <> "" Then
                            If szPrinterName <> "" Then szPrinterName &= ","
                            szPrinterName += dtTmp.Rows(i).Item("ktnPrinter")
                        Else
                            Continue For
                        End If
                    End If
                Next
            End If
            Dim qNo As mdConst.enumStartUpType = mdUtil.mdVal(dsPnt.Tables(13)(0).Item("comInt32"))
            ' If there is still no name, the kitchen's own printer is used, or its second printer
            ' when nKtnPrinter is 2. A null column is an error.
            If szPrinterName = "" Then

                If nKtnPrinter = 2 Then
                    If dsPnt.Tables(0).Rows(0).Item("ktnPrinter2") Is DBNull.Value Then
                        Throw New Exception("subPrintKtn: ktnPrinter2 is null")
                    End If
                    szPrinterName = dsPnt.Tables(0).Rows(0).Item("ktnPrinter2").Trim
                Else
                    If dsPnt.Tables(0).Rows(0).Item("ktnPrinter") Is DBNull.Value Then
                        Throw New Exception("subPrintKtn: ktnPrinter is null")
                    End If
                    szPrinterName = dsPnt.Tables(0).Rows(0).Item("ktnPrinter").Trim
                End If
                ' "<MOBILE>" from the kitchen record is rejected without an image file, but accepted
                ' below when it comes from a mapping.
                If szPrinterName = "<MOBILE>" AndAlso szBmpFileName = "" Then
                    Throw New Exception("subPrintKtn: szBmpFileName empty")
                End If

                nReceiptType = mdConst.enumReceiptPaperType.UseDefault
            End If


            ' Existence is checked only for a single printer name. Comma lists, "<MOBILE>" and
            ' ESC/POS merchants skip the check.
            If szPrinterName = "" Then
                Return Nothing

            ElseIf clsCommon.UseESCPOS(szMerchantCode) Then

            ElseIf szPrinterName.Contains(",") = False Then
                If szPrinterName.Equals("<MOBILE>") Then

                ElseIf PrinterIsExist(szPrinterName) = False Then
                    Throw New Exception("subPrintKtn: Printer Not Exists")
                End If
            End If

            ' For the PLU and barcode start-up types, a set-10 value of 2 forces the Auto queue
            ' style. Otherwise the set-10 value is used directly.
            If qNo = mdConst.enumStartUpType.POS_Rtl_PLU OrElse qNo = mdConst.enumStartUpType.POS_Barcode Then
                If dsPnt.Tables(10)(0).Item("comInt32") = 2 Then

                    nStyle = mdConst.enumQueueNoType.Auto

                    GoTo skip
                End If
            End If

            nStyle = mdUtil.mdVal(dsPnt.Tables(10)(0).Item("comInt32"))

skip:

            ' With a queue style, PLU and barcode use the table reference number as the queue
            ' number. Other types use the order number with "TA" removed, so "TA015" becomes
            ' "015".
            If nStyle <> 0 Then
                If dsPnt.Tables(11).Rows.Count > 0 Then
                    If qNo = mdConst.enumStartUpType.POS_Rtl_PLU OrElse qNo = mdConst.enumStartUpType.POS_Barcode Then
                        szQueueNo = dsPnt.Tables(11).Rows(0).Item("odrhdrTblRefNo").ToString.Trim
                    Else
                        szQueueNo = dsPnt.Tables(11).Rows(0).Item("odrhdrOrderNo").ToString.Trim.Replace("TA", "")
                    End If
                End If
            End If

            ' The table reference is printed separately unless it already serves as the queue
            ' number.
            If dsPnt.Tables(11).Rows.Count > 0 AndAlso Not dsPnt.Tables(11).Rows(0).Item("odrhdrTblRefNo") Is DBNull.Value Then
                If (qNo = mdConst.enumStartUpType.POS_Rtl_PLU OrElse qNo = mdConst.enumStartUpType.POS_Barcode) AndAlso nStyle <> 0 Then

                Else
                    szTblRefNo = dsPnt.Tables(11).Rows(0).Item("odrhdrTblRefNo")
                End If
            End If

            dtCompany.Merge(dsPnt.Tables(1))
            dtCompany.TableName = "Company"

            ' Tables are added in this order so that the renames below line up. Sets 4, 5, 9, 12,
            ' 3, 2, 6, 7 and 8 become Style, Format, PrintKtnShowItemPriceStyle,
            ' PrintKtnHeaderStyle, PrintKtnRDPL, ShowPrintKtnName, ShowPrintPax, PropListType and
            ' TableProperty.
            dsPntFull.Tables.Add(dtCompany)
            dsPntFull.Tables.Add(dsPnt.Tables(0).Copy)
            dsPntFull.Tables.Add(dtOther)
            dsPntFull.Tables.Add(dsPnt.Tables(4).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(5).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(9).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(12).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(3).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(2).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(6).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(7).Copy)
            dsPntFull.Tables.Add(dsPnt.Tables(8).Copy)

            dsPntFull.Tables(0).TableName = "Company"
            dsPntFull.Tables(1).TableName = "VPntFull"
            dsPntFull.Tables(2).TableName = "RptOther"
            dsPntFull.Tables(3).TableName = "Style"
            dsPntFull.Tables(4).TableName = "Format"
            dsPntFull.Tables(5).TableName = "PrintKtnShowItemPriceStyle"
            dsPntFull.Tables(6).TableName = "PrintKtnHeaderStyle"
            dsPntFull.Tables(7).TableName = "PrintKtnRDPL"
            dsPntFull.Tables(8).TableName = "ShowPrintKtnName"
            dsPntFull.Tables(9).TableName = "ShowPrintPax"
            dsPntFull.Tables(10).TableName = "PropListType"
            dsPntFull.Tables(11).TableName = "TableProperty"

            Dim dtV As DataTable
            Dim drV As DataRow
            Dim szConvName As String
            Dim szConvProp As String
            dtV = dsPntFull.Tables(1)
            For j As Integer = 0 To dtV.Rows.Count - 1

                drV = dtV.Rows(j)

                szConvProp = ""
                szConvName = ""
                ' The kitchen price text always replaces pntdtlDesp3, and is blanked when it is
                ' "-". The take-away marker (registry TakeAwayName, default "<T>") and the kitchen
                ' property text are then appended with commas, for example "Large, <T>, Less Ice".
                ConvertPriceName(drV("mnitmid"), drV("pntdtlDesp3"), drV("ktnid"), szConvName, szConvProp)
                If szConvName = "-" Then szConvName = ""
                drV("pntdtlDesp3") = szConvName

                szConvProp = ""
                szConvName = ""
                ConvertPropName(drV("pntdtlDesp2"), szConvName, szConvProp, False)

                If drV("pntdtlTakeAway") = True Then
                    If drV("pntdtlDesp3") <> "" Then drV("pntdtlDesp3") += ", "
                    drV("pntdtlDesp3") += mdRegistry.mdRegGetLocalMachineString("TakeAwayName", "<T>")
                End If
                ' Only the kitchen property text is used here; the receipt output is ignored.
                If szConvName <> "" Then
                    drV("pntdtlDesp2") = szConvName
                    If drV("pntdtlDesp3") <> "" Then drV("pntdtlDesp3") += ", "
                    drV("pntdtlDesp3") += szConvName
                End If

                If DoLog Then
                    TblLog1 += mdUtil.mdVal(dtV.Rows(j).Item("pntdtlLineAmt"))
                    If MachineDeviceName <> "" Then MachineDeviceName &= ","
                    MachineDeviceName += dtV.Rows(j).Item("pntdtlDesp1")
                End If
            Next


            ' A scheduled time of 1 January 1970 prints as "Combined", and any other time uses the
            ' short date-time format. With no header or a null time, the field stays empty.
            Dim dateSecondDelivery As String = ""
            Dim dateDefault As DateTime
            If dsPnt.Tables(11).Rows.Count > 0 AndAlso Not dsPnt.Tables(11).Rows(0).Item("odrhdrEodrSchdTime") Is DBNull.Value Then
                dateDefault = New DateTime(1970, 1, 1)
                If CDate(dsPnt.Tables(11).Rows(0).Item("odrhdrEodrSchdTime")) = dateDefault Then
                    dateSecondDelivery = "Combined"
                Else
                    dateSecondDelivery = Format(dsPnt.Tables(11).Rows(0).Item("odrhdrEodrSchdTime"), mdConst.gszDateTimeShortFormat)
                End If
            End If
            ' The fields hold the title, creation time, table, creator, queue number and table
            ' reference. The order header supplies the delivery memo, address, reference,
            ' schedule, name, email and phone, each empty when missing.
            rptOther = dtOther.NewRptOtherRow
            rptOther.Str01 = "RECEIPT"
            rptOther.Str02 = "Create date: " & CDate(dsPnt.Tables(0).Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " & mdConst.gszTimeFormat)
            rptOther.Str03 = "Table: " & dsPnt.Tables(0).Rows(0)("pnthdrOrderNo")
            rptOther.Str04 = "Print by: " & dsPnt.Tables(0).Rows(0)("pnthdrCreateUser")
            rptOther.Str05 = ""
            rptOther.Str06 = szQueueNo
            rptOther.Str07 = szTblRefNo

            rptOther.Str08 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrDvMemo") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrDvMemo").ToString())
            rptOther.Str09 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrDvAddr") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrDvAddr").ToString())
            rptOther.Str10 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrEodrRefNo") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrEodrRefNo").ToString())
            rptOther.Str11 = dateSecondDelivery
            rptOther.Str12 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrEodrName") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrEodrName").ToString())
            rptOther.Str13 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrEodrEmail") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrEodrEmail").ToString())
            rptOther.Str14 = If(dsPnt.Tables(11).Rows.Count = 0 OrElse dsPnt.Tables(11).Rows(0).Item("odrhdrEodrPhone") Is DBNull.Value, "", dsPnt.Tables(11).Rows(0).Item("odrhdrEodrPhone").ToString())

            dtOther.Rows.Add(rptOther)


            Return dsPntFull

        Catch ex As Exception
            Throw New Exception("subPrintKtn: PntHdrid: " & PntHdrid, ex)
        End Try
    End Function

    ''' <summary>
    ''' Sends a move-table notice to each distinct active kitchen printer. The printer query runs
    ''' outside the handler, so its errors reach the caller, while print errors show a message box.
    ''' </summary>
    Public Shared Sub PrintMoveTable(ByVal szSrcTable As String, ByVal szDstTable As String)
        Dim szSQL As String
        Dim ds As New DataSet

        szSQL = " Select distinct ktnPrinter from TKitchen where ktnActive=1 AND ktnPrinter<>''; "

        mdSqlComm.mdSQLFillData(szSQL, ds)

        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        Try


            For Each dr As DataRow In ds.Tables(0).Rows
                Dim szPrinter As String = dr("ktnPrinter")
                ' A single name that cannot be resolved is skipped, while comma lists go through
                ' unchecked. PrinterIsExist may rewrite szPrinter to its mapped name before
                ' printing.
                If szPrinter.Contains(",") = False AndAlso PrinterIsExist(szPrinter) = False Then
                    Continue For
                End If

                Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                clsPrint.MoveTablePrint(szPrinter, szSrcTable, szDstTable)
            Next


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order. An empty name returns False, and a UNC path starting with \\ returns
    ''' True. A match among installed printers, ignoring case, returns True, and so does a registry
    ''' mapping, which also replaces PrinterName. Because the parameter is ByRef, callers that pass
    ''' their own variable then print to the mapped name.
    ''' </summary>
    Public Shared Function PrinterIsExist(ByRef PrinterName As String) As Boolean
        If PrinterName = "" Then Return False
        If PrinterName.StartsWith("\\") Then Return True
        If PrinterIsNetwork(PrinterName) = True Then
            clsCommon.LogException("'" & PrinterName & "' is Network Printer")
            Return True
        End If

        Dim pkInstalledPrinters As String

        For Each pkInstalledPrinters In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If String.Compare(pkInstalledPrinters, PrinterName, True) = 0 Then
                Return True
            End If
        Next

        If PrinterMapping(PrinterName) = True Then
            Return True
        End If

        clsCommon.LogException("Cannot Find Printer : '" & PrinterName & "'")
        Return False
    End Function

    Private Shared Function PrinterMapping(ByRef PrinterName As String) As Boolean
        'PrinterMapping formatting
        'old printer = new printer
        'mapping details separate by '|',if 2 mapping printer, separate by '='

        PrinterMapping = False
        If PrinterName = "" Then Exit Function

        ' Example entry list: "Old=New|Other=Target". The first entry whose left side equals the
        ' name exactly, with case counting, replaces it. Entries without exactly one "=" are
        ' ignored, and the target is not checked for installation.
        Dim szList As String = mdRegistry.mdRegGetLocalMachineString("PrinterMapping", "")
        If szList = "" Then Exit Function

        Dim aryList() As String = szList.Split("|")
        Dim arySubLine() As String
        Dim ii As Integer
        Try

            For ii = 0 To aryList.Length - 1
                arySubLine = aryList(ii).Split("=")
                If arySubLine.Length = 2 Then
                    If arySubLine(0) = PrinterName Then
                        PrinterName = arySubLine(1)
                        PrinterMapping = True
                        Exit Function
                    End If
                End If
            Next
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "Error PrinterMapping : ")
        End Try
    End Function

    Public Shared Function PrinterIsNetwork(ByRef PrinterName As String) As Boolean
        ' Only the leading "\\" of a UNC path is tested.
        If PrinterName.StartsWith("\\") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Checks installed printers only. UNC names return False without searching, no registry
    ''' mapping is tried and a miss is logged.
    ''' </summary>
    Public Shared Function PrinterMonIsExist(ByVal PrinterName As String) As Boolean
        If PrinterName.StartsWith("\\") Then Return False
        Dim pkInstalledPrinters As String

        For Each pkInstalledPrinters In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If String.Compare(pkInstalledPrinters, PrinterName, True) = 0 Then
                Return True
            End If
        Next

        clsCommon.LogException("PrinterMonIsExist not found : " & PrinterName)
        Return False
    End Function

    Public Shared Sub PrintDepositReceipt(ByVal fParent As Object, ByVal hdrid As Integer, Optional ByVal nBchid As Integer = 0)

    End Sub

    ''' <summary>
    ''' Prints an order's item list. It loads the header and lines, sorted as for bills, then drops
    ''' discount, extra-charge and IBPay-discount lines and any line whose converted receipt name is
    ''' empty. The result is printed through Rpt_TableBill, and errors are logged and rethrown.
    ''' </summary>
    Public Shared Sub PrintOderList(ByVal fParent As Object,
                                  ByVal Odrhdrid As Integer,
                                  Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                                  Optional ByVal szBmpFile As String = "",
                                  Optional ByVal szMerchantCode As String = "")
        Try

            Dim dsOut As New DataSet
            Dim szSQL As String
            szSQL = ""
            szSQL &= " Select * from TOdrHdr where odrhdrid=" & CStr(Odrhdrid) & "; "

            szSQL &= " Select VOdrDtl.*, TmnItem.mnitmSortRcp from VOdrDtl LEFT JOIN TmnItem ON VOdrDtl.mnitmid=TmnItem.mnitmid AND VOdrDtl.bchid=TmnItem.bchid where odrhdrid=" & CStr(Odrhdrid) & " order by CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END,odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(mnitmSortRcp*0,1),mnitmSortRcp,odrdtlIndex ; "

            mdSqlComm.mdSQLFillData(szSQL, dsOut)

            dsOut.Tables(0).TableName = "TOdrHdr"
            dsOut.Tables(1).TableName = "TOdrDtl"

            ' Delete only marks rows during the backward walk, and AcceptChanges removes them all
            ' afterwards.
            For i As Integer = dsOut.Tables(1).Rows.Count - 1 To 0 Step -1
                Dim drV As DataRow = dsOut.Tables(1).Rows(i)
                If drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount OrElse
                    drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges OrElse
                    drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount Then
                    drV.Delete()
                    Continue For
                End If

                Dim szDesp1 As String = clsCommon.ConvertToRcpName(drV("odrdtlDesp1"),
                                                                   drV("mnitmid"),
                                                                   drV("stoitmid"),
                                                                   drV("odrdtlPrice"),
                                                                   -1)

                If szDesp1 = "" Then
                    drV.Delete()
                    Continue For
                Else
                    drV("odrdtlDesp1") = szDesp1
                End If

            Next

            dsOut.AcceptChanges()

            Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
            clsPrint.Rpt_TableBill(mdTools.mdGetLangString("Global", "OrderItem"), dsOut, , nReceiptType, szBmpFile, szMerchantCode)

        Catch ex As Exception
            clsCommon.LogException("PrintOrderList.Error : ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prints a kitchen list for an order to the printer named in the settings, optionally limited
    ''' to named kitchens. Sets 0 to 4 hold the printer, the kitchen names, the sort style and two
    ''' values passed to Rpt_KitchenList. An empty printer setting prints nothing.
    ''' </summary>
    Public Shared Sub PrintKitchenList(ByVal fParent As Object,
                                       ByVal Odrhdrid As Integer,
                                       Optional ByVal nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault,
                                       Optional ByVal szBmpFile As String = "",
                                       Optional ByVal szMerchantCode As String = "")

        Try

            Dim printKtn As String = ""
            Dim printKtnName As String = ""
            Dim printKtnSortingStyle As String = ""
            Dim printKtnName_Sorting As Boolean = True
            Dim printKtnName_RcpStr As Integer = 0
            Dim szSortColumn As String = ""

            Dim ds As DataSet = New DataSet
            Dim szSQL As String = ""

            szSQL &= " select comString from TCommon where comid=" & CStr(180) & "; "
            szSQL &= " select comString from TCommon where comid=" & CStr(181) & "; "
            szSQL &= " select comInt32 from TCommon where comid=" & CStr(182) & "; "
            szSQL &= " select comInt32 from TCommon where comid=" & CStr(183) & "; "
            szSQL &= " select comInt32 from TCommon where comid=" & CStr(184) & "; "

            mdSqlComm.mdSQLFillData(szSQL, ds)

            printKtn = ds.Tables(0)(0)(0)
            printKtnName = ds.Tables(1)(0)(0)
            printKtnSortingStyle = ds.Tables(2)(0)(0)
            printKtnName_Sorting = ds.Tables(3)(0)(0)
            printKtnName_RcpStr = ds.Tables(4)(0)(0)

            If printKtn = "" Then
                Exit Sub
            End If

            ' Style 0 and any unknown value sort by mnitmSortRcp, 1 by mnitmSortKtn and 2 by
            ' mnitmSortOrder. The chosen column is aliased as mnitmSortRcp, so the report always
            ' sees one column name.
            If CDbl(printKtnSortingStyle) = 0 Then
                szSortColumn = "mnitmSortRcp"
            ElseIf CDbl(printKtnSortingStyle) = 1 Then
                szSortColumn = "mnitmSortKtn"
            ElseIf CDbl(printKtnSortingStyle) = 2 Then
                szSortColumn = "mnitmSortOrder"
            Else
                szSortColumn = "mnitmSortRcp"
            End If

            Dim printKtnid As Integer() = New Integer() {}

            Dim aryValueVatName() As String

            Dim szValueVatName As String = ""
            Dim sqlktn As String = ""
            Dim val As String = ""

            ' Kitchen names, split on commas, become a quoted IN list. An empty setting still
            ' yields IN (N''), which matches only a kitchen with an empty name. When no id comes
            ' back, printKtnid stays empty and lines from every kitchen are kept.
            aryValueVatName = printKtnName.Trim.Split(",")

            For Each val In aryValueVatName
                If szValueVatName <> "" Then
                    szValueVatName &= ", " 'sqlin values(start from second)
                End If
                szValueVatName &= "N'" & mdDBUtil.mdSQLMkStr(val.Trim) & "'"
            Next

            If szValueVatName <> "" Then
                sqlktn = "SELECT ktnid FROM TKitchen WHERE ktnName IN (" & szValueVatName & ")"

                Dim dtKitchenID As DataTable = New DataTable
                mdSqlComm.mdSQLFillData(sqlktn, dtKitchenID)

                If dtKitchenID.Rows.Count > 0 Then
                    ReDim printKtnid(dtKitchenID.Rows.Count - 1)

                    Dim drwValueVatName As DataRow
                    Dim iVatId As Integer

                    For iVatId = 0 To dtKitchenID.Rows.Count - 1
                        drwValueVatName = dtKitchenID.Rows(iVatId)
                        printKtnid(iVatId) = drwValueVatName("ktnid")
                    Next iVatId

                End If
            End If

            Dim dsOut As New DataSet
            sqlktn = " Select * from TOdrHdr where odrhdrid=" & CStr(Odrhdrid) & "; "

            sqlktn &= " Select VOdrDtl.*, TMnItem." & szSortColumn & " as mnitmSortRcp from VOdrDtl LEFT JOIN TMnItem ON VOdrDtl.mnitmid=TMnItem.mnitmid AND VOdrDtl.bchid=TMnItem.bchid where odrhdrid=" & CStr(Odrhdrid) & " order by CASE WHEN odrdtlCmbGp=0 THEN 1 ELSE 0 END,odrdtlCmbGp,odrdtlCmbParent desc,ISNULL(" & szSortColumn & "*0,1)," & szSortColumn & ",odrdtlIndex; "

            mdSqlComm.mdSQLFillData(sqlktn, dsOut)

            dsOut.Tables(0).TableName = "TOdrHdr"
            dsOut.Tables(1).TableName = "TOdrDtl"

            For i As Integer = dsOut.Tables(1).Rows.Count - 1 To 0 Step -1
                Dim drV As DataRow = dsOut.Tables(1).Rows(i)
                If drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount OrElse
                    drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges OrElse
                    drV("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount Then
                    drV.Delete()
                    Continue For
                End If

                ' When kitchen ids were found, lines from other kitchens are dropped.
                If printKtnid.Length > 0 Then
                    If Not printKtnid.Contains(drV("ktnid")) Then
                        drV.Delete()
                        Continue For
                    End If
                End If

                ' Unlike the order list, a line whose converted name is empty stays in this list.
                drV("odrdtlDesp1") = clsCommon.ConvertToRcpName(drV("odrdtlDesp1"),
                                                               drV("mnitmid"),
                                                               drV("stoitmid"),
                                                               9999,
                                                               printKtnSortingStyle)

            Next

            dsOut.AcceptChanges()
            ' Nothing prints when every line was filtered out.
            If dsOut.Tables(1).Rows.Count > 0 Then
                Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
                clsPrint.Rpt_KitchenList(printKtn, mdTools.mdGetLangString("Global", "KitchenList"), dsOut, , printKtnName_Sorting, printKtnName_RcpStr, nReceiptType, szBmpFile, szMerchantCode)
            End If


        Catch ex As Exception
            clsCommon.LogException("PrintKitchenList.Error : ", ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Prints the new-order list for an e-order header. The setting read first is passed as the
    ''' last print argument. If the API returns no data set nothing prints, and errors are logged
    ''' and shown.
    ''' </summary>
    Public Shared Sub PrintEOrder_OrderList(ByVal lHdrID As Long)
        Try

            Dim ds As DataSet = New DataSet
            Dim szSQL As String = ""

            ' ISNULL turns a null value into 0 but cannot supply a missing row. Without a row, the
            ' index below throws and the handler reports it.
            szSQL = " SELECT ISNULL(comInt64,0) FROM TCommon WHERE comid=" & CStr(26) & "; "
            mdSqlComm.mdSQLFillData(szSQL, ds)

            Dim dt As DataSet = clsApiSvc.GetOrderList(lHdrID, 0, 0, mdConst.enumEOrder_TranHdrSchType.ViewOrder, mdConst.enumEOrder_SchdType.Non)
            If dt Is Nothing Then Exit Sub

            Dim clsPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
            clsPrint.EOrderNewOrderPrint("", dt, mdConst.enumPntDrw.EOrderNewOrderList, ds.Tables(0)(0)(0))

        Catch ex As Exception
            clsCommon.LogException("PrintEOrder_OrderList.Error : ", ex)
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
