''' <summary>
''' Turns point-of-sale close records into rows of an accounting import dataset and saves that
''' dataset as an XML file. Load reads the import schema into _dsAC and the pipe-delimited
''' payment-method file into _dtPymMth. Generate picks the close records in the chosen date range
''' and groups them by branch and by 24-hour window. For each group it runs the batch query and
''' passes the result sets to GenDataForAutoCount, which adds invoice, payment, credit note and cash
''' book rows to _dsAC, each tied to the single header row through _nAutoCountId. Export writes
''' _dsAC to XML and renames some elements on the way.
''' </summary>
Public Class frmPostSQLAcc
    ''' <summary>
    ''' Holds every generated table, with the schema read from dsAutoCount.xsd; header and detail
    ''' rows are linked through their *_Id columns. Generate clears it and seeds it again on each
    ''' run, so only the latest run can be exported.
    ''' </summary>
    Private _dsAC As New DataSet
    ''' <summary>
    ''' Built once by InitAutoCountPaymentMethod, with one row per line of the payment-method file.
    ''' GenDataForAutoCount filters it by Bchid and Type to find each branch's cash, card and
    ''' deposit method names.
    ''' </summary>
    Private _dtPymMth As New DataTable
    ''' <summary>
    ''' Id of the one zAutoCountz row in _dsAC; every document header row stores it in
    ''' zAutoCountz_id. It is reset each time InitdsAutoCount runs.
    ''' </summary>
    Private _nAutoCountId As Integer

    Private ReadOnly _szTransactionByBatch As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#tSalesTrn', 'U') IS NOT NULL DROP TABLE #tSalesTrn;

Declare @startid int ;
Declare @endid int ;
Declare @bchid int;

SET @bchid={0}
SET @startid=(SELECT MIN(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=1 AND bchid=@bchid AND ({1})) ;
SET @endid=(SELECT MAX(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=2 AND bchid=@bchid AND ({1})) ;

If @endid=0 Begin Select 'Error to find trnhdrid' Return End ;

SELECT  a.trnhdrid, a.trnhdrGrossAmt, a.trnhdrRounding, a.trnhdrType, a.trnhdrCreateDate, a.trnhdrDpstRefid, a.trnhdrVoidReasonStr,
        a.trnhdrRoundAmt, a.trnhdrTaxFee, a.trnhdrRcpStr,  a.bchid,
		b.trnhdrCreateDate AS DpstCreateDate, b.trnhdrType as DpstHdrType, b.trnhdrDpstRefid as DpstRefid,
		c.trnhdrid as IsSameBatch
INTO    #tSalesTrn
FROM    TTrnHdr As a Left Join TTrnHdr AS b ON a.trnhdrDpstRefid=b.trnhdrid AND a.bchid=b.bchid
		LEFT JOIN TTrnHdr As c ON a.trnhdrDpstRefid=c.trnhdrid AND a.bchid=c.bchid AND c.trnhdrid > @startid AND c.trnhdrid <= @endid
WHERE   a.bchid=@bchid AND a.trnhdrid > @startid AND a.trnhdrid <= @endid;

--Delete deposit record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=2 AND DpstHdrType=6 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=6 AND DpstHdrType=2 AND IsSameBatch=trnhdrDpstRefid;
--Delete Sales record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=1 AND DpstHdrType=7 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=7 AND DpstHdrType=1 AND IsSameBatch=trnhdrDpstRefid;


--0  Branch Infomation 
SELECT TOP 1 * FROM TBchInfo WHERE bchinfoid=@bchid
--1  Total Sales Amount 
SELECT ISNULL(SUM(trnhdrGrossAmt),0) as TtlGrossAmt, ISNULL(SUM(trnhdrRounding),0) as TtlRounding, trnhdrTaxFee FROM #tSalesTrn WHERE trnhdrType=1 GROUP BY trnhdrTaxFee;
--2  Sales payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) from TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);
--3  Sales payment method by Deposit
SELECT ISNULL(SUM(trnpymAmt),0) from TTrnPym WHERE pymtypeid=18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);
--4  Sales payment method by other than cash
SELECT * FROM TTrnPym WHERE pymtypeid<>1 AND pymtypeid<>18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);



--5  Total CN record 
SELECT * FROM #tSalesTrn WHERE trnhdrType=7 ;
--6  CN payment method
SELECT pymtypeid, ISNULL(SUM(trnpymAmt),0) as trnpymAmt FROM TTrnPym WHERE bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=7) Group By pymtypeid ;

--7  Total Deposit Receive Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=2;
--8  Deposit Receive payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);
--9  Deposit Receive payment method by Card
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid<>1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);

--10  Total Deposit Refund Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=6;
--11  Deposit Refund payment method
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=6);

DROP TABLE #tSalesTrn;


     ]]></a>.Value
    ''' <summary>
    ''' Each member's position is the index of a SELECT in _szTransactionByBatch, counting from the
    ''' branch query at 0. A SELECT added to or removed from the query needs the matching member
    ''' inserted or removed here, or every later ds.Tables lookup reads the wrong set.
    ''' </summary>
    Private Enum enumDsAC
        BranchInfo
        TotalSales
        TotalSalesPymByCash
        TotalSalesPymByDeposit
        TotalSalesPymByCard
        CNRecord
        CNPayment
        TotalDepositReceive
        TotalDpstRecPymByCash
        TotalDpstRecPymByCard
        TotalDepositRefund
        TotalDpstRefByCash
    End Enum

    ''' <summary>
    ''' Sets up the date pickers and grids, then loads the schema and the payment-method file. The
    ''' form closes when that file cannot be used.
    ''' </summary>
    Private Sub frmPostAcc_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Moves back (Day - 1) days to reach the first of the current month; on the 17th it
        ' subtracts 16.
        dateFrom.EditValue = Today.AddDays(-(Today.Day - 1))
        dateTo.EditValue = Today

        ' The display format and the edit mask are both day-first, so typed and shown dates read
        ' the same way.
        dateFrom.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateTo.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateFrom.Properties.EditMask = "dd/MM/yyyy"
        dateTo.Properties.EditMask = "dd/MM/yyyy"

        ' The four grids only show generated rows; changes would be lost, because each Generate
        ' rebuilds _dsAC.
        gvARInvoice.OptionsBehavior.ReadOnly = True
        gvARInvoice.OptionsBehavior.Editable = False

        gvARPayment.OptionsBehavior.ReadOnly = True
        gvARPayment.OptionsBehavior.Editable = False

        gvCashBook.OptionsBehavior.ReadOnly = True
        gvCashBook.OptionsBehavior.Editable = False

        gvARCN.OptionsBehavior.ReadOnly = True
        gvARCN.OptionsBehavior.Editable = False

        ' The schema must be loaded first; the payment-method load returns False on any missing
        ' file or bad line.
        InitdsAutoCount()
        If InitAutoCountPaymentMethod() = False Then
            ' Posted: Mono's MDI window fails on a child that closes inside its own Load.
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))
        End If
    End Sub

    ''' <summary>
    ''' Loads the table layout from the schema file and adds the one header row whose id every
    ''' document header refers to. It runs on Load and again after each _dsAC.Clear in Generate. Any
    ''' failure is logged and the form closes.
    ''' </summary>
    Private Sub InitdsAutoCount()
        Dim dr As DataRow

        Try

            ' The file name has no folder, so it is resolved against the process's current
            ' directory.
            _dsAC.ReadXmlSchema("dsAutoCount.xsd")
            ' WriteXml uses the dataset name as the root element name of the exported file.
            _dsAC.DataSetName = "AutoCount"

            'Insert into ZAutoCount Table
            dr = _dsAC.Tables("zAutoCountz").NewRow
            dr("Product") = "AutoCount Accounting"
            dr("Version") = "1.5"
            dr("CreatedDateTime") = Today
            dr("CreatedBy") = glUsrName
            _dsAC.Tables("zAutoCountz").Rows.Add(dr)
            ' Reads back the id just given to the new row by taking the column's maximum. This
            ' only works while ids grow with each added row.
            _nAutoCountId = _dsAC.Tables("zAutoCountz").Compute("MAX(zAutoCountz_id)", "")

        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "InitdsAutoCount")
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only if the columns were added, the file exists and every line parsed. Rows
    ''' read before a bad line stay in _dtPymMth. It must run once per form, because adding a column
    ''' name that already exists throws.
    ''' </summary>
    Private Function InitAutoCountPaymentMethod() As Boolean
        Dim bRet As Boolean = False
        Dim dr As DataRow
        Try

            _dtPymMth.Columns.Add("PymMth", Type.GetType("System.String"))
            _dtPymMth.Columns.Add("AccNo", Type.GetType("System.String"))
            _dtPymMth.Columns.Add("Bchid", Type.GetType("System.Int32"))
            _dtPymMth.Columns.Add("Type", Type.GetType("System.Int32"))

        Catch ex As Exception : MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Return bRet : End Try

        'Read text file
        Dim myFile As String = clsCommon.GetTmpFolder + "PaymentMethod.txt"
        Dim sLine As String = ""
        Dim szSplit() As String

        ' The file is looked up in the folder returned by clsCommon.GetTmpFolder.
        If System.IO.File.Exists(myFile) = False Then
            MsgBox("Cannot Find Payment Method file", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return bRet
        End If

        Using objReader = New System.IO.StreamReader(myFile)
            Do
                sLine = objReader.ReadLine()
                If sLine Is Nothing Then Exit Do

                Try
                    ' Each line needs at least four '|'-separated fields. For example
                    ' "CASH|300-000|3|1" gives method CASH, account 300-000, branch 3, type 1. A
                    ' blank line or a line with fewer fields throws on the index, and non-numeric
                    ' third or fourth fields fail the Int32 conversion; either way loading stops
                    ' with a message.
                    szSplit = sLine.Split("|")

                    dr = _dtPymMth.NewRow()
                    dr("PymMth") = Trim(szSplit(0))
                    dr("AccNo") = Trim(szSplit(1))
                    dr("Bchid") = Trim(szSplit(2))
                    dr("Type") = Trim(szSplit(3)) ' 1=Cash, 2=Card, 3=Deposit
                    _dtPymMth.Rows.Add(dr)
                Catch ex As Exception : MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Return bRet : End Try

            Loop
        End Using

        bRet = True
        Return bRet
    End Function

    ''' <summary>
    ''' Finds close records in the date range and groups those of one branch that lie within 24
    ''' hours of the earliest unprocessed one. Each group runs one batch query and adds its
    ''' documents to _dsAC; the grids are bound afterwards.
    ''' </summary>
    Private Sub btGenerate_Click(sender As Object, e As EventArgs) Handles btGenerate.Click
        Dim dtFrom As Date = dateFrom.DateTime.Date
        Dim dtTo As Date = dateTo.DateTime.Date
        Dim dtBatch As New DataTable
        Dim nBchid As Integer
        Dim sSQL As String = ""
        Dim drs() As DataRow
        Dim ndx As Integer

        mdUtil.mdWait(True)
        ' Clear empties the tables but keeps their layout, so InitdsAutoCount must add a new
        ' header row before any document can refer to _nAutoCountId.
        _dsAC.Clear()
        InitdsAutoCount()

        ' Takes close records from midnight of dtFrom to midnight after dtTo. BETWEEN is
        ' inclusive, so a record stamped exactly at that last midnight is also taken. The extra
        ' chrtrnFlag column starts at 0 and marks rows already put into a group.
        sSQL = sSQL & " SELECT *,0 as chrtrnFlag from TChrTrn where chrtrnType=" & enumChrType.TypeClose & _
                " and chrtrnCreateTime between " & mdDBUtil.mdSQLDateTime(dtFrom, False) & " and " & mdDBUtil.mdSQLDateTime(dtTo.AddDays(1), False) & _
                " order by chrtrnCreateTime"
        mdSqlComm.mdSQLFillData(sSQL, dtBatch, Nothing)

        Dim nRow As Integer = 0
        For nRow = 0 To dtBatch.Rows.Count - 1
            Dim szBatchs As String = ""
            Dim dSearchFrom As Date
            Dim dSearchTo As Date

            ' A row already used in an earlier group is skipped, so each close record is posted
            ' once per run.
            If dtBatch(nRow)("chrtrnFlag") = 1 Then Continue For
            nBchid = dtBatch(nRow)("bchid")
            ' The window starts at this row's own time, not at calendar midnight: a close at 22:00
            ' and another at 09:00 the next morning fall in one group. Rows are sorted by time, so
            ' each group starts at the earliest remaining row, and the >= test includes that row
            ' itself.
            drs = dtBatch.Select("chrtrnCreateTime >= " & mdDBUtil.mdSQLDateTime(dtBatch(nRow)("chrtrnCreateTime"), False) & _
                                " and chrtrnCreateTime < " & mdDBUtil.mdSQLDateTime(CDate(dtBatch(nRow)("chrtrnCreateTime")).AddDays(1), False) & _
                                " and bchid=" & nBchid & " and chrtrnFlag=0")

            If drs.Length > 0 Then

                ' Builds the {1} filter, e.g. "chrtrnBatch=15 OR chrtrnBatch=16" for a group of
                ' two.
                For ndx = 0 To drs.Length - 1
                    If szBatchs <> "" Then szBatchs = szBatchs & " OR "
                    szBatchs += "chrtrnBatch=" & drs(ndx)("chrtrnBatch")
                Next

                Dim dsBatch As New DataSet

                Try
                    ' A format failure jumps to ExitGenerate, so the grids are not rebound and the
                    ' wait cursor is still cleared.
                    sSQL = String.Format(_szTransactionByBatch, nBchid, szBatchs)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    GoTo ExitGenerate
                End Try

                mdSqlComm.mdSQLFillData(sSQL, dsBatch, Nothing)
                ' The first row's create time is passed as the document date, so all of the
                ' group's documents use that row's date.
                GenDataForAutoCount(dsBatch, dtBatch(nRow)("chrtrnCreateTime"), nBchid)

                ' Flags are set after generation so that later rows of this group hit the Continue
                ' at the top of the loop.
                For ndx = 0 To drs.Length - 1
                    drs(ndx)("chrtrnFlag") = 1
                Next

                dsBatch.Dispose()
            End If

        Next

        ' The bind happens once, after every group has been added.
        gcARInvoice.DataSource = _dsAC.Tables("ARInvoice")
        gcARPayment.DataSource = _dsAC.Tables("ARPayment")
        gcCashBook.DataSource = _dsAC.Tables("CashBook")
        gcARCN.DataSource = _dsAC.Tables("ARCN")

' Reached both at the normal end and from the format failure, so the wait cursor is always turned
' off.
ExitGenerate:
        mdUtil.mdWait(False)

    End Sub

    ''' <summary>
    ''' Maps one batch's result sets onto _dsAC. Sales form one invoice, one payment and a
    ''' knock-off; each credit note record forms one credit note, and credit note payments are
    ''' netted against the sales payment lines; deposits received and refunded each form one cash
    ''' book entry. Each part has its own Try, so a failure in one is logged and the next part still
    ''' runs. A branch with no cash, card or deposit method gets no rows at all.
    ''' </summary>
    Private Sub GenDataForAutoCount(ds As DataSet, dDate As Date, nBchid As Integer)

        Dim nSalesHdrid As Integer
        Dim nPaymentHdrid As Integer
        Dim nCNHdrid As Integer
        Dim dr As DataRow
        Dim drs() As DataRow
        Dim drInv As DataRow
        Dim draArPys As DataRow
        Dim drHdr As DataRow
        Dim drPym As DataRow

        ' Builds a six-character yyMMdd stem: the last two digits of the year, then zero-padded
        ' month and day, so day 5 becomes "05".
        Dim szDocNoYer As String = dDate.Year.ToString.Substring(2, 2)
        Dim szDocNoBch As String
        Dim szDocNoMon As String = dDate.Month.ToString("00")
        Dim szDocNoDay As String = dDate.Day.ToString("00")
        Dim szDocNo As String
        Dim szAccNo As String
        Dim szDepoCode As String
        Dim szProjNo As String
        Dim ndx As Integer

        szDocNo = szDocNoYer + szDocNoMon + szDocNoDay
        ' Reads branch row 0 of result set 0; every document uses the debtor, deposit, project and
        ' account codes read here.
        szAccNo = ds.Tables(enumDsAC.BranchInfo)(0)("bchinfoDebtorCode")
        szDepoCode = ds.Tables(enumDsAC.BranchInfo)(0)("bchinfoDepositCode")
        szProjNo = ds.Tables(enumDsAC.BranchInfo)(0)("bchinfoProjNo")
        szDocNoBch = ds.Tables(enumDsAC.BranchInfo)(0)("bchinfoAccNo")
        ' A project number of "0" is treated as none and left blank in descriptions and ProjNo.
        If szProjNo = "0" Then szProjNo = ""

        ' Distinct Payment Method
        Dim drsCash() As DataRow = _dtPymMth.Select("Bchid=" & nBchid & " and Type=1")
        If drsCash.Length = 0 Then
            MsgBox("Cannot find Cash Payment Method Acc No for " & nBchid, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return
        End If

        Dim drsCard() As DataRow = _dtPymMth.Select("Bchid=" & nBchid & " and Type=2")
        If drsCard.Length = 0 Then
            MsgBox("Cannot find Card Payment Method Acc No for " & nBchid, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return
        End If

        Dim drsDepo() As DataRow = _dtPymMth.Select("Bchid=" & nBchid & " and Type=3")
        If drsDepo.Length = 0 Then
            MsgBox("Cannot find Deposit Payment Method Acc No for " & nBchid, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return
        End If

        '-------Sales Invoice---------------
        If ds.Tables(enumDsAC.TotalSales).Rows.Count > 0 Then
            Try
                ' Insert Sales Hdr
                drInv = _dsAC.Tables("ARInvoice").NewRow
                ' "SO" + branch + yyMMdd; the knock-off rows below use the same string to point
                ' back to this invoice.
                drInv("DocNo") = "SO" & nBchid.ToString & szDocNo
                drInv("ImportAction") = "AddUpdate"
                drInv("DebtorCode") = szAccNo
                drInv("DocDate") = dDate
                drInv("JournalType") = "SALES"
                drInv("DisplayTerm") = "C.O.D."
                drInv("Description") = "Cash Sales " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                drInv("zAutoCountz_id") = _nAutoCountId
                _dsAC.Tables("ARInvoice").Rows.Add(drInv)
                nSalesHdrid = _dsAC.Tables("ARInvoice").Compute("MAX(ARInvoice_Id)", "")

                ' Each tax-rate group becomes a detail line; TaxType and TaxRate are set only when
                ' the rate is above zero.
                For ndx = 0 To ds.Tables(enumDsAC.TotalSales).Rows.Count - 1
                    dr = _dsAC.Tables("Detail").NewRow
                    dr("AccNo") = szDocNoBch
                    dr("Description") = "Cash Sales " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                    If ds.Tables(enumDsAC.TotalSales).Rows(ndx)("trnhdrTaxFee") > 0 Then
                        dr("TaxType") = "SR_S"
                        dr("TaxRate") = ds.Tables(enumDsAC.TotalSales).Rows(ndx)("trnhdrTaxFee")
                    End If
                    dr("TaxableAmt") = CDec(ds.Tables(enumDsAC.TotalSales).Rows(ndx)("TtlGrossAmt"))
                    dr("ProjNo") = szProjNo
                    dr("Amount") = CDec(ds.Tables(enumDsAC.TotalSales).Rows(ndx)("TtlGrossAmt"))
                    dr("ARInvoice_Id") = nSalesHdrid
                    _dsAC.Tables("Detail").Rows.Add(dr)

                    ' A non-zero rounding total gets its own detail line on a fixed account,
                    ' keeping its sign.
                    If ds.Tables(enumDsAC.TotalSales).Rows(ndx)("TtlRounding") <> 0 Then
                        dr = _dsAC.Tables("Detail").NewRow
                        dr("AccNo") = "8134/000"
                        dr("Description") = "Rounding " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                        dr("TaxableAmt") = CDec(ds.Tables(enumDsAC.TotalSales).Rows(ndx)("TtlRounding"))
                        dr("ProjNo") = szProjNo
                        dr("Amount") = CDec(ds.Tables(enumDsAC.TotalSales).Rows(ndx)("TtlRounding"))
                        dr("ARInvoice_Id") = nSalesHdrid
                        _dsAC.Tables("Detail").Rows.Add(dr)
                    End If

                Next
              
                '----------Sales Payment---------
                draArPys = _dsAC.Tables("ARPayment").NewRow
                ' The payment document number is "OR" + branch + yyMMdd, parallel to the invoice
                ' number.
                draArPys("DocNo") = "OR" & nBchid.ToString & szDocNo
                draArPys("ImportAction") = "AddUpdate"
                draArPys("DebtorCode") = szAccNo
                draArPys("Description") = "SALES"
                draArPys("ProjNo") = szProjNo
                draArPys("DocDate") = dDate
                draArPys("CurrencyCode") = "MYR"
                draArPys("zAutoCountz_id") = _nAutoCountId
                _dsAC.Tables("ARPayment").Rows.Add(draArPys)
                ' nPaymentHdrid is also used later by the credit note netting to find these
                ' payment lines.
                nPaymentHdrid = _dsAC.Tables("ARPayment").Compute("MAX(ARPayment_Id)", "")
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Sales Hdr")
            End Try

            ' Insert Sales Payment Detail
            Try
                ' Result set 2 is a single SUM value, so only row 0, column 0 is read; a zero
                ' total adds no line.
                If ds.Tables(enumDsAC.TotalSalesPymByCash).Rows(0)(0) > 0 Then
                    dr = _dsAC.Tables("ARPaymentDetail").NewRow
                    dr("PaymentMethod") = drsCash(0)("PymMth")
                    dr("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalSalesPymByCash).Rows(0)(0))
                    dr("ARPayment_Id") = nPaymentHdrid
                    _dsAC.Tables("ARPaymentDetail").Rows.Add(dr)
                End If
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Cash Payment")
            End Try

            Try
                If ds.Tables(enumDsAC.TotalSalesPymByDeposit).Rows(0)(0) > 0 Then
                    dr = _dsAC.Tables("ARPaymentDetail").NewRow
                    dr("PaymentMethod") = drsDepo(0)("PymMth")
                    dr("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalSalesPymByDeposit).Rows(0)(0))
                    dr("ARPayment_Id") = nPaymentHdrid
                    _dsAC.Tables("ARPaymentDetail").Rows.Add(dr)
                End If
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Deposit Payment")
            End Try

            Try
                ' Every non-cash, non-deposit payment row gets its own line under the branch's
                ' first card method, whatever its pymtypeid, with trnpymNo copied to ChequeNo.
                If ds.Tables(enumDsAC.TotalSalesPymByCard).Rows.Count > 0 Then
                    For ndx = 0 To ds.Tables(enumDsAC.TotalSalesPymByCard).Rows.Count - 1
                        dr = _dsAC.Tables("ARPaymentDetail").NewRow
                        dr("PaymentMethod") = drsCard(0)("PymMth")
                        dr("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalSalesPymByCard).Rows(ndx)("trnpymAmt"))
                        dr("ChequeNo") = ds.Tables(enumDsAC.TotalSalesPymByCard).Rows(ndx)("trnpymNo")
                        dr("ARPayment_Id") = nPaymentHdrid
                        _dsAC.Tables("ARPaymentDetail").Rows.Add(dr)
                    Next
                End If
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Card Payment")
            End Try
            

            'Knock Off
            Try
                ' The knock-off amount is the total of this payment's detail lines; with cash 50
                ' and card 30 it is 80. mdVal turns the empty result of a SUM with no rows into a
                ' number.
                drHdr = _dsAC.Tables("KnockOffDetail").NewRow
                drHdr("KnockOffDocNo") = "SO" & nBchid.ToString & szDocNo
                drHdr("KnockOffDocType") = "AR Invoice"
                drHdr("Amount") = mdUtil.mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid))
                drHdr("DiscountAmt") = 0
                drHdr("ARPayment_Id") = nPaymentHdrid
                _dsAC.Tables("KnockOffDetail").Rows.Add(drHdr)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Knock Off")
            End Try

        End If

        '---------End of Sales Transaction------------
        '---------Sales Return------------
        Try
            ' Each record becomes its own credit note with a 1-based suffix: CN + branch + yyMMdd
            ' + 1, then 2, and so on. Math.Abs drops the sign of the gross amount.
            For ndx = 0 To ds.Tables(enumDsAC.CNRecord).Rows.Count - 1

                Dim dCNAmt As Decimal = Math.Abs(CDec(ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrGrossAmt")))

                drInv = _dsAC.Tables("ARCN").NewRow
                drInv("DocNo") = "CN" & nBchid.ToString & szDocNo & (ndx + 1)
                drInv("ImportAction") = "AddUpdate"
                drInv("DebtorCode") = szAccNo
                drInv("DocDate") = dDate
                drInv("JournalType") = "SALES"
                drInv("CNType") = "RETURN"
                drInv("Description") = "RETURN " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                drInv("OurInvoiceNo") = ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrRcpStr")
                drInv("Reason") = ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrVoidReasonStr")
                drInv("zAutoCountz_id") = _nAutoCountId
                _dsAC.Tables("ARCN").Rows.Add(drInv)
                ' After the loop, nCNHdrid holds the last credit note's id, which the knock-off
                ' below refers to.
                nCNHdrid = _dsAC.Tables("ARCN").Compute("MAX(ARCN_Id)", "")

                dr = _dsAC.Tables("Detail").NewRow
                dr("AccNo") = szDocNoBch
                dr("Description") = "Return " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                If ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrTaxFee") > 0 Then
                    dr("TaxType") = "SR_S"
                    dr("TaxRate") = ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrTaxFee")
                End If
                dr("TaxableAmt") = dCNAmt
                dr("ProjNo") = szProjNo
                dr("Amount") = dCNAmt
                dr("ARCN_Id") = nCNHdrid
                _dsAC.Tables("Detail").Rows.Add(dr)

                ' Rounding keeps its stored sign, unlike the gross amount.
                If ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrRounding") <> 0 Then
                    dr = _dsAC.Tables("Detail").NewRow
                    dr("AccNo") = "8134/000"
                    dr("Description") = "Rounding " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                    dr("TaxableAmt") = CDec(ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrRounding"))
                    dr("ProjNo") = szProjNo
                    dr("Amount") = CDec(ds.Tables(enumDsAC.CNRecord).Rows(ndx)("trnhdrRounding"))
                    dr("ARCN_Id") = nCNHdrid
                    _dsAC.Tables("Detail").Rows.Add(dr)
                End If
            Next

            ' For cash, card and deposit in turn, the credit note payment total is added to that
            ' method's sales payment line. A negative result marks an over-refund. -1 means the
            ' method had no credit note payment; a zero result is still valid. Example: cash sales
            ' 100 and credit note cash -30 give dPymCash 70 and dUsedPaymentAmt -30.
            If ds.Tables(enumDsAC.CNPayment).Rows.Count > 0 Then
                Dim dPymCash As Decimal = -1
                Dim dPymCard As Decimal = -1
                Dim dPymDepo As Decimal = -1
                Dim bIsOverRefund As Boolean = False
                Dim dUsedPaymentAmt As Decimal = 0
                Dim dCNPayment As Decimal = 0
                Dim dSalesPayment As Decimal = 0
                'Cash Sales Payment
                dCNPayment = mdVal(ds.Tables(enumDsAC.CNPayment).Compute("SUM(trnpymAmt)", "pymtypeid=" & enumPymType.Cash))
                If dCNPayment <> 0 Then
                    dSalesPayment = mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid & " And PaymentMethod='" & drsCash(0)("PymMth") & "'"))
                    If dSalesPayment + dCNPayment < 0 Then  'Over Refund
                        bIsOverRefund = True
                    Else
                        dPymCash = dSalesPayment + dCNPayment
                        dUsedPaymentAmt = dUsedPaymentAmt + dCNPayment
                    End If
                End If

                'Card Sales Payment
                dCNPayment = mdVal(ds.Tables(enumDsAC.CNPayment).Compute("SUM(trnpymAmt)", "pymtypeid<>" & enumPymType.Cash & " And pymtypeid<>" & enumPymType.Deposit))
                If dCNPayment <> 0 Then
                    dSalesPayment = mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid & " And PaymentMethod='" & drsCard(0)("PymMth") & "'"))
                    If dSalesPayment + dCNPayment < 0 Then  'Over Refund
                        bIsOverRefund = True
                    Else
                        dPymCard = dSalesPayment + dCNPayment
                        dUsedPaymentAmt = dUsedPaymentAmt + dCNPayment
                    End If
                End If

                'Deposit Sales Payment
                dCNPayment = mdVal(ds.Tables(enumDsAC.CNPayment).Compute("SUM(trnpymAmt)", "pymtypeid=" & enumPymType.Deposit))
                If dCNPayment <> 0 Then
                    dSalesPayment = mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid & " And PaymentMethod='" & drsDepo(0)("PymMth") & "'"))
                    If dSalesPayment + dCNPayment < 0 Then  'Over Refund
                        bIsOverRefund = True
                    Else
                        dPymDepo = dSalesPayment + dCNPayment
                        dUsedPaymentAmt = dUsedPaymentAmt + dCNPayment
                    End If
                End If

                ' If any method was over-refunded, no payment line is changed and no credit note
                ' knock-off is added.
                If bIsOverRefund = False Then 'Remove Original Sales Payment
                    Dim drSalesPayment() As DataRow
                    ' Only a method with a credit note payment rewrites the original detail line.
                    If dPymCash >= 0 Then
                        ' The first payment line of that method under this payment header is
                        ' overwritten with the netted amount.
                        drSalesPayment = _dsAC.Tables("ARPaymentDetail").Select("ARPayment_Id=" & nPaymentHdrid & _
                                                                                " And PaymentMethod='" & drsCash(0)("PymMth") & "'")
                        drSalesPayment(0)("PaymentAmt") = dPymCash
                    End If
                    If dPymCard >= 0 Then
                        drSalesPayment = _dsAC.Tables("ARPaymentDetail").Select("ARPayment_Id=" & nPaymentHdrid & _
                                                                                " And PaymentMethod='" & drsCard(0)("PymMth") & "'")
                        drSalesPayment(0)("PaymentAmt") = dPymCard
                    End If
                    If dPymDepo >= 0 Then
                        drSalesPayment = _dsAC.Tables("ARPaymentDetail").Select("ARPayment_Id=" & nPaymentHdrid & _
                                                                                " And PaymentMethod='" & drsDepo(0)("PymMth") & "'")
                        drSalesPayment(0)("PaymentAmt") = dPymDepo
                    End If


                    'Knock Off Payment
                    drHdr = _dsAC.Tables("KnockOffDetail").NewRow
                    drHdr("KnockOffDocNo") = "SO" & nBchid.ToString & szDocNo
                    drHdr("KnockOffDocType") = "AR Invoice"
                    ' The credit note payments are summed and the sign dropped, so the -30 example
                    ' gives a knock-off of 30, linked to the last credit note header.
                    drHdr("Amount") = Math.Abs(dUsedPaymentAmt)
                    drHdr("DiscountAmt") = 0
                    drHdr("ARCN_Id") = nCNHdrid
                    _dsAC.Tables("KnockOffDetail").Rows.Add(drHdr)
                End If

            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Insert CN ")
        End Try


        '------------- Deposit Receive ------------------
        Try
            ' Result set 7 is a single total; a zero or negative total creates no deposit-receive
            ' document.
            If ds.Tables(enumDsAC.TotalDepositReceive).Rows(0)(0) > 0 Then

                ' Insert Deposit Receive Hdr
                drInv = _dsAC.Tables("CashBook").NewRow

                drInv("DocNo") = "DRC" & nBchid.ToString & szDocNo
                drInv("ImportAction") = "AddUpdate"
                drInv("DocDate") = dDate
                drInv("DocType") = "Cash Receipt"
                drInv("DealWith") = "Deposit-" & szProjNo
                drInv("CurrencyCode") = "MYR"
                drInv("Description") = "Deposit " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                drInv("zAutoCountz_id") = _nAutoCountId
                _dsAC.Tables("CashBook").Rows.Add(drInv)
                ' nCNHdrid is reused here to hold the cash book header id for the detail and
                ' payment rows below.
                nCNHdrid = _dsAC.Tables("CashBook").Compute("MAX(CashBook_Id)", "")

                ' Insert Deposit Receive Detail
                dr = _dsAC.Tables("CashBookDetail").NewRow
                dr("AccNo") = szDepoCode
                dr("Description") = "Deposit " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                dr("ProjNo") = szProjNo
                ' The literal text "null" is stored, not a database null value.
                dr("TaxType") = "null"
                dr("Amount") = CDec(ds.Tables(enumDsAC.TotalDepositReceive).Rows(0)(0))
                dr("CashBook_Id") = nCNHdrid
                _dsAC.Tables("CashBookDetail").Rows.Add(dr)


                If ds.Tables(enumDsAC.TotalDpstRecPymByCash).Rows(0)(0) > 0 Then
                    ' Insert Deposit Receive Payment Detail for Cash
                    drPym = _dsAC.Tables("CashBookPaymentDetailInfo").NewRow
                    drPym("PaymentMethod") = drsCash(0)("PymMth")
                    drPym("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalDpstRecPymByCash).Rows(0)(0))
                    drPym("PaymentBy") = "CASH"
                    drPym("CashBook_Id") = nCNHdrid

                    _dsAC.Tables("CashBookPaymentDetailInfo").Rows.Add(drPym)
                End If

                ' Result set 9 sums every non-cash deposit payment, and all of it is booked under
                ' the branch's first card method.
                If ds.Tables(enumDsAC.TotalDpstRecPymByCard).Rows(0)(0) > 0 Then
                    ' Insert Deposit Receive Payment Detail for Card
                    drPym = _dsAC.Tables("CashBookPaymentDetailInfo").NewRow
                    drPym("PaymentMethod") = drsCard(0)("PymMth")
                    drPym("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalDpstRecPymByCard).Rows(0)(0))
                    drPym("PaymentBy") = "CARD"
                    drPym("CashBook_Id") = nCNHdrid

                    _dsAC.Tables("CashBookPaymentDetailInfo").Rows.Add(drPym)

                End If

            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Deposit Receive")
        End Try


        '-------------- Deposit Refund --------------------
        Try
            ' A deposit refund entry is made only for a positive refund total, and only its cash
            ' part becomes a payment line.
            If ds.Tables(enumDsAC.TotalDepositRefund).Rows(0)(0) > 0 Then

                ' Insert Deposit Refund Hdr
                drInv = _dsAC.Tables("CashBook").NewRow

                drInv("DocNo") = "DRF" & nBchid.ToString & szDocNo
                drInv("ImportAction") = "AddUpdate"
                drInv("DocDate") = dDate
                drInv("DocType") = "Cash Payment"
                drInv("DealWith") = "Deposit Refund-" & szProjNo
                drInv("CurrencyCode") = "MYR"
                drInv("Description") = "Deposit Refund " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                drInv("zAutoCountz_id") = _nAutoCountId
                _dsAC.Tables("CashBook").Rows.Add(drInv)
                nCNHdrid = _dsAC.Tables("CashBook").Compute("MAX(CashBook_Id)", "")

                ' Insert Deposit Refund Detail
                dr = _dsAC.Tables("CashBookDetail").NewRow
                dr("AccNo") = szDepoCode
                dr("Description") = "Deposit Refund " & dDate.ToString("dd/MM/yyyy") & " " & szProjNo
                dr("ProjNo") = szProjNo
                dr("TaxType") = "null"
                dr("Amount") = CDec(ds.Tables(enumDsAC.TotalDepositRefund).Rows(0)(0))
                dr("CashBook_Id") = nCNHdrid
                _dsAC.Tables("CashBookDetail").Rows.Add(dr)

                ' Result set 11 holds only the cash payments of refund transactions.
                If ds.Tables(enumDsAC.TotalDpstRefByCash).Rows(0)(0) > 0 Then
                    ' Insert Deposit Refund Payment Detail for Cash
                    drPym = _dsAC.Tables("CashBookPaymentDetailInfo").NewRow
                    drPym("PaymentMethod") = drsCash(0)("PymMth")
                    drPym("PaymentAmt") = CDec(ds.Tables(enumDsAC.TotalDpstRefByCash).Rows(0)(0))
                    drPym("PaymentBy") = "CASH"
                    drPym("CashBook_Id") = nCNHdrid

                    _dsAC.Tables("CashBookPaymentDetailInfo").Rows.Add(drPym)
                End If

            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Deposit Refund")
        End Try

    End Sub

    ''' <summary>
    ''' Finds the first close record (by chrtrndbid) of the branch whose last trnhdrid is at or
    ''' above Trnhdrid, and builds "SO" + branch + yyMMdd from its create time, the same form as the
    ''' invoice number. With no such record, only "SO" + branch is returned; an exception returns an
    ''' empty string.
    ''' </summary>
    Private Function FindPreviousDocNo(Trnhdrid As Integer, Bchid As Integer) As String
        Dim sRetDocNo As String = ""
        Dim dtTemp As New DataTable
        Dim szSQL As String = ""
        Dim szDocNo As String = ""
        Dim dtCreate As Date

        szSQL = szSQL & " SELECT TOP 1 chrtrnCreateTime from TChrTrn where chrtrnType=" & enumChrType.TypeClose & _
        " and bchid=" & Bchid & _
        " and chrtrnLasttrnhdrid>=" & Trnhdrid & _
        " order by chrtrndbid "
        mdSqlComm.mdSQLFillData(szSQL, dtTemp, Nothing)

        Try
            If dtTemp.Rows.Count = 1 Then

                Dim szDocNoYer As String
                Dim szDocNoMon As String
                Dim szDocNoDay As String

                dtCreate = dtTemp(0)(0)

                szDocNoYer = dtCreate.Year.ToString.Substring(2, 2)
                szDocNoMon = dtCreate.Month.ToString("00")
                szDocNoDay = dtCreate.Day.ToString("00")

                szDocNo = szDocNoYer + szDocNoMon + szDocNoDay

            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "FindPreviousDocNo")
            Return sRetDocNo
        End Try

        Return "SO" & Bchid.ToString & szDocNo

    End Function

    ''' <summary>
    ''' Writes _dsAC to a temporary file, then copies it line by line to the chosen file. Lines
    ''' holding the zAutoCountz opening or closing tag are dropped, and the ARPaymentDetail and
    ''' CashBookDetail elements become Detail. CashBookPaymentDetailInfo becomes PaymentDetail. This
    ''' line-based rewrite depends on WriteXml putting each tag on its own indented line.
    ''' </summary>
    Private Sub ExportToXML()

        Dim szTmpFolder As String = clsCommon.GetTmpFolder + "~tmp.xml"
        _dsAC.WriteXml(szTmpFolder)
        Dim szReadLine As String = ""
        Dim objWriter As System.IO.StreamWriter

        Dim szOutFile As String = ""
        Dim objOutFile As New SaveFileDialog
        objOutFile.DefaultExt = "*.xml"
        objOutFile.Filter = "XML File|*.xml"
        objOutFile.InitialDirectory = clsCommon.GetTmpFolder()
        objOutFile.FileName = "AutoCount.xml"

        ' Nothing is written to the chosen path when the dialog is cancelled.
        If objOutFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return

        szOutFile = objOutFile.FileName

        szReadLine = ""
        ' False overwrites any existing file at the chosen path.
        objWriter = New System.IO.StreamWriter(szOutFile, False)
        Using objReader = New System.IO.StreamReader(szTmpFolder)
            Do
                szReadLine = objReader.ReadLine()
                If szReadLine Is Nothing Then Exit Do

                ' Only the tag lines are removed; the header row's child elements stay in the
                ' output.
                If szReadLine.Contains("<zAutoCountz>") Then Continue Do
                If szReadLine.Contains("</zAutoCountz>") Then Continue Do
                If szReadLine.Contains("ARPaymentDetail") Then szReadLine = szReadLine.Replace("ARPaymentDetail", "Detail")
                If szReadLine.Contains("CashBookDetail") Then szReadLine = szReadLine.Replace("CashBookDetail", "Detail")
                ' This name does not contain "CashBookDetail", so the earlier replacement cannot
                ' change it first.
                If szReadLine.Contains("CashBookPaymentDetailInfo") Then szReadLine = szReadLine.Replace("CashBookPaymentDetailInfo", "PaymentDetail")

                objWriter.WriteLine(szReadLine)

            Loop
        End Using
        objWriter.Close()
        objWriter.Dispose()

        ' The temporary copy is deleted once every line has been written to the chosen file.
        System.IO.File.Delete(szTmpFolder)

    End Sub

	''' <summary>
	''' Exports whatever _dsAC currently holds; before any Generate that is only the header row from
	''' Load.
	''' </summary>
	Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
		ExportToXML()
	End Sub
End Class
