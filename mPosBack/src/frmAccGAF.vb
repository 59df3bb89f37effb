' Builds an audit data set for a chosen date range and lets the user view it, export it and report
' on it. Generating runs one SQL batch that returns a company row, goods-receipt lines and
' sales-transaction lines. GenDataForGAF then reshapes those three result sets into the tables
' loaded from dsGAF.xsd. The Purchase, Supply and LedgerEntry tables are bound to the three grids.
' The form-level _dsGAF is the shared state: XML export writes it as is, grid export reads the
' bound grids, and the report buttons receive flattened copies built by ReportDataSet. Generate
' must run first; before it, grid export and the report buttons stop early.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Public Class frmAccGAF
    ''' <summary>
    ''' Holds the tables defined by dsGAF.xsd. btGenerate_Click clears its rows and reloads the
    ''' schema before GenDataForGAF refills it, and the export and print paths all read from it.
    ''' </summary>
    Dim _dsGAF As New DataSet
    Dim _dtPymMth As New DataTable
    Dim _nAutoCountId As Integer
    ''' <summary>
    ''' Template for String.Format: {0} and {1} receive the start and end as yyyy-MM-dd HH:mm:ss
    ''' text, and BETWEEN includes both ends. Any literal brace added to the SQL would have to be
    ''' doubled. The batch returns three result sets in the order enumDsAC expects: the company row,
    ''' goods-receipt lines with amounts negated where the header line type is 2, and transaction
    ''' lines of types 1, 7, 4 and 8. The left joins keep headers without detail lines as rows whose
    ''' detail columns are null. GenDataForGAF's grouping depends on the ordering by date, receipt
    ''' string and line index.
    ''' </summary>
    Public Shared _szTransactionByDate As String = _
    <a><![CDATA[

declare @dtTo datetime;
declare @dtFrom datetime;

set @dtFrom='{0}';
set @dtTo='{1}';

select *,getdate() as Now from TCompany;

select	TGdRcvHdr.gdRcvhdrDocDate, TGdRcvHdr.gdRcvhdrRcpStr, TGdRcvHdr.gdRcvhdrLineType, TGdRcvDtl.gdRcvdtlIndex, 
		TGdRcvDtl.gdRcvdtlGSTCode, TGdRcvDtl.gdRcvdtlGSTPercent,
		CASE WHEN TGdRcvHdr.gdRcvhdrLineType=2 THEN -1*TGdRcvDtl.gdRcvdtlOrgLineAmt ELSE TGdRcvDtl.gdRcvdtlOrgLineAmt END AS gdRcvdtlOrgLineAmt,
		CASE WHEN TGdRcvHdr.gdRcvhdrLineType=2 THEN -1*TGdRcvDtl.gdRcvdtlGSTLineAmt ELSE TGdRcvDtl.gdRcvdtlGSTLineAmt END AS gdRcvdtlGSTLineAmt,
		CASE WHEN TGdRcvHdr.gdRcvhdrLineType=2 THEN -1*TGdRcvDtl.gdRcvdtlGSTAmt ELSE TGdRcvDtl.gdRcvdtlGSTAmt END AS gdRcvdtlGSTAmt, 
        TCstSpr.cstsprName, TCstSpr.cstsprCmpRegNo, TDocName.docName as gdRcvdtlItemName
from	TGdRcvHdr left join TGdRcvDtl On TGdRcvHdr.gdRcvhdrid=TGdRcvDtl.gdRcvhdrid AND TGdRcvHdr.bchid=TGdRcvDtl.bchid
		LEFT join TDocName On TGdRcvDtl.gdRcvdtlItemNameDocid=TDocName.docnameid AND TGdRcvDtl.bchid=TDocName.bchid
        LEFT join TCstSpr On TGdRcvHdr.Sprid=TCstSpr.cstsprid AND TGdRcvHdr.bchid=TCstSpr.bchid
where	TGdRcvHdr.gdRcvhdrDocDate between @dtFrom and  @dtTo 
order by TGdRcvHdr.gdRcvhdrDocDate, TGdRcvHdr.gdRcvhdrRcpStr, TGdRcvDtl.gdRcvdtlIndex;


select  VTrnHdr.trnhdrCreateDate, VTrnHdr.trnhdrRcpStr, VTrnHdr.trnhdrServiceFee, VTrnHdr.trnhdrType, 
        VTrnHdr.cstDispName, VTrnHdr.cstCmpRegNo,
        VTrnDtl.trndtlIndex, VTrnDtl.Desp1, VTrnDtl.trndtlRcpLineAmt, VTrnDtl.trndtlLineAmt, VTrnDtl.trndtlGSTCode,
        VTrnDtl.trndtlGSTAmt, VTrnDtl.trndtlGSTLineAmt, VTrnDtl.trndtlPropMinusAmt, VTrnDtl.trndtlPropMinusPercent
from    VTrnHdr left join VTrnDtl ON VTrnHdr.trnhdrid=VTrnDtl.trnhdrid and VTrnHdr.bchid=VTrnDtl.bchid
where   VTrnHdr.trnhdrCreateDate between @dtFrom and  @dtTo and VTrnHdr.trnhdrType IN (1,7,4,8)  
order by VTrnHdr.trnhdrCreateDate,VTrnHdr.trnhdrRcpStr,VTrnDtl.trndtlIndex;


     ]]></a>.Value
    ''' <summary>
    ''' Indexes into the filled DataSet by position, so CompanyInfo is 0, Supplier 1 and Customer 2.
    ''' The order of the three select statements in the batch must match these values.
    ''' </summary>
    Private Enum enumDsAC
        CompanyInfo
        Supplier
        Customer
    End Enum
    Private Sub frmPostAcc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(frmAccGAF))

        ' Subtracting Day minus 1 lands on the first of the current month; on the 15th it adds -14
        ' days. The range therefore defaults to month-to-date.
        Me.dateFrom.EditValue = Today.AddDays(0 - (Today.Day - 1))
        Me.dateTo.EditValue = Today

        ' Display format and edit mask are both day-first, so typed and shown dates agree.
        Me.dateFrom.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.dateTo.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.dateFrom.Properties.EditMask = "dd/MM/yyyy"
        Me.dateTo.Properties.EditMask = "dd/MM/yyyy"

        ' The grids only show generated rows; with editing off, the bound tables cannot be changed
        ' from the UI.
        Me.gvPurchases.OptionsBehavior.ReadOnly = True
        Me.gvPurchases.OptionsBehavior.Editable = False
        Me.gvSupplies.OptionsBehavior.ReadOnly = True
        Me.gvSupplies.OptionsBehavior.Editable = False
        Me.gvLedger.OptionsBehavior.ReadOnly = True
        Me.gvLedger.OptionsBehavior.Editable = False

        ' These five strings must match the comparisons in btExport_Click_1 exactly.
        Me.cbExport.Properties.Items.Add("CSV")
        Me.cbExport.Properties.Items.Add("PDF")
        Me.cbExport.Properties.Items.Add("Text")
        Me.cbExport.Properties.Items.Add("XLS")
        Me.cbExport.Properties.Items.Add("XLSX")
        ' Disabling the text editor limits the combo to the listed items, so no other text can
        ' reach the export branches.
        CType(Me.cbExport.Properties, RepositoryItemComboBox).TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' glUsrRptLevel is treated as a bit set: a nonzero And with a flag converts to True, and
        ' zero converts to False.
        btReportManage.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport
        btReportDesign.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport
        If glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport Then
            lbExport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.cbExport.Visible = True
            Me.btExport.Visible = True
        Else
            lbExport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.cbExport.Visible = False
            Me.btExport.Visible = False
        End If


    End Sub
    ''' <summary>
    ''' Loads the table layout from dsGAF.xsd, a relative path resolved against the current working
    ''' directory. On failure it logs the error and closes the form.
    ''' </summary>
    Private Sub InitSchema()
        Try
            _dsGAF.ReadXmlSchema("dsGAF.xsd")
        Catch ex As Exception
            mdLogException(ex, True, True, "InitSchema")
            Me.Close()
            Exit Sub
        End Try
    End Sub
    Private Sub btGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerate.Click
        Dim dsSrc As New DataSet
        Dim dt As New DataTable
        Dim szSQL As String = ""

        mdWait(True)
        ' Clear must come before GenDataForGAF because every section only adds rows; without it, a
        ' second Generate would stack new rows on top of the previous run's rows.
        _dsGAF.Clear()
        InitSchema()
        Try
            ' Only the date part of each picker is passed through clsCommon.GetDayShiftedTime,
            ' with True for the start and False for the end. The window queried is whatever that
            ' method derives for the two picked days.
            szSQL = String.Format(_szTransactionByDate, Format(clsCommon.GetDayShiftedTime(dateFrom.DateTime.Date, True), "yyyy-MM-dd HH:mm:ss"), _
                                                        Format(clsCommon.GetDayShiftedTime(dateTo.DateTime.Date, False), "yyyy-MM-dd HH:mm:ss"))
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Jumping to finished undoes the mdWait(True) above even when formatting fails.
            GoTo finished
        End Try
        ' dsSrc receives the three result sets as tables 0 to 2, which GenDataForGAF reads by
        ' position through enumDsAC.
        mdSQLFillData(szSQL, dsSrc, Nothing)
        GenDataForGAF(dsSrc)

        ' Only the detail tables are bound. Companies, Company, Purchases, Supplies and Footer
        ' stay in _dsGAF for XML export, and Company and Footer are also used by the reports.
        Me.gcPurchases.DataSource = _dsGAF.Tables("Purchase")
        Me.gcSupplies.DataSource = _dsGAF.Tables("Supply")
        Me.gcLedger.DataSource = _dsGAF.Tables("LedgerEntry")

        Me.tabMain.SelectedTabPageName = "tabSupply"


finished:
        mdWait(False)


    End Sub
    ''' <summary>
    ''' Fills _dsGAF from the three source tables in order: company, purchases, supplies, then a
    ''' footer computed from what was added. Each section has its own Try, so a failure is logged
    ''' and leaves that section partly filled while later sections still run. The footer then totals
    ''' whatever rows exist.
    ''' </summary>
    Private Sub GenDataForGAF(ByVal ds As DataSet)
        Dim dr As DataRow
        Dim dc As DataRow
        Dim df As DataRow
        Dim lCurRow As Integer
        Dim lTrigRow As Integer
        Dim szCurRcpStr As String
        Dim x As Integer

        ' Only the first company row is used. The Companies row and the Company row both carry
        ' Companies_Id 1, the value linking them, and null registration and GST numbers become
        ' empty strings. The period dates are the picker dates, not the shifted times used in the
        ' query.
        If ds.Tables(enumDsAC.CompanyInfo).Rows.Count > 0 Then
            Try
                dr = _dsGAF.Tables("Companies").NewRow
                dr("Companies_Id") = 1
                _dsGAF.Tables("Companies").Rows.Add(dr)

                dr = _dsGAF.Tables("Company").NewRow
                dr("BusinessName") = ds.Tables(enumDsAC.CompanyInfo)(0).Item("cmpActComName")
                dr("BusinessRN") = If(IsDBNull(ds.Tables(enumDsAC.CompanyInfo)(0).Item("cmpRegNo")), "", ds.Tables(enumDsAC.CompanyInfo)(0).Item("cmpRegNo"))
                dr("GSTNumber") = If(IsDBNull(ds.Tables(enumDsAC.CompanyInfo)(0).Item("cmpGSTNo")), "", ds.Tables(enumDsAC.CompanyInfo)(0).Item("cmpGSTNo"))
                dr("PeriodStart") = Me.dateFrom.DateTime.Date
                dr("PeriodEnd") = Me.dateTo.DateTime.Date
                dr("GAFCreationDate") = Today
                dr("ProductVersion") = "Fenleria mPos v1.0"
                dr("GAFVersion") = "GAFv1.0.0"
                dr("Companies_Id") = 1
                _dsGAF.Tables("Company").Rows.Add(dr)
            Catch ex As Exception
                mdLogException(ex, True, True, "Insert Company Information")
            End Try
        End If


        ' Each receipt line gives one Purchases row and one Purchase row that share Purchases_Id.
        ' That id equals the 0-based source row index, so ids run 0, 1, 2 and follow the query
        ' order.
        If ds.Tables(enumDsAC.Supplier).Rows.Count > 0 Then
            Try
                For lCurRow = 0 To ds.Tables(enumDsAC.Supplier).Rows.Count - 1
                    df = _dsGAF.Tables("Purchases").NewRow
                    df("Purchases_Id") = lCurRow
                    _dsGAF.Tables("Purchases").Rows.Add(df)

                    df = _dsGAF.Tables("Purchase").NewRow
                    df("SupplierName") = ds.Tables(enumDsAC.Supplier)(lCurRow).Item("cstsprName")
                    df("SupplierBRN") = If(IsDBNull(ds.Tables(enumDsAC.Supplier)(lCurRow).Item("cstsprCmpRegNo")), "", ds.Tables(enumDsAC.Supplier)(lCurRow).Item("cstsprCmpRegNo"))
                    df("InvoiceDate") = ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvhdrDocDate")
                    df("InvoiceNumber") = ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvhdrRcpStr")
                    df("ImportDeclarationNo") = ""
                    df("LineNumber") = ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlIndex")
                    df("ProductDescription") = ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlItemName")
                    ' Amounts arrive already negated by the SQL for line type 2 receipts, so these
                    ' values sum to net totals in the footer.
                    df("PurchaseValueMYR") = mdVal(ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlOrgLineAmt"))
                    df("GSTValueMYR") = mdVal(ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlGSTAmt"))
                    df("TaxCode") = If(IsDBNull(ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlGSTCode")), "", ds.Tables(enumDsAC.Supplier)(lCurRow).Item("gdRcvdtlGSTCode"))
                    df("FCYCode") = ""
                    df("PurchaseFCY") = 0
                    df("GSTFCY") = 0
                    df("Purchases_Id") = lCurRow
                    _dsGAF.Tables("Purchase").Rows.Add(df)
                Next
            Catch ex As Exception
                mdLogException(ex, True, True, "Insert Purchases")
            End Try
        End If

        ' Each transaction line gives one Supplies row and one Supply row that share Supplies_Id.
        ' Each receipt with a positive trnhdrServiceFee also gets one extra Service Fees line
        ' after its last item. Rows are grouped by runs of equal trnhdrRcpStr, which relies on the
        ' query ordering, and szCurRcpStr tracks the receipt of the run in progress.
        If ds.Tables(enumDsAC.Customer).Rows.Count > 0 Then
            ' Seeded from row 0 even if that row has no detail line; the step-back below copes
            ' with that case.
            szCurRcpStr = ds.Tables(enumDsAC.Customer)(0).Item("trnhdrRcpStr")
            x = 0
            Try
                For lCurRow = 0 To ds.Tables(enumDsAC.Customer).Rows.Count - 1
                    ' A null line index marks a transaction header that the left join returned
                    ' without any detail row. Such a row adds no line, and its service fee is
                    ' never emitted.
                    If ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlIndex") Is DBNull.Value Then Continue For
                    ' Ids are one past the current maximum, so regular lines and fee lines share
                    ' one increasing sequence.
                    x = mdVal(_dsGAF.Tables("Supplies").Compute("MAX(Supplies_Id)", "")) + 1
                    If szCurRcpStr = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrRcpStr") Then
                        dc = _dsGAF.Tables("Supplies").NewRow
                        dc("Supplies_Id") = x
                        _dsGAF.Tables("Supplies").Rows.Add(dc)

                        dc = _dsGAF.Tables("Supply").NewRow
                        dc("CustomerName") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName"))
                        dc("CustomerBRN") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo"))
                        dc("InvoiceDate") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrCreateDate")
                        dc("InvoiceNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrRcpStr")
                        dc("LineNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlIndex")
                        dc("ProductDescription") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("Desp1")
                        dc("SupplyValueMYR") = mdVal(ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlLineAmt"))
                        dc("GSTValueMYR") = mdVal(ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlGSTAmt"))
                        dc("TaxCode") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlGSTCode")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlGSTCode"))
                        dc("Country") = ""
                        dc("FCYCode") = ""
                        dc("SupplyFCY") = 0
                        dc("GSTFCY") = 0
                        dc("Supplies_Id") = x
                        _dsGAF.Tables("Supply").Rows.Add(dc)


                        ' IsLastDetailRow checks the rest of the whole table, so it is true only
                        ' for the final detail line overall. The last receipt has no following row
                        ' to trigger the change branch, so its fee is emitted here instead.
                        If IsLastDetailRow(ds.Tables(enumDsAC.Customer), lCurRow) Then
                            If ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrServiceFee") > 0 Then
                                x = mdVal(_dsGAF.Tables("Supplies").Compute("MAX(Supplies_Id)", "")) + 1
                                dc = _dsGAF.Tables("Supplies").NewRow
                                dc("Supplies_Id") = x
                                _dsGAF.Tables("Supplies").Rows.Add(dc)

                                dc = _dsGAF.Tables("Supply").NewRow
                                dc("CustomerName") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName"))
                                dc("CustomerBRN") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo"))
                                dc("InvoiceDate") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrCreateDate")
                                dc("InvoiceNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrRcpStr")
                                ' The fee line number continues one past the receipt's last item
                                ' index; for example, items 1 to 3 give a fee line numbered 4.
                                dc("LineNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlIndex") + 1
                                ' Fee lines carry tax code SR with zero GST, and the header fee
                                ' goes into SupplyValueMYR.
                                dc("ProductDescription") = "Service Fees"
                                dc("SupplyValueMYR") = mdVal(ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrServiceFee"))
                                dc("GSTValueMYR") = 0
                                dc("TaxCode") = "SR"
                                dc("Country") = ""
                                dc("FCYCode") = ""
                                dc("SupplyFCY") = 0
                                dc("GSTFCY") = 0
                                dc("Supplies_Id") = x
                                _dsGAF.Tables("Supply").Rows.Add(dc)

                            End If
                        End If
                    Else
                        ' Step back past header rows without detail lines to the previous
                        ' receipt's last detail line.
                        lTrigRow = lCurRow
                        ' Do...Loop While decrements at least once, so the search starts at the
                        ' row before the trigger. lCurRow reaches -1 when no earlier row has a
                        ' detail line, for example when row 0 is a detail-less header.
                        Do
                            lCurRow = lCurRow - 1
                        Loop While lCurRow >= 0 AndAlso ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlIndex") Is DBNull.Value
                        ' AndAlso keeps row -1 from being read. The fee belongs to the previous
                        ' receipt, whose header values repeat on its last detail row, so every
                        ' field is taken from that row.
                        If lCurRow >= 0 AndAlso ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrServiceFee") > 0 Then
                            dc = _dsGAF.Tables("Supplies").NewRow
                            ' x was computed for the trigger row but nothing has used it yet, so
                            ' the fee line takes it; the trigger row gets the next id on its
                            ' second pass.
                            dc("Supplies_Id") = x
                            _dsGAF.Tables("Supplies").Rows.Add(dc)

                            dc = _dsGAF.Tables("Supply").NewRow
                            dc("CustomerName") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstDispName"))
                            dc("CustomerBRN") = If(IsDBNull(ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo")), "", ds.Tables(enumDsAC.Customer)(lCurRow).Item("cstCmpRegNo"))
                            dc("InvoiceDate") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrCreateDate")
                            dc("InvoiceNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrRcpStr")
                            dc("LineNumber") = ds.Tables(enumDsAC.Customer)(lCurRow).Item("trndtlIndex") + 1
                            dc("ProductDescription") = "Service Fees"
                            dc("SupplyValueMYR") = mdVal(ds.Tables(enumDsAC.Customer)(lCurRow).Item("trnhdrServiceFee"))
                            dc("GSTValueMYR") = 0
                            dc("TaxCode") = "SR"
                            dc("Country") = ""
                            dc("FCYCode") = ""
                            dc("SupplyFCY") = 0
                            dc("GSTFCY") = 0
                            dc("Supplies_Id") = x
                            _dsGAF.Tables("Supply").Rows.Add(dc)
                        End If
                        ' lTrigRow is the row that triggered the change. Resuming just before it
                        ' makes the next pass match it.
                        szCurRcpStr = ds.Tables(enumDsAC.Customer)(lTrigRow).Item("trnhdrRcpStr")
                        ' Example with rows A1, A2, B1, where receipt A has a fee of 5: A1 gets id
                        ' 1 and A2 id 2. B1 fails the match, so the step-back finds A2 and adds
                        ' A's fee as id 3 with line number A2 plus 1. The loop then returns to B1,
                        ' which now matches and gets id 4.
                        lCurRow = lTrigRow - 1
                    End If
                Next
            Catch ex As Exception
                mdLogException(ex, True, True, "Insert Supplies")
            End Try
        End If
     
        ' Totals cover every Purchase and Supply row, fee lines included, and each count counts
        ' the non-null ids. Ledger totals are fixed at zero because no code in this form adds
        ' LedgerEntry rows.
        Try
            df = _dsGAF.Tables("Footer").NewRow
            df("TotalPurchaseCount") = mdVal(_dsGAF.Tables("Purchase").Compute("Count(Purchases_Id)", ""))
            df("TotalPurchaseAmount") = mdVal(_dsGAF.Tables("Purchase").Compute("SUM(PurchaseValueMYR)", ""))
            df("TotalPurchaseAmountGST") = mdVal(_dsGAF.Tables("Purchase").Compute("SUM(GSTValueMYR)", ""))
            df("TotalSupplyCount") = mdVal(_dsGAF.Tables("Supply").Compute("Count(Supplies_Id)", ""))
            df("TotalSupplyAmount") = mdVal(_dsGAF.Tables("Supply").Compute("SUM(SupplyValueMYR)", ""))
            df("TotalSupplyAmountGST") = mdVal(_dsGAF.Tables("Supply").Compute("SUM(GSTValueMYR)", ""))
            df("TotalLedgerCount") = 0
            df("TotalLedgerDebit") = 0
            df("TotalLedgerCredit") = 0
            df("TotalLedgerBalance") = 0
            _dsGAF.Tables("Footer").Rows.Add(df)
        Catch ex As Exception
            mdLogException(ex, True, True, "Insert Footer")
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when no row after lRow has a non-null trndtlIndex, meaning only detail-less
    ''' headers or nothing follow. For the table's last row the loop is empty and the result is
    ''' True.
    ''' </summary>
    Private Function IsLastDetailRow(ByVal dt As DataTable, ByVal lRow As Integer) As Boolean
        For i As Integer = lRow + 1 To dt.Rows.Count - 1
            If dt.Rows(i).Item("trndtlIndex") IsNot DBNull.Value Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Writes every table of _dsGAF to the chosen file; WriteXml with a file name and no mode
    ''' writes data only, without the inline schema. Cancelling the dialog writes nothing.
    ''' </summary>
    Private Sub ExportToXML()
        Dim szFileName As String = ""
        Dim ofdFileDlg As New SaveFileDialog

        ofdFileDlg.DefaultExt = "*.xml"
        ofdFileDlg.Filter = "XML File|*.xml"
        ofdFileDlg.InitialDirectory = clsCommon.GetTmpFolder()
        ofdFileDlg.FileName = "GAF.xml"
        If ofdFileDlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        szFileName = ofdFileDlg.FileName

        _dsGAF.WriteXml(szFileName)
    End Sub
    Private Sub btExportXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExportXml.Click
        ExportToXML()
    End Sub
    
    ''' <summary>
    ''' Exports whichever grid sits on the selected tab, in the format picked in cbExport.
    ''' </summary>
    Private Sub btExport_Click_1(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim gcExport As DevExpress.XtraGrid.GridControl
        Dim ofdFileDlg As SaveFileDialog

        If Me.tabMain.SelectedTabPageName = "tabPurchase" Then
            gcExport = Me.gcPurchases
        ElseIf Me.tabMain.SelectedTabPageName = "tabSupply" Then
            gcExport = Me.gcSupplies
        ElseIf Me.tabMain.SelectedTabPageName = "tabLedger" Then
            gcExport = Me.gcLedger
        Else
            Exit Sub
        End If

        ' Before Generate the DataSource is Nothing, and with no rows there is nothing to write,
        ' so both cases return silently.
        If CType(gcExport.DataSource, DataTable) Is Nothing Then Exit Sub
        If CType(gcExport.DataSource, DataTable).Rows.Count = 0 Then Exit Sub

        ofdFileDlg = New SaveFileDialog
        ' An empty combo matches no branch, so the button does nothing until a format is chosen.
        If Me.cbExport.Text = "CSV" Then
            ofdFileDlg.RestoreDirectory = False
            ofdFileDlg.DefaultExt = "*.csv"
            ofdFileDlg.Filter = "CSV File|*.csv"
            If ofdFileDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szFilePathName As String = ofdFileDlg.FileName
            gcExport.ExportToCsv(szFilePathName)
        ElseIf Me.cbExport.Text = "PDF" Then
            ofdFileDlg.RestoreDirectory = False
            ofdFileDlg.DefaultExt = "*.PDF"
            ofdFileDlg.Filter = "PDF File|*.PDF"
            If ofdFileDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szFilePathName As String = ofdFileDlg.FileName
            gcExport.ExportToPdf(szFilePathName)
        ElseIf Me.cbExport.Text = "Text" Then
            ofdFileDlg.RestoreDirectory = False
            ofdFileDlg.DefaultExt = "*.TXT"
            ofdFileDlg.Filter = "TXT File|*.TXT"
            If ofdFileDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szFilePathName As String = ofdFileDlg.FileName
            gcExport.ExportToText(szFilePathName)
        ElseIf Me.cbExport.Text = "XLS" Then
            ofdFileDlg.RestoreDirectory = False
            ofdFileDlg.DefaultExt = "*.XLS"
            ofdFileDlg.Filter = "XLS File|*.XLS"
            If ofdFileDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szFilePathName As String = ofdFileDlg.FileName
            gcExport.ExportToXls(szFilePathName)
        ElseIf Me.cbExport.Text = "XLSX" Then
            ofdFileDlg.RestoreDirectory = False
            ofdFileDlg.DefaultExt = "*.XLSX"
            ofdFileDlg.Filter = "XLSX File|*.XLSX"
            If ofdFileDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szFilePathName As String = ofdFileDlg.FileName
            gcExport.ExportToXlsx(szFilePathName)
        End If

    End Sub
    ''' <summary>
    ''' Builds a separate DataSet with only Company, Purchase, Supply, LedgerEntry and Footer. Each
    ''' table gets columns added by name and type, then a merge of a copy of the source rows. The
    ''' report therefore sees five flat tables, and changes made to them do not reach _dsGAF.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim i As Integer

        mdWait(True)

        '-------------------------Company-------------------------------
        ds.Tables.Add("Company")
        For i = 0 To _dsGAF.Tables("Company").Columns.Count - 1
            ds.Tables("Company").Columns.Add(_dsGAF.Tables("Company").Columns(i).ColumnName, _dsGAF.Tables("Company").Columns(i).DataType)
        Next
        ds.Tables("Company").Merge(_dsGAF.Tables("Company").Copy)

        '-------------------------Purchase-------------------------------
        ds.Tables.Add("Purchase")
        For i = 0 To _dsGAF.Tables("Purchase").Columns.Count - 1
            ds.Tables("Purchase").Columns.Add(_dsGAF.Tables("Purchase").Columns(i).ColumnName, _dsGAF.Tables("Purchase").Columns(i).DataType)
        Next
        ds.Tables("Purchase").Merge(_dsGAF.Tables("Purchase").Copy)

        '-------------------------Supply-------------------------------
        ds.Tables.Add("Supply")
        For i = 0 To _dsGAF.Tables("Supply").Columns.Count - 1
            ds.Tables("Supply").Columns.Add(_dsGAF.Tables("Supply").Columns(i).ColumnName, _dsGAF.Tables("Supply").Columns(i).DataType)
        Next
        ds.Tables("Supply").Merge(_dsGAF.Tables("Supply").Copy)

        '-------------------------LedgerEntry-------------------------------
        ds.Tables.Add("LedgerEntry")
        For i = 0 To _dsGAF.Tables("LedgerEntry").Columns.Count - 1
            ds.Tables("LedgerEntry").Columns.Add(_dsGAF.Tables("LedgerEntry").Columns(i).ColumnName, _dsGAF.Tables("LedgerEntry").Columns(i).DataType)
        Next
        ds.Tables("LedgerEntry").Merge(_dsGAF.Tables("LedgerEntry").Copy)

        '-------------------------Footer-------------------------------
        ds.Tables.Add("Footer")
        For i = 0 To _dsGAF.Tables("Footer").Columns.Count - 1
            ds.Tables("Footer").Columns.Add(_dsGAF.Tables("Footer").Columns(i).ColumnName, _dsGAF.Tables("Footer").Columns(i).DataType)
        Next
        ds.Tables("Footer").Merge(_dsGAF.Tables("Footer").Copy)

        mdWait(False)
        Return ds

    End Function
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click

        ' Tables.Count is 0 only before the schema has loaded. Clear keeps the tables, so after
        ' any Generate this check passes even when there are no rows.
        If _dsGAF.Tables.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), 48)
            Exit Sub
        End If

        Dim rpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptGSTAuditFile, 0)

        If rpt.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If

        ' Run receives a freshly built copy from ReportDataSet on each click.
        rpt.Run(ReportDataSet)


    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Same guard as design: it only catches the case where no schema has been loaded yet.
        If _dsGAF.Tables.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), 48)
            Exit Sub
        End If

        Dim rpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptGSTAuditFile, 0)

        If rpt.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        Dim prtRptGAF As DevExpress.XtraReports.UI.XtraReport = rpt.LoadRpt
        ' The loaded layout is bound to the flattened copy, whose table names match those in
        ' _dsGAF.
        prtRptGAF.DataSource = ReportDataSet()
        prtRptGAF.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptGSTAuditFile)
        ' The manage dialog opens only when at least one stored report of this type exists;
        ' otherwise the click does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlgSel As New dlgRptSelect
            dlgSel._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptGSTAuditFile
            dlgSel._dsXmlSto = dsXmlSto
            dlgSel._Action = dlgRptSelect.enumAction.Manage
            If dlgSel.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        End If

    End Sub

End Class
