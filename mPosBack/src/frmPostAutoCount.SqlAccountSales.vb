' Turns one branch's daily sales summary into SQL Account import documents: one AR invoice for the
' day, plus AR payments that each knock off that invoice. GenDataForSqlAccount reads branch
' settings from table 0 of the incoming DataSet, totals from table 1, invoice lines from table 2,
' a single payment amount from table 3 and individual payments from table 5. For each document it
' resets the shared _dsAC DataSet, loads a template into it with ReadSQLAccXml, fills the nested
' DATAPACKET, ROWDATA, ROW and detail tables, and passes it to ExportSQLAccXml. As a result, _dsAC
' holds only one document at a time. Warnings about payments build up in _szMsg and do not stop
' the run.
Imports CtrlLock
Imports CtrlLlsen
Imports System.Web
Imports System.Math
Imports mPosBack.mdRegistry
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Management
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data
Imports System.IO.File
Imports System.Windows.Forms

Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stops at the first failure, either by showing a message or by logging the exception.
    ''' Documents exported earlier in the same call are not undone here.
    ''' </summary>
    Private Sub GenDataForSqlAccount(ByVal ds As DataSet, ByVal dDate As Date, ByVal nBchid As Integer)

        ' All three branch fields are required: every document uses the debtor code, invoice lines
        ' post to the account number, and the rounding line posts to the adjustment code. Only row
        ' 0 of table 0 is read.
        If ds.Tables(0)(0)("bchinfoDebtorCode") Is DBNull.Value Then
            MsgBox(mdTools.mdGetLangString("Global", "DebtorCodeNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If ds.Tables(0)(0)("bchinfoAccNo") Is DBNull.Value Then
            MsgBox(mdTools.mdGetLangString("Global", "AccountNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If ds.Tables(0)(0)("bchinfoRndAdjCode") Is DBNull.Value Then
            MsgBox(mdTools.mdGetLangString("Global", "RoundingAdjustmentCodeNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'CREATE AR INVOICE
        Dim dRow As DataRow
        Dim dRowData As DataRow
        Dim nDTID As Integer
        Dim nRowDatID As Integer
        Dim nRowID As Integer
        Dim nDTLineID As Integer
        Dim szDocNo As String = ""
        Dim szCode As String
        Dim sZPyMtDocNo As String = ""
        ' Builds a yyMMdd stamp from the last two digits of the year plus the zero-padded month
        ' and day. It is the stem of both invoice and payment numbers, so each branch gets exactly
        ' one invoice number per date.
        Dim szDocDate As String = dDate.Year.ToString.Substring(2, 2) & dDate.Month.ToString("00") & dDate.Day.ToString("00")
        Dim szDebtorCode As String
        Dim szBchAccNo As String
        Dim szRndAdjCode As String
        Dim szProjNo As String
        Dim szTariff As String
        Dim curTaxAmt As Decimal
        Dim nDTLReturnedRowCount As Integer
        Dim errSQL As Exception
        Dim nCycCnt As Integer
        Dim errLine As Exception
        Dim nPayCnt As Integer
        szDebtorCode = ds.Tables(0)(0)("bchinfoDebtorCode")
        szBchAccNo = ds.Tables(0)(0)("bchinfoAccNo")
        szRndAdjCode = ds.Tables(0)(0)("bchinfoRndAdjCode")
        szProjNo = ""

        ' A project number of "0" is treated the same as a missing one. An empty szProjNo later
        ' becomes "----" in PROJECT and drops out of descriptions through Trim.
        If ds.Tables(0)(0)("bchinfoProjNo") Is DBNull.Value OrElse ds.Tables(0)(0)("bchinfoProjNo") = "0" Then
            szProjNo = ""
        Else
            szProjNo = ds.Tables(0)(0)("bchinfoProjNo")
        End If

        ' The tariff comes from the local machine registry, defaults to empty, and is copied onto
        ' every invoice line.
        szTariff = mdRegistry.mdRegGetLocalMachineString("SQLAccTariff", "")

        ' Resets the dataset before loading a template, so rows from an earlier document cannot
        ' carry into this one.
        If _dsAC IsNot Nothing Then
            _dsAC.Dispose()
            _dsAC = New DataSet
        End If

        If Not ReadSQLAccXml(_dsAC, SQLAccBizObject.ARInvoice) Then
            MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The new ROWDATA row hangs under the largest DATAPACKET id in the template, and its own
        ' id is read back with MAX. This relies on ids growing as rows are added. ROW,
        ' sdsDocDetail and sdsKnockOff below follow the same add-then-MAX pattern to link children
        ' to parents.
        nDTID = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")
        dRow = _dsAC.Tables("ROWDATA").NewRow()
        dRow("DATAPACKET_Id") = nDTID
        _dsAC.Tables("ROWDATA").Rows.Add(dRow)
        nRowDatID = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

        ' The invoice and all payments are built only when the rounded day total is positive. A
        ' zero or negative day exports nothing.
        If ds.Tables(1)(0)("TtlRoundAmt") > 0 Then
            Try
                ' For example, branch 12 gives _szPrefixSO & "12" & szDocDate. The number is kept
                ' in szDocNo because every payment's knock-off row refers to it.
                szDocNo = _szPrefixSO & nBchid.ToString & szDocDate
                dRow = _dsAC.Tables("ROW").NewRow
                dRow("DOCKEY") = -1
                dRow("DOCNO") = _szPrefixSO & nBchid.ToString & szDocDate
                dRow("CODE") = szDebtorCode
                dRow("JOURNAL") = "SALES"
                dRow("DOCDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("POSTDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("TAXDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("TERMS") = "C.O.D."
                dRow("DESCRIPTION") = (szProjNo & " " & "Sales" & " " & dDate.ToString("dd/MM/yyyy")).Trim
                dRow("AREA") = "----"
                dRow("AGENT") = "----"
                dRow("PROJECT") = If(szProjNo = "", "----", szProjNo)
                dRow("CURRENCYCODE") = "----"
                dRow("CURRENCYRATE") = 1
                ' DOCAMT and LOCALDOCAMT are equal because the currency rate is fixed at 1.
                ' Midpoints round away from zero, so 10.005 becomes 10.01.
                dRow("DOCAMT") = Round(mdVal(ds.Tables(1)(0)("TtlRoundAmt")), 2, MidpointRounding.AwayFromZero)
                dRow("LOCALDOCAMT") = Round(mdVal(ds.Tables(1)(0)("TtlRoundAmt")), 2, MidpointRounding.AwayFromZero)
                dRow("PAYMENTAMT") = 0
                dRow("CANCELLED") = "F"
                dRow("DOCNOSETKEY") = 0
                dRow("CHANGED") = "T"
                dRow("ROWDATA_id") = nRowDatID
                _dsAC.Tables("ROW").Rows.Add(dRow)

                nRowID = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "")
            Catch errSQL
                mdExceptionHandler.mdLogException(errSQL, True, True, "Insert Sales Header")
                Exit Sub
            End Try

            ' Each invoice gets one sdsDocDetail container row, and every line below points at it
            ' through nDTLineID.
            dRow = _dsAC.Tables("sdsDocDetail").NewRow()
            dRow("ROW_Id") = nRowID
            _dsAC.Tables("sdsDocDetail").Rows.Add(dRow)
            nDTLineID = _dsAC.Tables("sdsDocDetail").Compute("MAX(sdsDocDetail_Id)", "")

            Try

                ' SEQ is the source row index plus one, so lines skipped for a zero amount leave
                ' gaps. For example, keeping only rows 0 and 2 gives SEQ 1 and 3.
                For nDTLReturnedRowCount = 0 To ds.Tables(2).Rows.Count - 1
                    If mdVal(ds.Tables(2)(nDTLReturnedRowCount)("TotalLineAmt")) = 0 Then Continue For

                    ' Tax is rounded on its own, separately from the line amount.
                    curTaxAmt = Round(CDec(ds.Tables(2)(nDTLReturnedRowCount)("TotalGSTAmt")), 2, MidpointRounding.AwayFromZero)
                    Dim curTotalLineAmt As Decimal
                    If gbTaxInclusive Then
                        ' Inclusive mode starts from the tax-inclusive line amount and exclusive
                        ' mode from the net amount. The service amount is added in both cases, so
                        ' 100.00 net plus 10.00 service gives 110.00.
                        curTotalLineAmt = Round(ds.Tables(2)(nDTLReturnedRowCount)("TotalGSTLineAmt") + ds.Tables(2)(nDTLReturnedRowCount)("TotalSvcAmt"), 2, MidpointRounding.AwayFromZero)
                    Else
                        curTotalLineAmt = Round(ds.Tables(2)(nDTLReturnedRowCount)("TotalLineAmt") + ds.Tables(2)(nDTLReturnedRowCount)("TotalSvcAmt"), 2, MidpointRounding.AwayFromZero)

                    End If

                    dRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    dRow("DTLKEY") = -1
                    dRow("DOCKEY") = -1
                    dRow("SEQ") = nDTLReturnedRowCount + 1
                    dRow("PROJECT") = If(szProjNo = "", "----", szProjNo)
                    dRow("DESCRIPTION") = (szProjNo & " " & "Sales" & " " & dDate.ToString("dd/MM/yyyy")).Trim

                    ' The tax code is filled only when GST or SST is enabled. TAXRATE and the tax
                    ' amounts are still taken from the source row either way.
                    If gbUseGST Or gbUseSST Then
                        dRow("TAX") = ds.Tables(2)(nDTLReturnedRowCount)("trndtlGSTCode")
                    Else
                        dRow("TAX") = ""
                    End If

                    dRow("TARIFF") = szTariff
                    ' The format "##0.####" drops trailing zeros, so 6 becomes "6%" and 6.5
                    ' becomes "6.5%".
                    dRow("TAXRATE") = Format(ds.Tables(2)(nDTLReturnedRowCount)("trndtlGSTPercent"), "##0.####") + "%"
                    dRow("TAXAMT") = curTaxAmt
                    dRow("LOCALTAXAMT") = curTaxAmt

                    ' TAXINCLUSIVE is 0 either way; for inclusive pricing the tax is taken out
                    ' here instead, e.g. 106.00 with 6.00 tax gives AMOUNT 100.00 and TAXABLEAMT
                    ' 100.00.
                    If gbTaxInclusive Then
                        dRow("TAXINCLUSIVE") = 0
                        dRow("AMOUNT") = curTotalLineAmt - curTaxAmt
                        dRow("LOCALAMOUNT") = curTotalLineAmt - curTaxAmt
                        dRow("TAXABLEAMT") = curTotalLineAmt - curTaxAmt
                    Else
                        dRow("TAXINCLUSIVE") = 0
                        dRow("AMOUNT") = curTotalLineAmt
                        dRow("LOCALAMOUNT") = curTotalLineAmt
                        dRow("TAXABLEAMT") = curTotalLineAmt
                    End If

                    dRow("ACCOUNT") = szBchAccNo
                    dRow("CHANGED") = "T"
                    dRow("sdsDocDetail_Id") = nDTLineID
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(dRow)
                Next

                ' A rounding line is added whenever total rounding is non-zero, whether positive
                ' or negative. It posts to the adjustment account without tax, and its SEQ
                ' continues after the highest one already written.
                If ds.Tables(1)(0)("TtlRounding") <> 0 Then
                    dRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    dRow("DTLKEY") = -1
                    dRow("DOCKEY") = -1
                    dRow("SEQ") = mdVal(_dsAC.Tables("ROWsdsDocDetail").Compute("MAX(SEQ)", "")) + 1
                    dRow("PROJECT") = "----"
                    dRow("DESCRIPTION") = (szProjNo & " " & "Rounding" & " " & dDate.ToString("dd/MM/yyyy"))

                    dRow("TAX") = ""
                    dRow("TAXAMT") = 0
                    dRow("LOCALTAXAMT") = 0
                    dRow("TAXINCLUSIVE") = 0
                    ' Round with two arguments uses to-even midpoint rounding, unlike the
                    ' away-from-zero rounding used elsewhere. For example, 0.125 becomes 0.12.
                    dRow("AMOUNT") = Round(CDec(ds.Tables(1)(0)("TtlRounding")), 2)
                    dRow("LOCALAMOUNT") = Round(CDec(ds.Tables(1)(0)("TtlRounding")), 2)
                    dRow("ACCOUNT") = szRndAdjCode
                    dRow("CHANGED") = "T"
                    dRow("sdsDocDetail_Id") = nDTLineID
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(dRow)
                End If
            Catch errLine
                mdExceptionHandler.mdLogException(errLine, True, True, "Insert Sales Details")
                Exit Sub
            End Try

            If Not ExportSQLAccXml(_dsAC, SQLAccBizObject.ARInvoice, szDocNo, szDebtorCode) Then
                MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' nCycCnt is the two-digit suffix for payment numbers. It starts at 01 and advances
            ' after each exported payment, so the table 3 payment takes 01 when present and table
            ' 5 payments follow it.
            nCycCnt = 1

            ' The first column of table 3's first row is the payment amount. A payment is made
            ' only if that row exists and the value is positive, and it is booked under the row's
            ' pymtypeAccCode with no cheque number.
            If ds.Tables(3).Rows.Count > 0 AndAlso ds.Tables(3)(0)(0) > 0 Then
                If _dsAC IsNot Nothing Then
                    _dsAC.Dispose()
                    _dsAC = New DataSet
                End If

                If Not ReadSQLAccXml(_dsAC, SQLAccBizObject.ARPayment) Then
                    MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARPayment", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                nDTID = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")
                dRow = _dsAC.Tables("ROWDATA").NewRow()
                dRow("DATAPACKET_Id") = nDTID
                _dsAC.Tables("ROWDATA").Rows.Add(dRow)
                nRowDatID = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

                ' For example, branch 12 with suffix 01 gives _szPrefixOR & "12" & szDocDate &
                ' "01".
                sZPyMtDocNo = _szPrefixOR & nBchid.ToString & szDocDate & nCycCnt.ToString("00")

                dRowData = _dsAC.Tables("ROW").NewRow()
                dRowData("DOCKEY") = -1
                dRowData("DOCNO") = sZPyMtDocNo
                dRowData("CODE") = szDebtorCode
                dRowData("DOCDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRowData("POSTDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRowData("DESCRIPTION") = "SALES"
                dRowData("AREA") = "----"
                dRowData("AGENT") = "----"
                dRowData("PAYMENTMETHOD") = ds.Tables(3)(0)("pymtypeAccCode")
                dRowData("CHEQUENUMBER") = ""
                dRowData("PROJECT") = "----"
                dRowData("PAYMENTPROJECT") = "----"
                dRowData("CURRENCYCODE") = "----"
                dRowData("CURRENCYRATE") = 1
                dRowData("BANKCHARGE") = 0
                dRowData("DOCAMT") = CDec(ds.Tables(3)(0)(0))
                dRowData("LOCALDOCAMT") = CDec(ds.Tables(3)(0)(0))
                dRowData("UNAPPLIEDAMT") = 0
                dRowData("CANCELLED") = "F"
                dRowData("DOCNOSETKEY") = 0
                ' Payment headers are marked CHANGED "F", whereas the invoice header and its lines
                ' use "T".
                dRowData("CHANGED") = "F"

                dRowData("ROWDATA_id") = nRowDatID
                _dsAC.Tables("ROW").Rows.Add(dRowData)

                nRowID = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "")

                ' The knock-off uses one sdsKnockOff container and one ROWsdsKnockOff row. That
                ' row applies the full payment to invoice szDocNo as DOCTYPE "IV", which is why
                ' UNAPPLIEDAMT is 0.
                dRowData = _dsAC.Tables("sdsKnockOff").NewRow()
                dRowData("ROW_Id") = nRowID
                _dsAC.Tables("sdsKnockOff").Rows.Add(dRowData)
                nDTLineID = _dsAC.Tables("sdsKnockOff").Compute("MAX(sdsKnockOff_Id)", "")
                dRow = _dsAC.Tables("ROWsdsKnockOff").NewRow
                dRow("DOCKEY") = -1
                dRow("KNOCKOFFDOCKEY") = -1
                dRow("REFDOCKEY") = -1
                dRow("DOCTYPE") = "IV"
                dRow("UNIQUEKEY") = -1
                dRow("DOCDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("POSTDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("DOCNO") = szDocNo
                dRow("DOCAMT") = 0
                dRow("KOAMT") = CDec(ds.Tables(3)(0)(0))
                dRow("KNOCKOFF") = "T"
                dRow("sdsKnockOff_Id") = nDTLineID
                _dsAC.Tables("ROWsdsKnockOff").Rows.Add(dRow)

                If Not ExportSQLAccXml(_dsAC, SQLAccBizObject.ARPayment, sZPyMtDocNo, szDebtorCode) Then
                    MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                nCycCnt = nCycCnt + 1

            End If

            ' Each row of table 5 becomes a separate payment document, each built from a freshly
            ' loaded template.
            For nPayCnt = 0 To ds.Tables(5).Rows.Count - 1
                sZPyMtDocNo = _szPrefixOR & nBchid.ToString & szDocDate & nCycCnt.ToString("00")
                ' A missing account code only adds a warning to _szMsg. The payment is still
                ' built, with that empty or null value as PAYMENTMETHOD.
                If ds.Tables(5)(nPayCnt)("pymtypeAccCode") Is DBNull.Value OrElse ds.Tables(5)(nPayCnt)("pymtypeAccCode") = "" Then
                    _szMsg += "AR Payment Warning : " & sZPyMtDocNo & " Payment Type - " & ds.Tables(5)(nPayCnt)("pymtypeName") & " -  Acc No Is Empty. " & vbCrLf
                End If

                If _dsAC IsNot Nothing Then
                    _dsAC.Dispose()
                    _dsAC = New DataSet
                End If

                If Not ReadSQLAccXml(_dsAC, SQLAccBizObject.ARPayment) Then
                    MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARPayment", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' trnpymNo goes into CHEQUENUMBER, cut to its first 20 characters. For example, a
                ' 25-character reference keeps only its first 20.
                szCode = ds.Tables(5)(nPayCnt)("trnpymNo")
                If szCode.Length > 20 Then
                    szCode = szCode.Substring(0, 20)
                End If

                nDTID = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")
                dRow = _dsAC.Tables("ROWDATA").NewRow()
                dRow("DATAPACKET_Id") = nDTID
                _dsAC.Tables("ROWDATA").Rows.Add(dRow)
                nRowDatID = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

                dRowData = _dsAC.Tables("ROW").NewRow()
                dRowData("DOCKEY") = -1
                dRowData("DOCNO") = sZPyMtDocNo
                dRowData("CODE") = szDebtorCode
                dRowData("DOCDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRowData("POSTDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRowData("DESCRIPTION") = "SALES"
                dRowData("AREA") = "----"
                dRowData("AGENT") = "----"
                dRowData("PAYMENTMETHOD") = ds.Tables(5)(nPayCnt)("pymtypeAccCode")
                dRowData("CHEQUENUMBER") = szCode
                dRowData("PROJECT") = "----"
                dRowData("PAYMENTPROJECT") = "----"
                dRowData("CURRENCYCODE") = "----"
                dRowData("CURRENCYRATE") = 1
                dRowData("BANKCHARGE") = 0
                dRowData("DOCAMT") = CDec(ds.Tables(5)(nPayCnt)("trnpymAmt"))
                dRowData("LOCALDOCAMT") = CDec(ds.Tables(5)(nPayCnt)("trnpymAmt"))
                dRowData("UNAPPLIEDAMT") = 0
                dRowData("CANCELLED") = "F"
                dRowData("DOCNOSETKEY") = 0
                dRowData("CHANGED") = "F"

                dRowData("ROWDATA_id") = nRowDatID
                _dsAC.Tables("ROW").Rows.Add(dRowData)

                nRowID = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "")

                dRowData = _dsAC.Tables("sdsKnockOff").NewRow()
                dRowData("ROW_Id") = nRowID
                _dsAC.Tables("sdsKnockOff").Rows.Add(dRowData)
                nDTLineID = _dsAC.Tables("sdsKnockOff").Compute("MAX(sdsKnockOff_Id)", "")
                dRow = _dsAC.Tables("ROWsdsKnockOff").NewRow
                dRow("DOCKEY") = -1
                dRow("KNOCKOFFDOCKEY") = -1
                dRow("REFDOCKEY") = -1
                dRow("DOCTYPE") = "IV"
                dRow("UNIQUEKEY") = -1
                dRow("DOCDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("POSTDATE") = dDate.ToString(DateFormatForSQLAcc)
                dRow("DOCNO") = szDocNo
                dRow("DOCAMT") = 0
                dRow("KOAMT") = CDec(ds.Tables(5)(nPayCnt)("trnpymAmt"))
                dRow("KNOCKOFF") = "T"
                dRow("sdsKnockOff_Id") = nDTLineID
                _dsAC.Tables("ROWsdsKnockOff").Rows.Add(dRow)

                If Not ExportSQLAccXml(_dsAC, SQLAccBizObject.ARPayment, sZPyMtDocNo, szDebtorCode) Then
                    MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' The counter advances only after a successful export. A failed export exits the
                ' method, so no suffix is skipped within a run.
                nCycCnt = nCycCnt + 1
            Next
        End If

    End Sub
End Class
