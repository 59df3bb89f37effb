' Builds a monthly statement of account for one customer and sends it to the report printer. The
' load handler looks up the branch's refund payment type, the customer button sets the customer
' id, and the print button runs DoSch_TransAll. That method fills the SQL batch template with the
' chosen month's bounds, the customer, an optional void filter and the refund type id, then runs
' it. CalBal then computes running balances and a twelve-month outstanding row, and the tables are
' renamed and extended for the report layout.
Imports System.Drawing.Printing

Public Class dlgStatementReport
    ''' <summary>
    ''' Selected customer id. It is 0 until a customer is picked, and DoSch_TransAll does nothing
    ''' while it is 0.
    ''' </summary>
    Dim _nCstid As Integer = Nothing
    ''' <summary>
    ''' Closing running balance set by CalBal and copied into the ReportInfo row.
    ''' </summary>
    Dim _decBalance As Decimal = Nothing
    ''' <summary>
    ''' Refund payment type id found at load. It fills {4} so invoices and credit notes with that
    ''' payment type are left out of both the period rows and the carried-forward total.
    ''' </summary>
    Private _nRefundPymId As Integer

    ''' <summary>
    ''' Placeholders are {0} start, {1} end, {2} customer id, {3} an optional statement that runs
    ''' once #temphdr has its invoice and credit-note rows, and {4} the refund type id. Invoices
    ''' (type 4) become debits and credit notes (type 8) become credits with the sign flipped;
    ''' offset records of type 0 are added as 'OR' credits. A 'CF' row dated at the start carries
    ''' the earlier invoice totals minus payments. Three result sets come back in order: company,
    ''' statement lines by RowNo, and per-month unpaid invoice balances for the year before the
    ''' start.
    ''' </summary>
    Dim szSQL_Statment As String = _
        <a><![CDATA[

IF OBJECT_ID('tempdb..##temphdr', 'U') IS NOT NULL DROP TABLE #temphdr;
IF OBJECT_ID('tempdb..##temptable', 'U') IS NOT NULL DROP TABLE #temptable;
IF OBJECT_ID('tempdb..##previousBal', 'U') IS NOT NULL DROP TABLE #previousBal;

DECLARE @dtFrom DateTime
DECLARE @dtTo DateTime
DECLARE @cstid int
DECLARE @TotalInvoice money
DECLARE @TotalPayment money

SET @dtFrom='{0}'
SET @dtTo='{1}'
SET @cstid={2}

SELECT  cstid, TTrnHdr.trnhdrCreateDate as DocDate, TTrnHdr.trnhdrRcpStr as DocNo, bchid, TTrnHdr.trnhdrDpstRefid,TTrnHdr.trnhdrid,
		CASE WHEN TTrnHdr.trnhdrType=4 THEN 'INV' ELSE CASE WHEN TTrnHdr.trnhdrType=8 THEN 'CN' ELSE null END END AS DocType,
		CASE WHEN TTrnHdr.trnhdrType=4 THEN TTrnHdr.trnhdrRoundAmt ELSE null END AS DebitAmt,
		CASE WHEN TTrnHdr.trnhdrType=8 THEN (-1*TTrnHdr.trnhdrRoundAmt) ELSE null END AS CreditAmt,
        CAST(0 as money) as BalanceAmt
INTO	#temphdr
FROM	TTrnHdr
where	(trnhdrType=4 or trnhdrType=8) AND cstid=@cstid AND TTrnHdr.trnhdrCreateDate between @dtFrom and @dtTo AND TTrnHdr.trnhdrPymType<>{4}

{3}

Select  trnhdrid, trnhdrRcpStr, trnhdrRoundAmt, trnhdrCreateDate, CAST(0 as money) as trnhdrBalanceAmt,
        (Select ISNULL(SUM(trnpymAmt),0) From TTrnPym where bchid=a.bchid and trnhdrid=a.trnhdrid) as trnhdrPaidAmt,
        RIGHT('0' + CAST(DATEPART(MM,trnhdrCreateDate) as nvarchar(5)),2) + '/' + CAST(DATEPART(yyyy,trnhdrCreateDate) as nvarchar(5)) as MonthYear
INTO    #previousBal
FROM    TTrnHdr as a
WHERE   trnhdrType=4 and trnhdrVoidDate is null and cstid=@cstid and trnhdrCreateDate>=DATEADD(YEAR,-1,@dtFrom) AND trnhdrCreateDate<@dtFrom ;

UPDATE #previousBal SET trnhdrBalanceAmt=trnhdrRoundAmt-trnhdrPaidAmt;


INSERT INTO #temphdr 
SELECT  cstid, trnknkoffDocDate as DocDate, trnknkoffDocNo as DocNo, bchid, NULL, NULL,
		'OR' AS DocType, NULL as DebitAmt,
		trnknkoffTotalAmt AS CreditAmt, CAST(0 as money) as BalanceAmt
FROM	TTrnKnkOff
where	trnknkoffType=0 AND cstid=@cstid AND trnknkoffDocDate between @dtFrom and @dtTo

--GET Previous Balance
SET @TotalInvoice = ISNULL((SELECT SUM(trnhdrRoundAmt) FROM TTrnHdr where (trnhdrType=4 or trnhdrType=8) AND trnhdrPymType<>{4} AND cstid=@cstid AND TTrnHdr.trnhdrCreateDate < @dtFrom),0)
SET @TotalPayment = ISNULL((SELECT SUM(trnknkoffTotalAmt) FROM TTrnKnkOff where trnknkoffType=0 AND cstid=@cstid AND trnknkoffDocDate < @dtFrom),0)

INSERT INTO #temphdr (cstid,DocDate,DocNo,bchid,DocType,BalanceAmt) VALUES(@cstid,@dtFrom, '',(SELECT Top 1 bchid From TCompany),'CF',@TotalInvoice-@TotalPayment)

SELECT	ROW_NUMBER() OVER(ORDER BY DocDate) AS RowNo, dateadd(month, datediff(month, 0, DocDate),0) as DateByMonth,
		#temphdr.DocDate, #temphdr.DocNo, #temphdr.DocType, #temphdr.DebitAmt, #temphdr.CreditAmt, #temphdr.BalanceAmt,
		TCst.*
INTO	#temptable
FROM	#temphdr left join TCst on #temphdr.cstid=TCst.cstid and #temphdr.bchid=TCst.bchid
order by DocDate 

SELECT * FROM TCompany 
SELECT * FROM #temptable ORDER BY RowNo
SELECT MonthYear, SUM(trnhdrBalanceAmt) as OutstandingAmt FROM #previousBal GROUP BY MonthYear


DROP TABLE #temphdr
DROP TABLE #temptable
DROP TABLE #previousBal

 ]]></a>.Value

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' If no refund payment type exists for the branch, it shows the message and returns before the
    ''' OK button is hidden and the month picker is set up.
    ''' </summary>
    Private Sub dlgDailyClosingReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgStatementReport))
        Dim ds As DataSet = New DataSet
        Dim sqlSelect As String
   
        sqlSelect = " SELECT pymtypeid, pymtypeName from TPymType where pymtypeName=N'Refund' AND bchid=" & gnBchid & vbCrLf

        mdSqlComm.mdSQLFillData(sqlSelect, ds, Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            _nRefundPymId = ds.Tables(0)(0)("pymtypeid")
        Else
            MsgBox(mdGetLangString("Global", "RefundPaymentTypeNotFound", ""), vbCritical)
            Return
        End If
        OK_Button.Visible = False

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        ' This format replaces the one set just before it, so the picker shows only month and
        ' year. DoSch_TransAll rebuilds the first and last day of that month itself.
        dpTo.CustomFormat = "MM/yyyy"
        dpTo.ShowUpDown = True


    End Sub

    Private Sub btCustomer_Click(sender As Object, e As EventArgs) Handles btCustomer.Click
        Dim dlg As dlgCstListSel

        dlg = New dlgCstListSel

        ' Only an OK result changes the customer name and id.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = dlg._szCstName
            _nCstid = dlg._id
        End If
    End Sub

    ''' <summary>
    ''' Bound to the print button despite its name.
    ''' </summary>
    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btPrint.Click
        DoSch_TransAll()
    End Sub

    Private Sub DoSch_TransAll()
        Dim szSelSql As String
        Dim szWhere As String = ""
        Dim rowNew As DataRow
        Dim dtFrom As DateTime
        Dim dtTo As DateTime

        If _nCstid = 0 Then
            Return
        End If

        ' Both bounds come from the picker's month, so a February in a leap year ends on day 29.
        ' The start passes True to GetDayShiftedTime and the end passes False.
        dtFrom = clsCommon.GetDayShiftedTime(New DateTime(dpTo.Value.Year, dpTo.Value.Month, 1, 0, 0, 0), True)
        dtTo = clsCommon.GetDayShiftedTime(New DateTime(dpTo.Value.Year, dpTo.Value.Month, Date.DaysInMonth(dpTo.Value.Year, dpTo.Value.Month), 0, 0, 0), False)

        If ckHideVoidItem.Checked = True Then
            ' Becomes {3}. It removes every header whose id appears as another row's
            ' trnhdrDpstRefid, and it runs before the OR and CF rows are added.
            szWhere = " delete #temphdr where trnhdrid IN (SELECT trnhdrDpstRefid FROM #temphdr where trnhdrDpstRefid is not null) "
        End If

        ' The dates are formatted so they fit inside the quoted SQL literals of the template.
        szSelSql = String.Format(szSQL_Statment, Format(dtFrom, "yyyy-MM-dd HH:mm:ss"), Format(dtTo, "yyyy-MM-dd HH:mm:ss"), _nCstid, szWhere, _nRefundPymId)

        mdUtil.mdWait(True)

        Dim ds As DataSet = New DataSet

        mdSqlComm.mdSQLFillData(szSelSql, ds, Nothing)

        CalBal(ds)
        mdUtil.mdWait(False)

        ' Indexes follow the batch's result order. Table 2 is removed only after CalBal has copied
        ' its amounts into TOutstanding, which was appended after it.
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "TStatement"
        ds.Tables.RemoveAt(2)
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportTitle")
        ds.Tables("ReportInfo").Columns.Add("BalanceAmt", Type.GetType("System.Decimal"))
        ds.Tables("ReportInfo").Columns.Add("StatementDate", Type.GetType("System.DateTime"))

        rowNew = ds.Tables("ReportInfo").NewRow
        rowNew("ReportTitle") = "STATEMENT OF ACCOUNT"
        rowNew("BalanceAmt") = _decBalance
        ' The statement date is the last day of the chosen month.
        rowNew("StatementDate") = New DateTime(dpTo.Value.Year, dpTo.Value.Month, Date.DaysInMonth(dpTo.Value.Year, dpTo.Value.Month), 0, 0, 0)
        ds.Tables("ReportInfo").Rows.Add(rowNew)

        Dim prtLocal As New clsPrintDevRpt

        ' A registry value of "1" opens the designer and then still prints through the final Else
        ' branch. A value of "2" prints with False as the fourth argument, and any other value
        ' prints with True.
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1") Then
            prtLocal.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeRptStatementReport)
        End If
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2") Then
            prtLocal.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptStatementReport, False, False)
        Else
            prtLocal.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptStatementReport, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Updates the statement table in place and adds TOutstanding. It always returns True.
    ''' </summary>
    Private Function CalBal(ByRef ds As DataSet) As Boolean
        Dim dec As Decimal
        Dim intCount As Integer
        Dim rowNew As DataRow
        Dim dtTime As DateTime
        Dim szMonthYear As String
        Dim y As Integer

        ' Rows are walked in RowNo order. A CF row resets the running total to its carried-forward
        ' amount, and other rows add debit minus credit. For example, CF 100, INV 50 and OR 30
        ' give balances of 100, 150 and 120, and _decBalance becomes 120. With no rows,
        ' _decBalance keeps its earlier value.
        If ds.Tables(1).Rows.Count > 0 Then

            dec = 0
            For intCount = 0 To ds.Tables(1).Rows.Count - 1
                If ds.Tables(1)(intCount)("DocType") = "CF" Then
                    dec = ds.Tables(1)(intCount)("BalanceAmt")
                Else
                    dec = dec + (mdVal(ds.Tables(1)(intCount)("DebitAmt")) - mdVal(ds.Tables(1)(intCount)("CreditAmt")))
                    ds.Tables(1)(intCount)("BalanceAmt") = dec
                End If
            Next
            _decBalance = dec

        End If

        ' The table is created once per DataSet, with twelve MonthYear/OutstandingAmt column pairs
        ' holding one row.
        If Not ds.Tables.Contains("TOutstanding") Then
            ds.Tables.Add("TOutstanding")
            For y = 1 To 12
                ds.Tables("TOutstanding").Columns.Add("MonthYear" & y, Type.GetType("System.String"))
                ds.Tables("TOutstanding").Columns.Add("OutstandingAmt" & y, Type.GetType("System.Decimal"))
            Next
        End If
        rowNew = ds.Tables("TOutstanding").NewRow()
        ' Starts at the month before the picker's month and steps back twelve times. A January
        ' picker in year Y gives "12/(Y-1)" in slot 1 and "01/(Y-1)" in slot 12, with the same
        ' zero-padded MM/yyyy text as the SQL MonthYear.
        dtTime = dpTo.Value.AddMonths(-1)
        For y = 1 To 12
            szMonthYear = dtTime.Month.ToString("00") & "/" & dtTime.Year.ToString
            rowNew("MonthYear" & y) = szMonthYear

            Dim foundrows() As DataRow
            foundrows = ds.Tables(2).Select("MonthYear='" & szMonthYear & "'")
            ' Months without unpaid invoices show 0.
            If foundrows.Length = 0 Then
                rowNew("OutstandingAmt" & y) = 0
            Else
                rowNew("OutstandingAmt" & y) = foundrows(0)("OutstandingAmt")
            End If

            dtTime = dtTime.AddMonths(-1)
        Next
        ds.Tables("TOutstanding").Rows.Add(rowNew)


        Return True
    End Function


End Class
