' Builds accounting import documents from one branch's posted sales, payments, sales returns and
' goods receipts, and hands each finished document to ExportSQLAccXml. The single method reads
' branch settings from table 0, then walks tables 1 and 2 for sales invoices, table 3 for customer
' payments, tables 6 to 8 for credit notes with their knock-offs or refunds, and tables 4 and 5
' for purchase invoices and purchase credit notes. For each document it resets the shared _dsAC
' dataset and reloads an empty template with ReadSQLAccXml. It then fills a fixed chain of tables:
' ROWDATA under the highest DATAPACKET, a ROW header, an sdsDocDetail or sdsKnockOff link row,
' then line rows. A failed template read, row build or export stops the run, so documents already
' exported stay exported and later ones are not produced.
Partial Public Class frmPostAutoCount
    Inherits Form

    ''' <summary>
    ''' Only row 0 of ds.Tables(0) is read for branch settings, and nBchid is used only to finish
    ''' the missing-setting messages. The blocks run in a fixed order: invoices, payments, returns,
    ''' then goods receipts. Payment and knock-off lines name invoices by trnhdrRcpStr, the same
    ''' value the sales loop writes as each invoice's DOCNO.
    ''' </summary>
    Private Sub GenInvoiceForSqlAccount(ByVal ds As DataSet, ByVal nBchid As Integer)

        '#Region "Check info"
        If ds.Tables(0)(0)("bchinfoInvoiceAccNo") Is DBNull.Value Then
            MsgBox(mdGetLangString("Global", "InvoiceAccountNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If ds.Tables(0)(0)("bchinfoPurchaseAccNo") Is DBNull.Value Then
            MsgBox(mdGetLangString("Global", "PurchaseAccountNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If ds.Tables(0)(0)("bchinfoRndAdjCode") Is DBNull.Value Then
            MsgBox(mdGetLangString("Global", "RoundingAdjustmentCodeNotFoundForBranch", "") & nBchid, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim detailRow, dt, pymtRow As DataRow
        Dim newDataPacketId, newRowDataId, newRowId, newSdsDocDetailId, newSdsKnockOffId As Integer

        Dim cusCode, pymtType As String
        Dim salesRefNo As String = ""
        Dim creditCode, debitCode As String
        Dim invDocNo As String = ""
        Dim sdsTranId As Integer
        Dim projNo As String

        cusCode = ""
        ' The three codes are fixed for the whole run. debitCode (the invoice account) goes on
        ' every sales and credit-note line, creditCode (the purchase account) goes on every
        ' goods-receipt line, and pymtType (the rounding adjustment code) is the account of every
        ' rounding line.
        debitCode = ds.Tables(0)(0)("bchinfoInvoiceAccNo")
        creditCode = ds.Tables(0)(0)("bchinfoPurchaseAccNo")
        pymtType = ds.Tables(0)(0)("bchinfoRndAdjCode")

        ' projNo becomes "----" when the branch project is "0" or empty. A null value skips the If
        ' and falls straight into GoNone, giving "----" as well. Any other value is used as is.
        ' The result is the PROJECT on invoices, payments, credit notes and goods receipts, while
        ' refunds always use "----".
        projNo = ""
        If ds.Tables(0)(0)("bchinfoProjNo") IsNot DBNull.Value Then
            If ds.Tables(0)(0)("bchinfoProjNo") = "0" OrElse ds.Tables(0)(0)("bchinfoProjNo") = "" Then
                GoTo GoNone
            Else
                GoTo GoSelect
            End If
        End If
GoNone:
        projNo = "----"
        GoTo GooooEndee
GoSelect:
        projNo = ds.Tables(0)(0)("bchinfoProjNo")

GooooEndee:
        'Sales Detail

        For h As Integer = 0 To ds.Tables(1).Rows.Count - 1

            ' One AR invoice is built per sales header in table 1, and a header with no debtor
            ' code produces no document at all.
            If ds.Tables(1)(h)("cstDebtorCode") Is DBNull.Value Then
                Continue For
            End If
            '#End Region

            '#Region "Header"
            If _dsAC IsNot Nothing Then
                ' _dsAC is shared by every document in this method. Replacing it before each
                ' template read keeps rows of the previous document out of the next export.
                _dsAC.Dispose()
                _dsAC = New DataSet
            End If

            ' ReadSQLAccXml loads the empty AR invoice template. Every table filled below, from
            ' DATAPACKET down to ROWsdsDocDetail, is looked up by name in what it loads.
            If ReadSQLAccXml(_dsAC, SQLAccBizObject.ARInvoice) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' The new ROWDATA row is hung under the highest DATAPACKET id, and the MAX taken right
            ' after the Add is used as the id of the row just added. The same add-then-MAX step
            ' links ROW to ROWDATA and sdsDocDetail to ROW below, so each parent must be added
            ' before its child asks for the id.
            newDataPacketId = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "") ' Get Max ID from Sales Table
            dt = _dsAC.Tables("ROWDATA").NewRow
            dt("DATAPACKET_Id") = newDataPacketId
            _dsAC.Tables("ROWDATA").Rows.Add(dt)    'Add new row into table

            newRowDataId = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "") ' Get Max ID from Sales Table

            Try
                'Import Into Table "ROW" ## Sales Header ##
                sdsTranId = ds.Tables(1)(h)("trnhdrid")
                ' salesRefNo and cusCode are kept outside the Try because the export after the
                ' detail block is keyed by them.
                salesRefNo = ds.Tables(1)(h)("trnhdrRcpStr")
                cusCode = ds.Tables(1)(h)("cstDebtorCode")

                ' DOCNO is the receipt string; payment and credit-note knock-off lines later quote
                ' it as their DOCNO. DOCAMT is the header's rounded total, and PAYMENTAMT stays 0.
                dt = _dsAC.Tables("ROW").NewRow
                dt("DOCKEY") = -1
                dt("DOCNO") = salesRefNo 'Invoice No
                dt("CODE") = cusCode
                dt("JOURNAL") = "SALES"
                ' Document, posting and tax dates all come from the transaction creation date
                ' formatted with DateFormatForSQLAcc.
                dt("DOCDATE") = Format(ds.Tables(1)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("POSTDATE") = Format(ds.Tables(1)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("TAXDATE") = Format(ds.Tables(1)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("TERMS") = "30 Days"
                dt("DESCRIPTION") = "Sales Invoice"
                dt("AREA") = "----"
                dt("AGENT") = "----"
                dt("PROJECT") = projNo
                dt("CURRENCYCODE") = "----"
                dt("CURRENCYRATE") = 1
                dt("DOCAMT") = mdVal(ds.Tables(1)(h)("trnhdrRoundAmt"))
                dt("LOCALDOCAMT") = mdVal(ds.Tables(1)(h)("trnhdrRoundAmt"))
                dt("PAYMENTAMT") = 0
                dt("CANCELLED") = "F"
                dt("DOCNOSETKEY") = 0
                dt("CHANGED") = "T"
                dt("ROWDATA_id") = newRowDataId
                _dsAC.Tables("ROW").Rows.Add(dt)

                newRowId = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "") ' Get Max ID from Sales Header Table
            Catch ex As Exception
                ' A failure while building the header is logged and ends the whole method, not
                ' just this invoice.
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Sales Header")
                Exit Sub
            End Try

            dt = _dsAC.Tables("sdsDocDetail").NewRow
            dt("ROW_Id") = newRowId
            _dsAC.Tables("sdsDocDetail").Rows.Add(dt)

            newSdsDocDetailId = _dsAC.Tables("sdsDocDetail").Compute("MAX(sdsDocDetail_Id)", "")
            '#End Region

            '#Region "Detail"
            Try
                ' Detail lines are matched to their header through trnhdrid, whose numeric value
                ' is joined straight into the Select filter text.
                Dim sdsTranDetail() As DataRow = ds.Tables(2).Select("trnhdrid=" & sdsTranId)

                Dim taxval, sstincGST As Decimal
                For i As Integer = 0 To sdsTranDetail.Length - 1

                    ' Lines whose total line amount is zero produce no accounting row.
                    If mdVal(sdsTranDetail(i)("TotalLineAmt")) = 0 Then ' prevent empty line

                        Continue For

                    End If

                    ' Amounts are rounded to two places before posting. With tax inclusive on, the
                    ' base is TotalGSTLineAmt plus service charge and the tax is taken out of it
                    ' later: 106.00 + 0.00 with TotalGSTAmt 6.00 posts AMOUNT 100.00. Otherwise
                    ' TotalLineAmt plus service charge is posted unchanged. TAXINCLUSIVE is
                    ' written as 0 on both paths.
                    taxval = Math.Round(sdsTranDetail(i)("TotalGSTAmt"), 2)

                    If gbTaxInclusive Then
                        sstincGST = Math.Round(sdsTranDetail(i)("TotalGSTLineAmt") + sdsTranDetail(i)("TotalSvcAmt"), 2)
                    Else
                        sstincGST = Math.Round(sdsTranDetail(i)("TotalLineAmt") + sdsTranDetail(i)("TotalSvcAmt"), 2)
                    End If


                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    ' SEQ is the header's position h + 1, so every line of one invoice carries the
                    ' same sequence number.
                    detailRow("SEQ") = h + 1
                    detailRow("PROJECT") = projNo
                    detailRow("DESCRIPTION") = "Sales Invoice"

                    ' The line's tax code is sent only when GST or SST is switched on. Otherwise
                    ' TAX is empty, while TAXAMT still carries the rounded tax.
                    If gbUseGST = True Or gbUseSST = True Then
                        detailRow("TAX") = sdsTranDetail(i)("trndtlGSTCode")
                    Else
                        detailRow("TAX") = ""
                    End If
                    detailRow("TAXAMT") = taxval
                    detailRow("LOCALTAXAMT") = taxval

                    If gbTaxInclusive = True Then
                        detailRow("TAXINCLUSIVE") = 0
                        detailRow("AMOUNT") = sstincGST - taxval
                        detailRow("LOCALAMOUNT") = sstincGST - taxval
                    Else
                        detailRow("TAXINCLUSIVE") = 0
                        detailRow("AMOUNT") = sstincGST
                        detailRow("LOCALAMOUNT") = sstincGST
                    End If

                    detailRow("ACCOUNT") = debitCode
                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)

                Next

                '#Region "Rounding Adjustment"
                If ds.Tables(1)(h)("trnhdrRounding") <> 0 Then
                    ' A nonzero header rounding becomes one extra untaxed line posted to the
                    ' rounding adjustment code. Its SEQ is one above the highest SEQ already in
                    ' the table, so with lines at SEQ 3 the rounding line gets SEQ 4.
                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    detailRow("SEQ") = mdVal(_dsAC.Tables("ROWsdsDocDetail").Compute("MAX(SEQ)", "")) + 1
                    detailRow("PROJECT") = projNo
                    detailRow("DESCRIPTION") = "Rounding Adjustment"
                    detailRow("TAX") = ""
                    detailRow("TAXAMT") = 0
                    detailRow("LOCALTAXAMT") = 0
                    detailRow("TAXINCLUSIVE") = 0
                    detailRow("AMOUNT") = Math.Round(CDec(ds.Tables(1)(h)("trnhdrRounding")), 2)
                    detailRow("LOCALAMOUNT") = Math.Round(CDec(ds.Tables(1)(h)("trnhdrRounding")), 2)
                    detailRow("ACCOUNT") = pymtType
                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)
                End If
            Catch ex As Exception

                mdExceptionHandler.mdLogException(ex, True, True, "Insert Sales Details")

                Exit Sub

            End Try

            ' Each invoice is exported as soon as it is built, keyed by its receipt string and
            ' debtor code. A failed export stops the method, leaving later invoices, payments,
            ' returns and receipts unsent.
            If ExportSQLAccXml(_dsAC, SQLAccBizObject.ARInvoice, salesRefNo, cusCode) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '#End Region
        Next
        ' dsCnt numbers the payments inside one knock-off, and knockOffId holds the knock-off id
        ' of the previous row. The counter restarts only when the id changes, so the numbering
        ' depends on the rows of one knock-off being next to each other in table 3.
        Dim dsCnt As Integer = 1
        Dim chequeNo As String = ""
        Dim knockOffId As Integer = 0

        '#Region "Sales Payment"
        For I As Integer = 0 To ds.Tables(3).Rows.Count - 1
            ' Example: rows with trnknkoffid 7, 7, 9 and document numbers "KO7", "KO7", "KO9" are
            ' exported as KO701, KO702 and KO901. The "00" format pads to two digits, and a
            ' counter past 99 simply gets three.
            If knockOffId <> ds.Tables(3)(I)("trnknkoffid") Then
                knockOffId = ds.Tables(3)(I)("trnknkoffid")
                dsCnt = 1
            End If
            If _dsAC IsNot Nothing Then
                _dsAC.Dispose()
                _dsAC = New DataSet
            End If

            If ReadSQLAccXml(_dsAC, SQLAccBizObject.ARPayment) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARPayment", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            newDataPacketId = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "") ' Get Max ID from Sales Table
            dt = _dsAC.Tables("ROWDATA").NewRow
            dt("DATAPACKET_Id") = newDataPacketId
            _dsAC.Tables("ROWDATA").Rows.Add(dt)    'Add new row into table

            newRowDataId = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "") ' Get Max ID from Sales Table


            invDocNo = ds.Tables(3)(I)("trnknkoffDocNo") & dsCnt.ToString("00")
            chequeNo = ds.Tables(3)(I)("trnpymNo")

            ' The cheque number is cut to its first 20 characters before it is written.
            If chequeNo.Length > 20 Then

                chequeNo = chequeNo.Substring(0, 20)

            End If

            ' One AR payment is built per table 3 row, for that row's amount and payment-method
            ' account. CHANGED is "F" here, unlike the "T" written on invoice, credit note and
            ' refund headers.
            pymtRow = _dsAC.Tables("ROW").NewRow
            pymtRow("DOCKEY") = -1
            pymtRow("DOCNO") = invDocNo 'Invoice No
            pymtRow("CODE") = ds.Tables(3)(I)("cstDebtorCode")
            pymtRow("DOCDATE") = Format(ds.Tables(3)(I)("trnknkoffDocDate"), DateFormatForSQLAcc)
            pymtRow("POSTDATE") = Format(ds.Tables(3)(I)("trnknkoffDocDate"), DateFormatForSQLAcc)
            pymtRow("DESCRIPTION") = "SALES"
            pymtRow("AREA") = "----"
            pymtRow("AGENT") = "----"
            pymtRow("PAYMENTMETHOD") = ds.Tables(3)(I)("pymtypeAccCode")
            pymtRow("CHEQUENUMBER") = chequeNo
            pymtRow("PROJECT") = projNo
            pymtRow("PAYMENTPROJECT") = "----"
            pymtRow("CURRENCYCODE") = "----"
            pymtRow("CURRENCYRATE") = 1
            pymtRow("BANKCHARGE") = 0
            pymtRow("DOCAMT") = CDec(ds.Tables(3)(I)("trnpymAmt"))
            pymtRow("LOCALDOCAMT") = CDec(ds.Tables(3)(I)("trnpymAmt"))
            pymtRow("UNAPPLIEDAMT") = 0
            pymtRow("CANCELLED") = "F"
            pymtRow("DOCNOSETKEY") = 0
            pymtRow("CHANGED") = "F"
            pymtRow("ROWDATA_id") = newRowDataId
            _dsAC.Tables("ROW").Rows.Add(pymtRow)

            newRowId = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "") ' Get Max ID from Sales Header Table

            ' The knock-off link row hangs under the payment header. Its single line applies the
            ' full payment amount against the invoice named by trnhdrRcpStr, with DOCTYPE "IV".
            pymtRow = _dsAC.Tables("sdsKnockOff").NewRow
            pymtRow("ROW_Id") = newRowId
            _dsAC.Tables("sdsKnockOff").Rows.Add(pymtRow)

            newSdsKnockOffId = _dsAC.Tables("sdsKnockOff").Compute("MAX(sdsKnockOff_Id)", "")


            detailRow = _dsAC.Tables("ROWsdsKnockOff").NewRow
            detailRow("DOCKEY") = -1
            detailRow("KNOCKOFFDOCKEY") = -1
            detailRow("REFDOCKEY") = -1
            detailRow("DOCTYPE") = "IV"
            detailRow("UNIQUEKEY") = -1
            detailRow("DOCDATE") = Format(ds.Tables(3)(I)("trnknkoffDocDate"), DateFormatForSQLAcc)
            detailRow("POSTDATE") = Format(ds.Tables(3)(I)("trnknkoffDocDate"), DateFormatForSQLAcc)
            detailRow("DOCNO") = ds.Tables(3)(I)("trnhdrRcpStr")
            detailRow("DOCAMT") = 0
            detailRow("KOAMT") = CDec(ds.Tables(3)(I)("trnpymAmt"))
            detailRow("KNOCKOFF") = "T"
            detailRow("sdsKnockOff_Id") = newSdsKnockOffId
            _dsAC.Tables("ROWsdsKnockOff").Rows.Add(detailRow)

            ' The payment is exported under the numbered document built above and the row's debtor
            ' code.
            If ExportSQLAccXml(_dsAC, SQLAccBizObject.ARPayment, invDocNo, ds.Tables(3)(I)("cstDebtorCode").ToString) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' The counter advances only after a successful export, because a failed export has
            ' already left the method.
            dsCnt = dsCnt + 1
        Next
        '#End Region

        '#Region "Sales Return"
        For h As Integer = 0 To ds.Tables(6).Rows.Count - 1
            ' Each return header in table 6 becomes one AR credit note. arObjType is fixed to
            ' ARCreditNote and used for both the template read and the final export.
            Dim arObjType As SQLAccBizObject = SQLAccBizObject.ARCreditNote
            Dim creditNoteName As String = "Credit Note"
            '#Region "Header"
            If _dsAC IsNot Nothing Then
                _dsAC.Dispose()
                _dsAC = New DataSet
            End If

            If ReadSQLAccXml(_dsAC, arObjType) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARCreditNote", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            newDataPacketId = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "") ' Get Max ID from Sales Table
            dt = _dsAC.Tables("ROWDATA").NewRow
            dt("DATAPACKET_Id") = newDataPacketId
            _dsAC.Tables("ROWDATA").Rows.Add(dt)    'Add new row into table

            newRowDataId = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "") ' Get Max ID from Sales Table

            Dim rtnTrnid As Integer
            Try
                'Import Into Table "ROW" ## Sales Header ##
                rtnTrnid = ds.Tables(6)(h)("trnhdrid")
                ' The credit-note header mirrors the invoice header, with no TERMS or PAYMENTAMT.
                ' Its DOCAMT is the header's rounded total as stored.
                salesRefNo = ds.Tables(6)(h)("trnhdrRcpStr")
                cusCode = ds.Tables(6)(h)("cstDebtorCode")

                dt = _dsAC.Tables("ROW").NewRow
                dt("DOCKEY") = -1
                dt("DOCNO") = salesRefNo 'Invoice No
                dt("CODE") = cusCode
                dt("JOURNAL") = "SALES"
                dt("DOCDATE") = Format(ds.Tables(6)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("POSTDATE") = Format(ds.Tables(6)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("TAXDATE") = Format(ds.Tables(6)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                dt("DESCRIPTION") = creditNoteName
                dt("AREA") = "----"
                dt("AGENT") = "----"

                dt("PROJECT") = projNo
                dt("CURRENCYCODE") = "----"
                dt("CURRENCYRATE") = 1
                dt("DOCAMT") = mdVal(ds.Tables(6)(h)("trnhdrRoundAmt"))
                dt("LOCALDOCAMT") = mdVal(ds.Tables(6)(h)("trnhdrRoundAmt"))
                dt("CANCELLED") = "F"
                dt("DOCNOSETKEY") = 0
                dt("CHANGED") = "T"
                dt("ROWDATA_id") = newRowDataId
                _dsAC.Tables("ROW").Rows.Add(dt)

                newRowId = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "") ' Get Max ID from Sales Header Table

            Catch ex As Exception

                mdExceptionHandler.mdLogException(ex, True, True, "Insert Purchase Header")

                Exit Sub

            End Try

            'Insert into detail ID 'DOCKEY' = 'header ID
            dt = _dsAC.Tables("sdsDocDetail").NewRow
            dt("ROW_Id") = newRowId
            _dsAC.Tables("sdsDocDetail").Rows.Add(dt)

            newSdsDocDetailId = _dsAC.Tables("sdsDocDetail").Compute("MAX(sdsDocDetail_Id)", "") ' get max ID from Detail Table
            '#End Region

            '#Region "Detail"
            Try
                ' Return lines come from table 7 by trnhdrid. Zero lines are skipped, and each
                ' line posts to the same invoice account used for sales.
                Dim sdsTranDetail() As DataRow = ds.Tables(7).Select("trnhdrid=" & rtnTrnid)

                Dim taxval, sstincGST As Decimal
                For i As Integer = 0 To sdsTranDetail.Length - 1

                    If mdVal(sdsTranDetail(i)("TotalLineAmt")) = 0 Then ' prevent empty line

                        Continue For

                    End If

                    ' Each amount is rounded to two places and then made positive, so TotalGSTAmt
                    ' -6.004 posts TAXAMT 6.00. The tax-inclusive split then works as for
                    ' invoices.
                    taxval = Math.Abs(Math.Round(sdsTranDetail(i)("TotalGSTAmt"), 2))

                    If gbTaxInclusive Then

                        sstincGST = Math.Abs(Math.Round(sdsTranDetail(i)("TotalGSTLineAmt") + sdsTranDetail(i)("TotalSvcAmt"), 2))

                    Else

                        sstincGST = Math.Abs(Math.Round(sdsTranDetail(i)("TotalLineAmt") + sdsTranDetail(i)("TotalSvcAmt"), 2))

                    End If


                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    ' As with invoices, SEQ is the header's position h + 1 and is shared by all
                    ' lines of this credit note.
                    detailRow("SEQ") = h + 1
                    detailRow("PROJECT") = projNo
                    detailRow("ACCOUNT") = debitCode


                    If gbUseGST = True Or gbUseSST = True Then
                        detailRow("TAX") = sdsTranDetail(i)("trndtlGSTCode")
                    Else
                        detailRow("TAX") = ""
                    End If
                    detailRow("TAXAMT") = taxval
                    detailRow("LOCALTAXAMT") = taxval
                    detailRow("TAXINCLUSIVE") = 0

                    If gbTaxInclusive = True Then
                        detailRow("AMOUNT") = sstincGST - taxval
                        detailRow("LOCALAMOUNT") = sstincGST - taxval
                    Else
                        detailRow("AMOUNT") = sstincGST
                        detailRow("LOCALAMOUNT") = sstincGST
                    End If

                    detailRow("DESCRIPTION") = "Return"

                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)

                Next
                '#Region "Rounding Adjustment"

                If ds.Tables(6)(h)("trnhdrRounding") <> 0 Then

                    ' The return rounding line is built like the invoice one. Its amount is
                    ' rounded but not passed through Math.Abs, so it keeps the sign stored on the
                    ' header.
                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    detailRow("SEQ") = mdVal(_dsAC.Tables("ROWsdsDocDetail").Compute("MAX(SEQ)", "")) + 1
                    detailRow("PROJECT") = projNo
                    detailRow("DESCRIPTION") = "Rounding Adjustment"
                    detailRow("TAX") = ""
                    detailRow("TAXAMT") = 0
                    detailRow("LOCALTAXAMT") = 0
                    detailRow("TAXINCLUSIVE") = 0
                    detailRow("AMOUNT") = Math.Round(CDec(ds.Tables(6)(h)("trnhdrRounding")), 2)
                    detailRow("LOCALAMOUNT") = Math.Round(CDec(ds.Tables(6)(h)("trnhdrRounding")), 2)
                    detailRow("ACCOUNT") = pymtType
                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)
                End If


            Catch ex As Exception

                mdExceptionHandler.mdLogException(ex, True, True, "Insert Credit Note Details")

                Exit Sub

            End Try
            '#End Region

            '#Region "Knock Off"
            Dim knockOffRow() As DataRow = ds.Tables(8).Select("trnknkoffMapTrnhdrid=" & rtnTrnid)
            ' Knock-off rows for this return are found in table 8 through trnknkoffMapTrnhdrid.
            ' Only the first row's type picks the handling: CNKnockOff adds knock-off lines to
            ' this credit note, Refund builds a separate refund document, and any other type adds
            ' nothing.
            If knockOffRow.Length > 0 Then
                If knockOffRow(0)("trnknkoffType") = enumKnockOffType.CNKnockOff Then

                    ' The knock-off link row hangs under the credit-note header, so the credit
                    ' note and its knock-offs go out in the same export.
                    dt = _dsAC.Tables("sdsKnockOff").NewRow
                    dt("ROW_Id") = newRowId
                    _dsAC.Tables("sdsKnockOff").Rows.Add(dt)

                    ' knockOffId is reused here to hold the new sdsKnockOff id; the payment loop
                    ' that used it has already finished.
                    knockOffId = _dsAC.Tables("sdsKnockOff").Compute("MAX(sdsKnockOff_Id)", "")
                    Try
                        ' One line is added for every matched row, applying trnpymAmt against that
                        ' row's receipt string as an "IV" document.
                        For i As Integer = 0 To knockOffRow.Length - 1

                            detailRow = _dsAC.Tables("ROWsdsKnockOff").NewRow
                            detailRow("DOCKEY") = -1

                            detailRow("DOCNO") = knockOffRow(i)("trnhdrRcpStr")
                            detailRow("DOCAMT") = 0
                            detailRow("CURRENCYRATE") = 1
                            detailRow("CURRENCYCODE") = "----"
                            detailRow("PROJECT") = projNo
                            detailRow("DESCRIPTION") = "Sales Invoice"
                            detailRow("POSTDATE") = Format(knockOffRow(i)("trnhdrCreateDate"), DateFormatForSQLAcc)
                            detailRow("DOCDATE") = Format(knockOffRow(i)("trnhdrCreateDate"), DateFormatForSQLAcc)
                            detailRow("KNOCKOFF") = "T"
                            detailRow("LOCALOUTSTANDING") = 0
                            detailRow("GAINLOSS") = 0
                            ' DOCDATE and POSTDATE come from the knock-off row, but KOTAXDATE
                            ' takes the return header's own creation date.
                            detailRow("KOTAXDATE") = Format(ds.Tables(6)(h)("trnhdrCreateDate"), DateFormatForSQLAcc)
                            detailRow("LOCALKOAMT") = knockOffRow(i)("trnpymAmt")
                            detailRow("ACTUALLOCALKOAMT") = knockOffRow(i)("trnpymAmt")
                            detailRow("KOAMT") = knockOffRow(i)("trnpymAmt")
                            detailRow("OUTSTANDING") = 0
                            detailRow("ORIGINALOUTSTANDING") = 0
                            detailRow("UNIQUEKEY") = -1
                            detailRow("DOCTYPE") = "IV"
                            detailRow("REFDOCKEY") = -1
                            detailRow("KNOCKOFFDOCKEY") = -1
                            detailRow("sdsKnockOff_Id") = knockOffId
                            _dsAC.Tables("ROWsdsKnockOff").Rows.Add(detailRow)
                        Next
                    Catch ex As Exception

                        mdExceptionHandler.mdLogException(ex, True, True, "Insert Credit Note Knock Off")

                        Exit Sub

                    End Try

                ElseIf knockOffRow(0)("trnknkoffType") = enumKnockOffType.Refund Then
                    ' The refund goes into its own dataset, dsRefund, loaded from the ARRefund
                    ' template. The credit note in _dsAC stays intact for its export at the end of
                    ' the loop.
                    Dim refundRow As DataRow
                    Dim newDataPacketRefundId, newRowDataRefundId, newRowRefundId, newSdsKnockOffRefundId As Integer

                    ' More than one refund row only raises a message; the refund is still built
                    ' from row 0 alone.
                    If knockOffRow.Length > 1 Then
                        MsgBox(mdGetLangString("Global", "ErrorREfundRecordMoreThanOne", ""))
                    End If

                    Dim dsRefund As New DataSet

                    If ReadSQLAccXml(dsRefund, SQLAccBizObject.ARRefund) = False Then
                        MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARRefund", ""), MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    newDataPacketRefundId = dsRefund.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")

                    refundRow = dsRefund.Tables("ROWDATA").NewRow
                    refundRow("DATAPACKET_Id") = newDataPacketRefundId
                    dsRefund.Tables("ROWDATA").Rows.Add(refundRow)
                    newRowDataRefundId = dsRefund.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

                    ' newRowRefundId starts at 0 so it has a value before the Try that sets it.
                    newRowRefundId = 0
                    Dim refundCode, refundDocNo As String
                    Try
                        'Import Into Table "ROW" ## Sales Header ##

                        refundDocNo = knockOffRow(0)("trnknkoffDocNo")
                        refundCode = knockOffRow(0)("cstDebtorCode")

                        ' Refund header: document number, debtor and dates come from knock-off row
                        ' 0, the journal is BANK, and both projects are "----".
                        refundRow = dsRefund.Tables("ROW").NewRow
                        refundRow("DOCKEY") = -1
                        refundRow("DOCNO") = refundDocNo
                        refundRow("CODE") = refundCode
                        refundRow("DOCDATE") = Format(knockOffRow(0)("trnknkoffDocDate"), DateFormatForSQLAcc)
                        refundRow("POSTDATE") = Format(knockOffRow(0)("trnknkoffDocDate"), DateFormatForSQLAcc)
                        refundRow("TAXDATE") = Format(knockOffRow(0)("trnknkoffDocDate"), DateFormatForSQLAcc)
                        refundRow("DESCRIPTION") = "Refund"
                        refundRow("AREA") = "----"
                        refundRow("AGENT") = "----"
                        refundRow("PAYMENTMETHOD") = knockOffRow(0)("pymtypeAccCode")
                        refundRow("CHEQUENUMBER") = knockOffRow(0)("trnpymNo")
                        refundRow("JOURNAL") = "BANK"
                        refundRow("PROJECT") = "----"
                        refundRow("PAYMENTPROJECT") = "----"
                        refundRow("CURRENCYCODE") = "----"
                        refundRow("CURRENCYRATE") = 1
                        refundRow("BANKCHARGE") = 0
                        ' The refund amount is the absolute knock-off total, so a negative stored
                        ' total still posts as a positive refund.
                        refundRow("DOCAMT") = Math.Abs(mdVal(knockOffRow(0)("trnknkoffTotalAmt")))
                        refundRow("LOCALDOCAMT") = Math.Abs(mdVal(knockOffRow(0)("trnknkoffTotalAmt")))
                        refundRow("UNAPPLIEDAMT") = 0
                        refundRow("GLTRANSID") = -1
                        refundRow("CANCELLED") = "F"
                        refundRow("DOCNOSETKEY") = -1
                        refundRow("CHANGED") = "T"
                        refundRow("ROWDATA_id") = newRowDataRefundId
                        dsRefund.Tables("ROW").Rows.Add(refundRow)

                        newRowRefundId = dsRefund.Tables("ROW").Compute("MAX(ROW_Id)", "")
                    Catch ex As Exception

                        mdExceptionHandler.mdLogException(ex, True, True, "Insert Purchase Header")

                        Exit Sub

                    End Try

                    'Insert into detail ID 'DOCKEY' = 'header ID
                    refundRow = dsRefund.Tables("sdsKnockOff").NewRow
                    ' The knock-off link hangs under the refund header. Its single "CN" line
                    ' applies the absolute payment amount of row 0 to the receipt string on that
                    ' row.
                    refundRow("ROW_Id") = newRowRefundId
                    dsRefund.Tables("sdsKnockOff").Rows.Add(refundRow)
                    newSdsKnockOffRefundId = dsRefund.Tables("sdsKnockOff").Compute("MAX(sdsKnockOff_Id)", "") ' get max ID from Detail Table

                    Try

                        refundRow = dsRefund.Tables("ROWsdsKnockOff").NewRow
                        refundRow("DOCKEY") = -1
                        refundRow("KNOCKOFFDOCKEY") = -1
                        ' REFDOCKEY is set to the return's position h + 1 in table 6.
                        refundRow("REFDOCKEY") = h + 1
                        refundRow("DOCTYPE") = "CN"
                        refundRow("UNIQUEKEY") = -1
                        refundRow("DOCDATE") = Format(knockOffRow(0)("trnhdrCreateDate"), DateFormatForSQLAcc)
                        refundRow("DOCNO") = knockOffRow(0)("trnhdrRcpStr")
                        refundRow("DOCAMT") = Math.Abs(knockOffRow(0)("trnhdrRoundAmt"))
                        refundRow("CURRENCYCODE") = "----"
                        refundRow("CURRENCYRATE") = 1
                        refundRow("ORIGINALOUTSTANDING") = 0
                        refundRow("OUTSTANDING") = 0

                        refundRow("KOAMT") = Math.Abs(knockOffRow(0)("trnpymAmt"))
                        refundRow("ACTUALLOCALKOAMT") = Math.Abs(knockOffRow(0)("trnpymAmt"))
                        refundRow("LOCALKOAMT") = Math.Abs(knockOffRow(0)("trnpymAmt"))
                        refundRow("GAINLOSS") = 0
                        refundRow("LOCALOUTSTANDING") = 0
                        refundRow("KNOCKOFF") = "T"
                        refundRow("DESCRIPTION") = "Credit Note"
                        refundRow("PROJECT") = "----"
                        refundRow("sdsKnockOff_Id") = newSdsKnockOffRefundId
                        dsRefund.Tables("ROWsdsKnockOff").Rows.Add(refundRow)
                    Catch ex As Exception

                        mdExceptionHandler.mdLogException(ex, True, True, "Insert Refund Knock Off ")

                        Exit Sub

                    End Try
                    ' The refund is exported before the credit note it knocks off, which is only
                    ' exported after this block.
                    If ExportSQLAccXml(dsRefund, SQLAccBizObject.ARRefund, refundDocNo, refundCode) = False Then
                        MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlARRefund", ""), MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                End If
            End If

            '#End Region
            If ExportSQLAccXml(_dsAC, arObjType, salesRefNo, cusCode) = False Then
                ' A failed credit-note export stops the method, so the remaining returns and all
                ' goods receipts are not produced.
                MsgBox(mdGetLangString("Global", "ErrorExportSQLAccXmlARCN", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

        Next
        '#End Region
        '#Region "GRN"
        For h As Integer = 0 To ds.Tables(4).Rows.Count - 1

            ' Each goods-receipt header in table 4 becomes an AP invoice when received or an AP
            ' credit note when returned. Any other line type is skipped before any dataset work.
            Dim rcvHdrLineType As enumRcvhdrLineType
            Dim apObjType As SQLAccBizObject
            Dim msg As String = ""
            rcvHdrLineType = ds.Tables(4)(h)("gdRcvhdrLineType")

            If rcvHdrLineType = enumRcvhdrLineType.RcvhdrLineRecv Then
                apObjType = SQLAccBizObject.APInvoice
                msg = "Purchase"
            ElseIf rcvHdrLineType = enumRcvhdrLineType.RcvhdrLineReturn Then
                apObjType = SQLAccBizObject.APCreditNote
                msg = "Credit Note"
            Else
                Continue For
            End If

            If _dsAC IsNot Nothing Then

                _dsAC.Dispose()

                _dsAC = New DataSet

            End If

            ' The template read depends on the line type, so purchase invoices and purchase credit
            ' notes each start from their own empty document.
            If ReadSQLAccXml(_dsAC, apObjType) = False Then

                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlAPPurchaseInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub

            End If

            newDataPacketId = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "") ' Get Max ID from Sales Table
            dt = _dsAC.Tables("ROWDATA").NewRow
            dt("DATAPACKET_Id") = newDataPacketId
            _dsAC.Tables("ROWDATA").Rows.Add(dt)    'Add new row into table

            newRowDataId = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "") ' Get Max ID from Sales Table

            '#Region "Header"
            Dim docId As Integer

            Try
                'Import Into Table "ROW" ## Sales Header ##

                docId = ds.Tables(4)(h)("gdRcvhdrid")
                ' salesRefNo and cusCode are reused here for the goods-receipt number and supplier
                ' code that key the export.
                salesRefNo = ds.Tables(4)(h)("gdRcvhdrRcpStr")
                cusCode = ds.Tables(4)(h)("cstsprDebtorCode")

                dt = _dsAC.Tables("ROW").NewRow
                dt("DOCKEY") = -1
                dt("DOCNO") = salesRefNo 'Invoice No
                ' DOCNOEX carries the supplier's invoice number alongside the receipt's own DOCNO.
                dt("DOCNOEX") = ds.Tables(4)(h)("gdRcvhdrInvNo") 'Reference No
                dt("CODE") = cusCode
                dt("JOURNAL") = "PURCHASE"

                dt("DOCDATE") = Format(ds.Tables(4)(h)("gdRcvhdrDocDate"), DateFormatForSQLAcc)
                dt("POSTDATE") = Format(ds.Tables(4)(h)("gdRcvhdrDocDate"), DateFormatForSQLAcc)
                dt("TAXDATE") = Format(ds.Tables(4)(h)("gdRcvhdrDocDate"), DateFormatForSQLAcc)
                ' TERMS and PAYMENTAMT are set only for received goods; a returned-goods credit
                ' note leaves them as the template has them.
                If rcvHdrLineType = enumRcvhdrLineType.RcvhdrLineRecv Then
                    dt("TERMS") = "30 Days"
                    dt("PAYMENTAMT") = 0
                End If

                dt("DESCRIPTION") = msg
                dt("AREA") = "----"
                dt("AGENT") = "----"
                dt("PROJECT") = projNo
                dt("CURRENCYCODE") = "----"
                dt("CURRENCYRATE") = 1
                dt("DOCAMT") = Math.Round(mdVal(ds.Tables(4)(h)("gdRcvhdrRoundAmt")), 2)
                dt("LOCALDOCAMT") = Math.Round(mdVal(ds.Tables(4)(h)("gdRcvhdrRoundAmt")), 2)
                dt("CANCELLED") = "F"
                dt("DOCNOSETKEY") = 0
                dt("CHANGED") = "T"
                dt("ROWDATA_id") = newRowDataId
                _dsAC.Tables("ROW").Rows.Add(dt)

                newRowId = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "") ' Get Max ID from Sales Header Table
            Catch ex As Exception

                ' Unlike the sales loops, a failure here leaves the goods-receipt loop with Exit
                ' For. Since this is the last loop, the method ends without exporting this receipt
                ' or any later one.
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Purchase Header")

                Exit For
            End Try
            'Insert into detail ID 'DOCKEY' = 'header ID
            dt = _dsAC.Tables("sdsDocDetail").NewRow
            dt("ROW_Id") = newRowId
            _dsAC.Tables("sdsDocDetail").Rows.Add(dt)

            newSdsDocDetailId = _dsAC.Tables("sdsDocDetail").Compute("MAX(sdsDocDetail_Id)", "") ' get max ID from Detail Table
            '#End Region

            '#Region "Detail"

            Try
                ' Line amounts are reconciled to the header total before posting. The sum of
                ' rounded tax, the sum of rounded line amounts and the rounded header rounding are
                ' compared with the rounded header total, and any gap is kept in diff. The sums
                ' include zero lines, which are skipped when posting.
                Dim sdsGrn() As DataRow = ds.Tables(5).Select("gdRcvhdrid=" & docId)

                Dim txtAmt, txtExTxAmt, diff, txtAlloc, subTotalAmt, rnd, roundlAmt As Decimal

                txtAlloc = 0 ' txt Allocate
                subTotalAmt = 0 ' subTotal amount
                diff = 0
                roundlAmt = Math.Round(mdVal(ds.Tables(4)(h)("gdRcvhdrRoundAmt")), 2)
                rnd = Math.Round(mdVal(ds.Tables(4)(h)("gdRcvhdrRounding")), 2) 'rounding
                For i As Integer = 0 To sdsGrn.Length - 1
                    txtAlloc += Math.Round(sdsGrn(i)("TotalGSTAmt"), 2)
                    subTotalAmt += Math.Round(sdsGrn(i)("TotalLineAmt"), 2)
                Next

                If (txtAlloc + subTotalAmt + rnd) <> roundlAmt Then
                    diff = roundlAmt - (txtAlloc + subTotalAmt + rnd)
                End If


                For i As Integer = 0 To sdsGrn.Length - 1

                    If mdVal(sdsGrn(i)("TotalLineAmt")) = 0 Then ' prevent empty line
                        Continue For
                    End If

                    txtAmt = Math.Round(sdsGrn(i)("TotalGSTAmt"), 2)

                    ' diff is cleared after its first use, so only the first posted line absorbs
                    ' the gap and the lines add up to the header total.
                    txtExTxAmt = Math.Round(sdsGrn(i)("TotalLineAmt"), 2) + diff
                    diff = 0
                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    ' SEQ is the receipt's position h + 1, shared by all of its lines.
                    detailRow("SEQ") = h + 1
                    detailRow("PROJECT") = projNo
                    detailRow("ACCOUNT") = creditCode


                    ' Only GST enables the line tax code here; SST alone leaves TAX empty, unlike
                    ' the sales and return lines.
                    If gbUseGST = True Then
                        detailRow("TAX") = sdsGrn(i)("gdRcvdtlGSTCode")
                    Else
                        detailRow("TAX") = ""
                    End If
                    detailRow("TAXAMT") = txtAmt
                    detailRow("LOCALTAXAMT") = txtAmt
                    detailRow("TAXINCLUSIVE") = 0
                    detailRow("AMOUNT") = txtExTxAmt
                    detailRow("LOCALAMOUNT") = txtExTxAmt

                    ' DESCRIPTION follows the line type, and TAXABLEAMT is written only for
                    ' received goods, equal to the reconciled line amount.
                    If rcvHdrLineType = enumRcvhdrLineType.RcvhdrLineRecv Then
                        detailRow("DESCRIPTION") = "Purchase"
                        detailRow("TAXABLEAMT") = txtExTxAmt
                    ElseIf rcvHdrLineType = enumRcvhdrLineType.RcvhdrLineReturn Then
                        detailRow("DESCRIPTION") = "Return"
                    End If

                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)
                Next

                '#End Region

                '#Region "Rounding Adjustment"
                If ds.Tables(4)(h)("gdRcvhdrRounding") <> 0 Then

                    ' The rounding line is built as for sales, posted to the rounding adjustment
                    ' code with SEQ one above the highest in the table.
                    detailRow = _dsAC.Tables("ROWsdsDocDetail").NewRow
                    detailRow("DTLKEY") = -1
                    detailRow("DOCKEY") = -1
                    detailRow("SEQ") = mdVal(_dsAC.Tables("ROWsdsDocDetail").Compute("MAX(SEQ)", "")) + 1
                    detailRow("PROJECT") = projNo
                    detailRow("DESCRIPTION") = "Rounding Adjustment"
                    detailRow("TAX") = ""
                    detailRow("TAXAMT") = 0
                    detailRow("LOCALTAXAMT") = 0
                    detailRow("TAXINCLUSIVE") = 0
                    detailRow("AMOUNT") = Math.Round(CDec(ds.Tables(4)(h)("gdRcvhdrRounding")), 2)
                    detailRow("LOCALAMOUNT") = Math.Round(CDec(ds.Tables(4)(h)("gdRcvhdrRounding")), 2)
                    detailRow("ACCOUNT") = pymtType
                    detailRow("CHANGED") = "T"
                    detailRow("sdsDocDetail_Id") = newSdsDocDetailId
                    _dsAC.Tables("ROWsdsDocDetail").Rows.Add(detailRow)
                End If
            Catch ex As Exception

                mdExceptionHandler.mdLogException(ex, True, True, "Insert Purchase Details")

                Exit For

            End Try

            ' Each goods receipt is exported right after it is built; a failed export ends the
            ' method.
            If ExportSQLAccXml(_dsAC, apObjType, salesRefNo, cusCode) = False Then
                MsgBox(mdGetLangString("Global", "ErrorReadSQLAccXmlAPInvoice", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '#End Region

        Next

        '#End Region

    End Sub
End Class
