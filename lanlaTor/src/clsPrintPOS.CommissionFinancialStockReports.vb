' The report entry points in this part of clsPrintPOS load data into the shared dataset _dsPnt
' through a SQL_ helper. They then set the shared fields _nStyle1, _szPrintTitle and _enumPntType,
' which select the drawing layout, take the printer device name from the first TPntInfo row into
' _szPntName and call StartPrint. Each Rpt_ method returns silently, without printing, when
' TPntInfo has no row or its piDevName is null or empty. SQL_Financial and
' SQL_PhysicalStockWorksheet run multi-statement batches and rename the returned result sets by
' position, so the query text and the index-to-name lists must change together.
Imports System.Drawing.Printing
Imports System.Management

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Prints the bill-by-user report for a date range. It calls SQL_SalesItemTrans with zero batch
    ''' numbers and no machine name. Unlike the commission reports, it does not check VTrnFull for
    ''' rows, so it goes on to print even when no transactions were found.
    ''' </summary>
    Public Sub Rpt_BillByUser_Date(ByVal _Parent As Object, ByVal nType As Integer, ByVal szPrintTitle As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal bSchTime As Boolean)
        SQL_SalesItemTrans(nType, 0, 0, dtFrom, dtTo, "", False, bSchTime)
        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = mdConst.enumPntDrw.BillByUser
        ' The printer row is required; without it nothing is printed and the user gets no message.
        If (_dsPnt.Tables("TPntInfo").Rows.Count > 0) Then
            If (IsDBNull(_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName"))) Then
                Exit Sub
            End If
            ' The DBNull check above runs first, so this comparison only ever sees a real value.
            If (_dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName") = "") Then
                Exit Sub
            End If
            _szPntName = _dsPnt.Tables("TPntInfo").Rows(0).Item("piDevName")
            StartPrint()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Rpt_BillByUser_Date, but with the commission-by-captain layout. It stops with a
    ''' message when the date range returns no VTrnFull rows.
    ''' </summary>
    Public Sub Rpt_ComissionByCaptainSum_Date(ByVal _Parent As Object, ByVal nType As Integer, ByVal szPrintTitle As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal bSchTime As Boolean)
        SQL_SalesItemTrans(nType, 0, 0, dtFrom, dtTo, "", False, bSchTime)
        If (_dsPnt.Tables("VTrnFull").Rows.Count = 0) Then
            MsgBox("No item To Print", MsgBoxStyle.Information)
            Exit Sub
        End If
        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = mdConst.enumPntDrw.CommissionByCaptainSum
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

    ''' <summary>
    ''' Batch-based version of the commission-by-captain summary. When bEOD is set and nBatchFrom is
    ''' -1, the start batch is looked up from VChrTrn instead of being supplied by the caller.
    ''' </summary>
    Public Sub Rpt_ComissionByCaptainSum_Chr(ByVal _Parent As Object, ByVal nType As Integer, ByVal szPrintTitle As String, ByVal nBatch As Integer, ByVal nBatchFrom As Integer, ByVal szMachineName As String, ByVal bEOD As Boolean)
        If bEOD = True AndAlso nBatchFrom = -1 Then
            Dim szSQL As String
            Dim dsTmp As New DataSet
            ' Finds the newest chrtrnType=6 record whose batch is below nBatch. For example, with
            ' nBatch=15 and the latest earlier type-6 record in batch 12, nBatchFrom becomes 12.
            szSQL = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & nBatch & " and chrtrnType=6 order by chrtrndbid desc "
            mdSQLFillData(szSQL, dsTmp)
            ' Falls back to 0 when there is no earlier record, or when its batch is null, so the
            ' range then starts from the beginning.
            If dsTmp.Tables(0).Rows.Count = 0 OrElse dsTmp.Tables(0).Rows(0)(0) Is System.DBNull.Value Then
                nBatchFrom = 0
            Else
                nBatchFrom = dsTmp.Tables(0).Rows(0)(0)
            End If
        End If
        ' The date arguments are Nothing because selection here goes by batch numbers and machine
        ' name. bSchTime is always False on this path.
        SQL_SalesItemTrans(nType, nBatch, nBatchFrom, Nothing, Nothing, szMachineName, bEOD, False)
        If (_dsPnt.Tables("VTrnFull").Rows.Count = 0) Then
            MsgBox("No item To Print", MsgBoxStyle.Information)
            Exit Sub
        End If
        _nStyle1 = nType
        _szPrintTitle = szPrintTitle
        _enumPntType = mdConst.enumPntDrw.CommissionByCaptainSum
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

    ''' <summary>
    ''' Loads company info into _dtCompInfo and the printer name for this computer, using the
    ''' szSQL_CompPrinter template formatted with the machine name. The batch is expected to return
    ''' company rows first and printer rows second. When no printer row exists, it logs and returns
    ''' False, but _dtCompInfo has already been replaced.
    ''' </summary>
    Public Function SQL_CompPrinter() As Boolean
        Dim dsTmp As New DataSet
        Dim szSQL As String
        szSQL = String.Format(szSQL_CompPrinter, mdSQLMkStr(Environment.MachineName)) + vbNewLine
        mdSQLFillData(szSQL, dsTmp)
        _dtCompInfo = dsTmp.Tables(0)
        If dsTmp.Tables(1).Rows.Count = 0 Then
            clsCommon.LogException("SQL_CompPrinter: Printer Not Found")
            Return False
        End If
        ' Only the first printer row is used.
        _szPntName = dsTmp.Tables(1).Rows(0)("piDevName")
        Return True
    End Function

    ''' <summary>
    ''' Builds the financial (Z) report dataset by filling the szSQL_Z2 template with filter
    ''' fragments and parameters. The 35 returned tables are then named by position and _dsPnt is
    ''' replaced. This method only loads data and does not print.
    ''' </summary>
    Public Sub SQL_Financial(ByVal _Parent As Object, ByVal nType As Integer, ByVal nBatch As Integer, ByVal szCashierMachineName As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal nBatchFrom As Integer, ByVal bEOD As Boolean)
        Dim dsTmp As New DataSet
        Dim szValidRcpTypes As String = ""
        Dim szValidVoidRcpTypes As String = ""
        Dim szValidReprintRcpTypes As String = ""
        Dim szNotQuerySubRcpTbl As String

        szNotQuerySubRcpTbl = ""
        ' For this key code, when alternate receipts are off, receipts carrying the gszRcpPrefix
        ' prefix are excluded from the sales, void and reprint filters alike.
        If clsKeyCode.GetKeyCode() = "C7yR" AndAlso gbAlternateRcp = False Then
            szNotQuerySubRcpTbl = " AND trnhdrRcpPrfx<>'" & gszRcpPrefix & "' "
        End If

        ' In deposit modules, the sales filter also drops deposit types. In both branches the void
        ' filter drops only take-back types, and the reprint filter keeps only Deposit and
        ' DepositTxn, so the two branches differ only in szValidRcpTypes.
        If (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            szValidRcpTypes = " AND trnhdrType<>" & enumTrnType.TakeBackDeposit & " AND trnhdrType<>" & enumTrnType.TakeBackDepositTxn & " AND trnhdrType<>" & enumTrnType.Deposit & " AND trnhdrType<>" & enumTrnType.DepositTxn & szNotQuerySubRcpTbl
            szValidVoidRcpTypes = " AND trnhdrType<>" & enumTrnType.TakeBackDeposit & " AND trnhdrType<>" & enumTrnType.TakeBackDepositTxn & szNotQuerySubRcpTbl
            szValidReprintRcpTypes = " AND trnhdrType IN (" & enumTrnType.Deposit & "," & enumTrnType.DepositTxn & ")" & szNotQuerySubRcpTbl
        Else
            szValidRcpTypes = " AND trnhdrType<>" & enumTrnType.TakeBackDeposit & " AND trnhdrType<>" & enumTrnType.TakeBackDepositTxn & szNotQuerySubRcpTbl
            szValidVoidRcpTypes = " AND trnhdrType<>" & enumTrnType.TakeBackDeposit & " AND trnhdrType<>" & enumTrnType.TakeBackDepositTxn & szNotQuerySubRcpTbl
            szValidReprintRcpTypes = " AND trnhdrType IN (" & enumTrnType.Deposit & "," & enumTrnType.DepositTxn & ")" & szNotQuerySubRcpTbl
        End If

        Dim szSQL As String
        ' End-of-day report, using _nStyle2 = 1. Template slots are: {0} batch, {1} machine, {2}
        ' and {3} times, {4} transaction filter, {5} log filter, {6} charge filter, {7} cashier
        ' name, {8} void filter, {9} reprint filter, {10} line-type filter, {11} batch start, {12}
        ' flag.
        If nType = enumPntDrw.FinancialEODSalesS Or nType = enumPntDrw.FinancialEODSalesM Then
            _nStyle2 = 1 'EOD
            If bEOD Then
                ' With bEOD, all machines are included; slot {11} gets nBatchFrom + 1 and slot
                ' {12} gets 1. For example, nBatchFrom = 12 passes 13. Both time slots receive the
                ' current time, because headers are chosen by trnhdrid range rather than by date.
                szSQL = String.Format(szSQL_Z2, nBatch, mdSQLMkStr(Environment.MachineName), Now.ToString("yyyy-MM-dd HH:mm:ss"), Now.ToString("yyyy-MM-dd HH:mm:ss"), " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " + szValidRcpTypes, " LogTime between @dtFrom and @dtTo ", " chrtrnBatch=@BatchNo ", "", " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szValidVoidRcpTypes, " trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szValidReprintRcpTypes, " AND (trndtlLineType <>" & enumLnTyp.ServiceCharge & " AND trndtlLineType <>" & enumLnTyp.AddOnMod & ") ", nBatchFrom + 1, 1) & vbNewLine
            Else
                ' Without bEOD, every filter is limited to the cashier's machine, passed in slot
                ' {7}. Here slot {11} gets nBatchFrom unchanged and slot {12} gets 0.
                szSQL = String.Format(szSQL_Z2, nBatch, mdSQLMkStr(Environment.MachineName), Now.ToString("yyyy-MM-dd HH:mm:ss"), Now.ToString("yyyy-MM-dd HH:mm:ss"), " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szValidRcpTypes, " LogTime between @dtFrom and @dtTo ", " MachineName=@CashierMachineName and  chrtrnBatch=@BatchNo ", mdSQLMkStr(szCashierMachineName), " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szValidVoidRcpTypes, " MachineName=@CashierMachineName and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd " & szValidReprintRcpTypes, " AND (trndtlLineType <>" & enumLnTyp.ServiceCharge & " AND trndtlLineType <>" & enumLnTyp.AddOnMod & ") ", nBatchFrom, 0) & vbNewLine
            End If
        ElseIf nType = enumPntDrw.FinancialDateSalesS Or nType = enumPntDrw.FinancialDateSalesM Then
            ' Date-range report, using _nStyle2 = 2. Both ends are shifted by GetDayShiftedTime,
            ' the batch slot is 0, and transactions, voids, reprints and charges are selected by
            ' creation time.
            _nStyle2 = 2 'PTime
            dtFrom = clsCommon.GetDayShiftedTime(dtFrom, True)
            dtTo = clsCommon.GetDayShiftedTime(dtTo, False)
            szSQL = String.Format(szSQL_Z2, 0, mdSQLMkStr(Environment.MachineName), dtFrom.ToString("yyyy-MM-dd HH:mm:ss"), dtTo.ToString("yyyy-MM-dd HH:mm:ss"), " trnhdrCreateDate between @dtFrom and @dtTo " & szValidRcpTypes, " LogTime between @dtFrom and @dtTo ", " chrtrnCreateTime between @dtFrom and @dtTo  ", "", " trnhdrCreateDate between @dtFrom and @dtTo " & szValidVoidRcpTypes, " trnhdrCreateDate between @dtFrom and @dtTo " & szValidReprintRcpTypes, " AND (trndtlLineType <>" & enumLnTyp.ServiceCharge & " AND trndtlLineType <>" & enumLnTyp.AddOnMod & ") ", 0, 0) & vbNewLine
        Else
            ' Any other report type leaves _dsPnt and _nStyle2 as they were.
            Exit Sub
        End If


        ' The renaming below depends on the template returning at least 35 result sets in exactly
        ' this order; fewer would make the index lookups fail.
        mdSQLFillData(szSQL, dsTmp)
        _dtCompInfo = dsTmp.Tables(0)
        dsTmp.Tables(0).TableName = "TCompany"
        dsTmp.Tables(1).TableName = "TPntInfo"
        dsTmp.Tables(2).TableName = "MediaOther"
        dsTmp.Tables(3).TableName = "MediaCash"
        dsTmp.Tables(4).TableName = "SvcFee"
        dsTmp.Tables(5).TableName = "GovFee"
        dsTmp.Tables(6).TableName = "StatisticPax"
        dsTmp.Tables(7).TableName = "StatisticItem"
        dsTmp.Tables(8).TableName = "StatisticTrans"
        dsTmp.Tables(9).TableName = "StatisticTakeAway"
        dsTmp.Tables(10).TableName = "StatisticDineIn"
        dsTmp.Tables(11).TableName = "StatisticAllQty"
        dsTmp.Tables(12).TableName = "LogTotalDeleteItem"
        dsTmp.Tables(13).TableName = "LogTotalModifyItem"
        dsTmp.Tables(14).TableName = "LogTotalDeleteTable"
        dsTmp.Tables(15).TableName = "LogTotalVoid"
        dsTmp.Tables(16).TableName = "LogTotalOpenDrawer"
        dsTmp.Tables(17).TableName = "DiscountByPercent"
        dsTmp.Tables(18).TableName = "DiscountByFixAmount"
        dsTmp.Tables(19).TableName = "TotalSalesByItemGroupByKitchen"
        dsTmp.Tables(20).TableName = "TotalSalesByTranaction"
        dsTmp.Tables(21).TableName = "TotalProperty"
        dsTmp.Tables(22).TableName = "ChrList"
        dsTmp.Tables(23).TableName = "ChrListGroupByMachine"
        dsTmp.Tables(24).TableName = "RoundAmount"
        dsTmp.Tables(25).TableName = "OnHour"
        dsTmp.Tables(26).TableName = "TransCreateBy"
        dsTmp.Tables(27).TableName = "Log"
        dsTmp.Tables(28).TableName = "CaptainDesp1List"
        dsTmp.Tables(29).TableName = "SalesDesp1byCat"
        dsTmp.Tables(30).TableName = "CaptainCategory"
        dsTmp.Tables(31).TableName = "TotalDepositSales"
        dsTmp.Tables(32).TableName = "DepositCreateBy"
        dsTmp.Tables(33).TableName = "DiscountByItem"
        dsTmp.Tables(34).TableName = "LogTotalReprintDepartment"
        _dsPnt = dsTmp
    End Sub

    ''' <summary>
    ''' Loads company info, this computer's printer with piType=1, and the branch's active kitchens.
    ''' For each selected kitchen, it then fills _dtPnt with that kitchen's active store items from
    ''' SQLStoreTransList. An empty lstDept selects every kitchen; otherwise kitchens are matched by
    ''' ktnName.
    ''' </summary>
    Public Sub SQL_PhysicalStockWorksheet(ByVal _Parent As Object, ByVal nType As Integer, ByVal lstDept As List(Of String))
        Dim dsTmp As New DataSet
        Dim szSQL As String
        szSQL = " select  * from TCompany; "
        szSQL += " Select * from TPntInfo where piType=1 AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'; "
        szSQL += " Select * from TKitchen where ktnActive=1 and bchid=" & gnBchid
        mdSQLFillData(szSQL, dsTmp)
        If _dtPnt IsNot Nothing Then
            _dtPnt = Nothing
        End If
        ' A new table is created on each call, so rows from an earlier worksheet are not carried
        ' over.
        _dtPnt = New DataTable
        Dim bFound As Boolean = False
        For n As Integer = 0 To dsTmp.Tables(2).Rows.Count - 1
            bFound = False
            If lstDept.Count = 0 Then
                bFound = True
            ElseIf lstDept.Contains(dsTmp.Tables(2).Rows(n)("ktnName")) Then
                bFound = True
            End If

            If bFound = True Then
                ' Starting at 1970-01-01 and ending now makes the transaction list cover the whole
                ' history for the kitchen.
                Dim dtTmp As New Date(1970, 1, 1)
                szSQL = clsCommon.SQLStoreTransList(dtTmp, Now, nType, dsTmp.Tables(2).Rows(n)("ktnid"), gnBchid, False, "stoitmActive=1", False)
                ' The same _dtPnt is passed to the fill for every selected kitchen.
                mdSQLFillData(szSQL, _dtPnt)
            End If
        Next

        _dtCompInfo = dsTmp.Tables(0)
        dsTmp.Tables(0).TableName = "TCompany"
        dsTmp.Tables(1).TableName = "TPntInfo"
        dsTmp.Tables(2).TableName = "TKitchen"
        _dsPnt = dsTmp
    End Sub

    ''' <summary>
    ''' Prints the physical stock worksheet. It has no empty-data check, so a worksheet is printed
    ''' even when no kitchen matches lstDept.
    ''' </summary>
    Public Sub Rpt_PhysicalStockWorksheet(ByVal _Parent As Object, ByVal nType As Integer, ByVal lstDept As List(Of String), ByVal szPrintTitle As String)
        SQL_PhysicalStockWorksheet(_Parent, nType, lstDept)
        _nStyle1 = nType
        _enumPntType = mdConst.enumPntDrw.StockPhyWorksheet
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

End Class
