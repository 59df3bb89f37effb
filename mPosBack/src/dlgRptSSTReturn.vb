''' <summary>
''' Dialog that takes a date range, runs a two-part SQL batch and turns the result into a report
''' DataSet for clsPrintDevRpt. The batch returns the TCompany row plus the server time, then one
''' row of summed gross amount and tax fee over transaction headers in the range. btSch_Click fills
''' four tables from that: TCompany, TTrnDtl, SumSales (formatted totals) and OthersInfo (start and
''' end dates, whole and split into single digits). It then designs or prints the report, depending
''' on a local-machine registry value. btGenerate_Click sets _bGenData first, so the same path
''' builds the data but stops before any report is shown.
''' </summary>
Public Class dlgRptSSTReturn

    ''' <summary>
    ''' When True, btSch_Click returns after building dsData and before creating the report; only
    ''' btGenerate_Click sets it.
    ''' </summary>
    Dim _bGenData As Boolean = False
    ''' <summary>
    ''' String.Format template: {0} and {1} take the formatted range ends and {2} takes extra WHERE
    ''' text. BETWEEN includes both ends, and only headers of type 1 or 7 with a non-zero
    ''' trnhdrTaxFee are summed.
    ''' </summary>
    Dim _szTransactionByDate As String = <a><![CDATA[

    declare @dtTo datetime;
    declare @dtFrom datetime;

    set @dtFrom='{0}';
    set @dtTo='{1}';

    SELECT *, getdate() as Now FROM TCompany;

    SELECT   SUM(trnhdrGrossAmt) as trnhdrGrossAmt, SUM(trnhdrTaxFee) as trnhdrTaxFee
    FROM     TTrnHdr
    WHERE    trnhdrTaxFee<>0 AND (trnhdrCreateDate BETWEEN @dtFrom AND @dtTo) AND (trnhdrType=1 OR trnhdrType=7) {2}
    --GROUP BY trndtlGSTPercent
    --ORDER BY trndtlGSTPercent

         ]]></a>.Value

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDailyClosingReport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Applies the culture change before the date pickers are configured below.
        mdTools.mdChgCulture(Me, GetType(dlgRptSSTReturn))

        ' OK is hidden, so the dialog closes only through Cancel and output comes from btPrint.
        OK_Button.Visible = False
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        dpDueDate.Format = DateTimePickerFormat.Custom
        dpDueDate.CustomFormat = "dd/MM/yyyy"
    End Sub

    ''' <summary>
    ''' Wired to btPrint.Click despite its name; it is also the shared path that btGenerate_Click
    ''' runs.
    ''' </summary>
    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btPrint.Click
        Dim dSst As Decimal
        Dim dTotalxSst As Decimal
        Dim dTotal As Decimal
        Dim row As System.Data.DataRow
        Dim dsData As DataSet
        Dim dsPayDtl As DataSet
        Dim szFlt As String
        Dim szQuery As String
        Dim szExTrx As String = ""

        szExTrx = ""
        dsPayDtl = New DataSet
        ' The receipt-prefix exclusion is added only for one key code and only when gbAlternateRcp
        ' is False. Single quotes are doubled so a prefix such as O'X becomes the literal 'O''X'.
        If clsKeyCode.GetKeyCode() = "C7yR" Then
            If Not mdConst.gbAlternateRcp Then
                szExTrx = "AND trnhdrRcpPrfx<>'" + Replace(mdConst.gszRcpPrefix, "'", "''") + "' "
            End If
        End If
        szFlt = szExTrx

        ' Both ends go through GetDayShiftedTime, True for the start and False for the end, and
        ' are then written as yyyy-MM-dd HH:mm:ss to match the SQL datetime literals.
        szQuery = String.Format(_szTransactionByDate, _
                                Format(clsCommon.GetDayShiftedTime(dpFrom.Value, True), "yyyy-MM-dd HH:mm:ss"), _
                                Format(clsCommon.GetDayShiftedTime(dpTo.Value, False), "yyyy-MM-dd HH:mm:ss"), szFlt)
        mdSqlComm.mdSQLFillData(szQuery, dsPayDtl, Nothing)

        dTotal = 0
        dTotalxSst = 0
        'Build Lineitem columns
        dsData = New DataSet
        dsData.Tables.Add("TCompany")
        ' Copies are merged, so dsData's tables do not share rows with dsPayDtl. Result set 0 is
        ' the company row and result set 1 is the sums row.
        dsData.Tables("TCompany").Merge(dsPayDtl.Tables(0).Copy)

        dsData.Tables.Add("TTrnDtl")
        dsData.Tables("TTrnDtl").Merge(dsPayDtl.Tables(1).Copy)

        dsData.Tables.Add("SumSales")
        dsData.Tables("SumSales").Columns.Add("TotalLineAmt6Percent", Type.GetType("System.String"))
        dsData.Tables("SumSales").Columns.Add("TotalLineAmt0Percent", Type.GetType("System.String"))
        dsData.Tables("SumSales").Columns.Add("TotalGSTAmt", Type.GetType("System.String"))

        row = dsData.Tables("SumSales").NewRow
        ' An aggregate SELECT without GROUP BY returns one row even when nothing matches, so
        ' Rows(0) exists; its sums are then NULL.
        dTotalxSst = mdUtil.mdVal(dsPayDtl.Tables(1).Rows(0).Item("trnhdrGrossAmt"))
        dSst = mdUtil.mdVal(dsPayDtl.Tables(1).Rows(0).Item("trnhdrTaxFee"))
        ' dTotal is never changed after being set to zero, so this column is always "0.00". The
        ' format gives 1234.5 as "1,234.50" and -5 as "-5.00".
        row.Item("TotalLineAmt0Percent") = dTotal.ToString("#,##0.00;-#,##0.00")
        row.Item("TotalLineAmt6Percent") = dTotalxSst.ToString("#,##0.00;-#,##0.00")
        row.Item("TotalGSTAmt") = dSst.ToString("#,##0.00;-#,##0.00")

        dsData.Tables("SumSales").Rows.Add(row)

        'Build OTHER INFORMATION columns
        dsData.Tables.Add("OthersInfo")
        dsData.Tables("OthersInfo").Columns.Add("StartDateFull", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateYear1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateYear2", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateMonth1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateMonth2", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateDay1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("StartDateDay2", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateFull", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateYear1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateYear2", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateMonth1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateMonth2", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateDay1", Type.GetType("System.String"))
        dsData.Tables("OthersInfo").Columns.Add("EndDateDay2", Type.GetType("System.String"))

        row = dsData.Tables("OthersInfo").NewRow
        row("StartDateFull") = Format(dpFrom.Value, "dd/MM/yyyy")

        ' Takes the third and fourth characters of the year, so 2024 gives "2" and "4".
        row("StartDateYear1") = dpFrom.Value.Year.ToString.Substring(2, 1)
        row("StartDateYear2") = dpFrom.Value.Year.ToString.Substring(3, 1)

        ' Pads the month to two digits first, so March gives "03", which splits into "0" and "3".
        row("StartDateMonth1") = dpFrom.Value.Month.ToString("00").Substring(0, 1)
        row("StartDateMonth2") = dpFrom.Value.Month.ToString("00").Substring(1, 1)

        row("StartDateDay1") = dpFrom.Value.Day.ToString("00").Substring(0, 1)
        row("StartDateDay2") = dpFrom.Value.Day.ToString("00").Substring(1, 1)

        'End Date Function
        '----------------------------------------------

        row("EndDateFull") = Format(dpTo.Value, "dd/MM/yyyy")

        row("EndDateYear1") = dpTo.Value.Year.ToString.Substring(2, 1)
        row("EndDateYear2") = dpTo.Value.Year.ToString.Substring(3, 1)

        row("EndDateMonth1") = dpTo.Value.Month.ToString("00").Substring(0, 1)
        row("EndDateMonth2") = dpTo.Value.Month.ToString("00").Substring(1, 1)

        row("EndDateDay1") = dpTo.Value.Day.ToString("00").Substring(0, 1)
        row("EndDateDay2") = dpTo.Value.Day.ToString("00").Substring(1, 1)

        dsData.Tables("OthersInfo").Rows.Add(row)


        ' Generate mode ends here with dsData built but not shown.
        If _bGenData Then
            Exit Sub

        End If
        Dim Rpt As New clsPrintDevRpt

        ' With xmlDesign set to "1", the designer opens and the report is then still printed
        ' through the Else branch below.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then

            Rpt.DevReportDesign(Me, dsData, clsXmlSto.enumXmlStoType.TypeRptSSTReturn)
        End If

        ' Only the fourth argument differs between the two calls: "2" passes False, and every
        ' other value passes True.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            Rpt.DevReportPrint(Me, dsData, clsXmlSto.enumXmlStoType.TypeRptSSTReturn, False, False)
        Else
            Rpt.DevReportPrint(Me, dsData, clsXmlSto.enumXmlStoType.TypeRptSSTReturn, True, False)
        End If

    End Sub


    Private Sub btGenerate_Click(sender As System.Object, e As System.EventArgs)

        _bGenData = True
        ' PerformClick runs btSch_Click synchronously, so it sees _bGenData already True.
        btPrint.PerformClick()
    End Sub


End Class
