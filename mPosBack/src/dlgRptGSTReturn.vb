Public Class dlgRptGSTReturn

    Private _bGenData As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDailyClosingReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgRptGSTReturn))
        ' Only Close is offered, because the dialog's work is done by Print and Generate.
        OK_Button.Visible = False
        dpFrom.Format = DateTimePickerFormat.Custom
        ' A fixed day-month-year display keeps the pickers the same under every culture.
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        dpDueDate.Format = DateTimePickerFormat.Custom
        dpDueDate.CustomFormat = "dd/MM/yyyy"
        ' The box stays hidden until Generate fills it.
        txtGenData.Visible = False
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        Dim sDateValue As String = ""
        Dim sSQL As String
        Dim dsData As New DataSet
        ' Both bounds are written as "yyyy-MM-dd HH:mm:ss" text into the query format string.
        sSQL = String.Format(frmAccGAF._szTransactionByDate, Format(clsCommon.GetDayShiftedTime(dpFrom.Value, True), "yyyy-MM-dd HH:mm:ss"), _
                                                         Format(clsCommon.GetDayShiftedTime(dpTo.Value, False), "yyyy-MM-dd HH:mm:ss"))

        mdSqlComm.mdSQLFillData(sSQL, dsData, Nothing)

        ' Purchase GST also counts AJP and sales GST also counts AJS, which the matching amount
        ' totals leave out, so a tax total can be non-zero with no base amount.
        Dim SubTotalPurchaseAmt As Decimal
        Dim TotalPurchaseGST As Decimal
        Dim TotalSalesAmt As Decimal
        Dim TotalSalesGST As Decimal
        Dim nGSTCodeValue As Decimal

        Dim nRow As DataRow
        Dim dsData4Print As New DataSet

        '8.Total Purchases/Imports for the Taxable Period
        SubTotalPurchaseAmt = mdUtil.mdVal(dsData.Tables(1).Compute("SUM(gdRcvdtlOrgLineAmt)", "gdRcvdtlGSTCode='TX' OR gdRcvdtlGSTCode='IM' OR gdRcvdtlGSTCode='TX-E43' OR gdRcvdtlGSTCode='TX-RE'"))
        '9.Total Goods and Services Tax on Purchases/Imports
        TotalPurchaseGST = mdUtil.mdVal(dsData.Tables(1).Compute("SUM(gdRcvdtlGSTAmt)", "gdRcvdtlGSTCode='TX' OR gdRcvdtlGSTCode='IM' OR gdRcvdtlGSTCode='TX-E43' OR gdRcvdtlGSTCode='TX-RE' OR gdRcvdtlGSTCode='AJP'"))

        '1.Total Sales for the Taxable Period ( including those to registered customers, unregistered customers and cash sales )
        TotalSalesAmt = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='SR' OR trndtlGSTCode='DS'"))
        '2.Total Goods and Services Tax on Sales
        TotalSalesGST = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlGSTAmt)", "trndtlGSTCode='SR' OR trndtlGSTCode='DS' OR trndtlGSTCode='AJS'"))

        dsData4Print.Tables.Add("TCompany")
        dsData4Print.Tables("TCompany").Merge(dsData.Tables(0).Copy)


        dsData4Print.Tables.Add("SumPurchase")
        ' The columns are strings, so the report receives amounts that are already formatted.
        dsData4Print.Tables("SumPurchase").Columns.Add("TotalPurchaseAmt", Type.GetType("System.String"))
        dsData4Print.Tables("SumPurchase").Columns.Add("TotalGSTAmt", Type.GetType("System.String"))
        dsData4Print.Tables("SumPurchase").Columns.Add("SumCodeIS", Type.GetType("System.String"))
        dsData4Print.Tables("SumPurchase").Columns.Add("SumCodeISSuspend", Type.GetType("System.String"))

        nRow = dsData4Print.Tables("SumPurchase").NewRow

        ' "#,##0.00;-#,##0.00" keeps two decimals and a leading minus, for example -1234.5 becomes
        ' "-1,234.50".
        nRow.Item("TotalPurchaseAmt") = SubTotalPurchaseAmt.ToString("#,##0.00;-#,##0.00")
        nRow.Item("TotalGSTAmt") = TotalPurchaseGST.ToString("#,##0.00;-#,##0.00")

        '3.Zero Rated Supplies
        'IS Supplies
        nGSTCodeValue = mdUtil.mdVal(dsData.Tables(1).Compute("SUM(gdRcvdtlOrgLineAmt)", "gdRcvdtlGSTCode='IS'"))
        nRow.Item("SumCodeIS") = nGSTCodeValue.ToString("#,##0.00;-#,##0.00")
        '4.Exempt Supplies
        'no code for exempt in pos
        '5.Total Value of Taringable Purchases 
        'no code for taringable purchases in pos
        '6.Purchases Not Available for Input Tax Credit Under the Major Exporter Scheme
        'no code for major exporter scheme

        '7.Supplies covered under gst suspension scheme
        'no code for gst suspension scheme
        nRow.Item("SumCodeISSuspend") = "0.00"

        dsData4Print.Tables("SumPurchase").Rows.Add(nRow)

        dsData4Print.Tables.Add("SumSales")
        dsData4Print.Tables("SumSales").Columns.Add("TotalSalesAmt", Type.GetType("System.String"))
        dsData4Print.Tables("SumSales").Columns.Add("TotalGSTAmt", Type.GetType("System.String"))
        dsData4Print.Tables("SumSales").Columns.Add("SumCodeZRL", Type.GetType("System.String"))
        dsData4Print.Tables("SumSales").Columns.Add("SumCodeZRE", Type.GetType("System.String"))
        dsData4Print.Tables("SumSales").Columns.Add("SumCodeES", Type.GetType("System.String"))
        dsData4Print.Tables("SumSales").Columns.Add("SumCodeRS", Type.GetType("System.String"))

        nRow = dsData4Print.Tables("SumSales").NewRow

        nRow.Item("TotalSalesAmt") = TotalSalesAmt.ToString("#,##0.00;-#,##0.00")
        nRow.Item("TotalGSTAmt") = TotalSalesGST.ToString("#,##0.00;-#,##0.00")

        '1b.Zero-rated Supplies 'ZRL
        nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ZRL'"))
        nRow.Item("SumCodeZRL") = nGSTCodeValue.ToString("#,##0.00;-#,##0.00")

        '1c.Exempted Supplies 'ZRE
        nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ZRE'"))
        nRow.Item("SumCodeZRE") = nGSTCodeValue.ToString("#,##0.00;-#,##0.00")

        '1d.Total Sales ES
        nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ES' OR trndtlGSTCode='ES43'"))
        nRow.Item("SumCodeES") = nGSTCodeValue.ToString("#,##0.00;-#,##0.00")

        '2a.Total Goods and Services Tax on standard-rated sales including all adjustments RS
        nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='RS'"))
        nRow.Item("SumCodeRS") = nGSTCodeValue.ToString("#,##0.00;-#,##0.00")

        dsData4Print.Tables("SumSales").Rows.Add(nRow)

        dsData4Print.Tables.Add("OthersInfo")
        dsData4Print.Tables("OthersInfo").Columns.Add("StartDate", Type.GetType("System.String"))
        dsData4Print.Tables("OthersInfo").Columns.Add("EndDate", Type.GetType("System.String"))
        dsData4Print.Tables("OthersInfo").Columns.Add("DueDate", Type.GetType("System.String"))
        dsData4Print.Tables("OthersInfo").Columns.Add("GSTAmountPayable", Type.GetType("System.String"))
        dsData4Print.Tables("OthersInfo").Columns.Add("GSTAmountClaimable", Type.GetType("System.String"))

        'OthersInfo
        nRow = dsData4Print.Tables("OthersInfo").NewRow
        ' The report dates use dashes, while the pickers display slashes.
        nRow.Item("StartDate") = Format(dpFrom.Value, "dd-MM-yyyy").ToString
        nRow.Item("EndDate") = Format(dpTo.Value, "dd-MM-yyyy").ToString
        nRow.Item("DueDate") = Format(dpDueDate.Value, "dd-MM-yyyy").ToString
        '11.Total Tax Payable by Comptroller
        If TotalSalesGST = TotalPurchaseGST Then
            nRow.Item("GSTAmountPayable") = "0.00"
            nRow.Item("GSTAmountClaimable") = "0.00"
        ElseIf TotalSalesGST > TotalPurchaseGST Then
            ' Exactly one of payable or claimable is non-zero. For example, sales GST 500.00 and
            ' purchase GST 320.00 give payable 180.00 and claimable 0.00.
            nRow.Item("GSTAmountPayable") = (TotalSalesGST - TotalPurchaseGST).ToString("#,##0.00;-#,##0.00")
            nRow.Item("GSTAmountClaimable") = "0.00"
        ElseIf TotalSalesGST < TotalPurchaseGST Then
            nRow.Item("GSTAmountPayable") = "0.00"
            nRow.Item("GSTAmountClaimable") = (TotalPurchaseGST - TotalSalesGST).ToString("#,##0.00;-#,##0.00")
        End If

        dsData4Print.Tables("OthersInfo").Rows.Add(nRow)

        If _bGenData = True Then
            Dim szLine As String = ""
            ' Fields are positional and each one ends with a pipe, including the last. Inserting
            ' or reordering a field shifts every later field, and the thousands commas do not
            ' collide with the pipe.
            szLine &= TotalSalesAmt.ToString("#,##0.00;-#,##0.00") & "|"
            szLine &= TotalSalesGST.ToString("#,##0.00;-#,##0.00") & "|"
            szLine &= SubTotalPurchaseAmt.ToString("#,##0.00;-#,##0.00") & "|"
            szLine &= TotalPurchaseGST.ToString("#,##0.00;-#,##0.00") & "|"

            szLine &= "0|"
            '1b.Zero-rated Supplies
            nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ZRL'"))
            szLine &= nGSTCodeValue.ToString("#,##0.00;-#,##0.00") & "|"

            '1c.Exempted Supplies 'ZRE
            nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ZRE'"))
            szLine &= nGSTCodeValue.ToString("#,##0.00;-#,##0.00") & "|"

            '1d.Total Sales ES
            nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='ES' OR trndtlGSTCode='ES43'"))
            szLine &= nGSTCodeValue.ToString("#,##0.00;-#,##0.00") & "|"

            '2a.Total Goods and Services Tax on standard-rated sales including all adjustments RS
            nGSTCodeValue = mdUtil.mdVal(dsData.Tables(2).Compute("SUM(trndtlLineAmt)", "trndtlGSTCode='RS'"))
            szLine &= nGSTCodeValue.ToString("#,##0.00;-#,##0.00") & "|"

            '2b.Total Goods and Services Tax on sales made under gst suspension scheme
            nGSTCodeValue = mdUtil.mdVal(dsData.Tables(1).Compute("SUM(gdRcvdtlOrgLineAmt)", "gdRcvdtlGSTCode='IS'"))
            ' This field takes the purchase-side IS amount from Tables(1), the same figure printed
            ' as SumCodeIS.
            szLine &= nGSTCodeValue.ToString("#,##0.00;-#,##0.00") & "|"

            '3.Total Goods and Services Tax relating to pre registration
            szLine &= "0.00|"
            '4.Bad Debt Recovered (Goods and Services Tax)
            szLine &= "0.00|"
            '5.Tax Adjustments (Goods and Services Tax on contra trade (if applicable))
            szLine &= "0.00|"

            '6a.Total value of taxable purchases 
            szLine &= "0|"
            '6b.Goods and Services Tax on purchases where input tax is to be apportioned 
            szLine &= "0.00|"
            ' This literal and the other bare "0" fields are written without decimals, unlike the
            ' "0.00" fields around them.
            szLine &= "0|"
            '7.Bad Debt Relief (Goods and Services Tax)
            szLine &= "0.00|"

            '8a.qualifying Purchases (excluding bad debts relief and capital goods) permissible to claim at 100% 
            szLine &= "0|"
            '8b.Goods and Services Tax on Capital Goods permissible to claim at 100%
            szLine &= "0.00|"
            '9a.Purchases not eligible to claim
            szLine &= "0|"
            '9b.Goods and Services Tax on Purchases not eligible to claim
            szLine &= "0.00|"
            szLine &= "0|"

            '10.Total Tax Payable (Total Tax on Output Less Tax Claimable)
            szLine &= "0.00|"
            '11.Amount payable by GST-registered person
            szLine &= "0.00|"

            txtGenData.Text = szLine
            txtGenData.Visible = True
            ' The flag is reset before returning so that the next Print click prints instead of
            ' generating the data line again.
            _bGenData = False
            Return
        End If

        Dim clsPrint As New clsPrintDevRpt
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            Call clsPrint.DevReportDesign(Me, dsData4Print, clsXmlSto.enumXmlStoType.TypeRptGSTReturn)
        End If
        ' Any value other than "2", including "1" after the design call, takes the Else branch and
        ' prints with the other option.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            Call clsPrint.DevReportPrint(Me, dsData4Print, clsXmlSto.enumXmlStoType.TypeRptGSTReturn, False, False)
        Else
            Call clsPrint.DevReportPrint(Me, dsData4Print, clsXmlSto.enumXmlStoType.TypeRptGSTReturn, True, False)
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _bGenData = True
        ' Generate reuses the Print handler by setting the flag first. PerformClick raises Click
        ' only when btPrint can be selected, so a disabled or hidden Print button leaves the flag
        ' set.
        btPrint.PerformClick()
    End Sub
End Class
