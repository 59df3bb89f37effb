Imports Xunit

' Printing from the POS screens: the receipt of a cash sale, the F&B bill and the kitchen ticket go to
' the shop's printers through the program's own print path (clsPrintShare, clsPrintPOS). The printer
' is the CUPS PDF queue made the default printer (README); each test reads the PDF it printed back as
' text (pdftotext).
Public Class PrintingTests

    ' The default printer: the PDF queue.
    Private Shared ReadOnly Printer As String = New Drawing.Printing.PrinterSettings().PrinterName

    ' This PC's receipt printer, as the back office's Advance Setting saves it (piType 1 for this PC).
    Friend Shared Sub SetReceiptPrinter()
        mdSqlComm.mdSQLFillParam(" INSERT INTO TPntInfo(piType,piPCName,piDevName,piCCPort) VALUES(@p0,@p1,@p2,N'') ", CInt(enumPntDrw.RcpPnt), Environment.MachineName, Printer)
    End Sub

    ' The back office's Advance Setting saved with OK after setup, the document prefixes it requires filled in.
    Friend Shared Sub SaveAdvSetting(ByVal setup As Action(Of Global.mPosBack.dlgAdvSetting))
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Assert.True(Global.mPosBack.mdLogon.DoLogon("1234"))
        Using dlg As New Global.mPosBack.dlgAdvSetting
            Assert.Empty(RunJob(Sub() dlg.ShowDialog(), Answer(Sub(d As Global.mPosBack.dlgAdvSetting)
                                                                   d.txtDocPrefixRcp.Text = "R"
                                                                   d.txtDocPrefixReturnSales.Text = "RS"
                                                                   d.txtDocPrefixDeposit.Text = "DP"
                                                                   setup(d)
                                                                   d.OK_Button.PerformClick()
                                                               End Sub)))
        End Using
    End Sub

    ' A retail shop (start-up type POS_RetailBarcode) on a database of its own with a stock item and
    ' this PC's receipt printer, the cashier logged in: its retail screen.
    Private Shared Function RetailShop(ByVal szDBName As String, ByVal szCode As String, ByVal szName As String, ByVal decPrice As Decimal) As frmMainRetail
        StartPos(szDBName, enumStartUpType.POS_RetailBarcode)
        AddStockItem(szCode, szName, decPrice)
        SetReceiptPrinter()
        LogIn("1234")
        Return _fOrder_Retail
    End Function

    <Fact>
    Public Sub ReceiptPrintsItemsTotalTenderedAndChange()
        Dim f As frmMainRetail = RetailShop("mPosPrintReceiptTest", "9555011", "Nasi Lemak", 6.5D)
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Dim lstMsg = SellForCash(f, "2+9555011", "20")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim szText As String = PrintedTexts(dtFrom, 1).DefaultIfEmpty("").First()
        Assert.Contains("RECEIPT", szText)
        Assert.Contains("Nasi Lemak 13.00", szText)
        Assert.Contains("13.00", szText.Substring(szText.IndexOf("Total")))
        Assert.Contains("Tendered: 20.00", szText)
        Assert.Contains("Change: 7.00", szText)
    End Sub

    ' On A4 paper (Advance Setting's Receipt Paper Type, written as that screen saves it) the receipt
    ' prints through the stored Receipt layout, which the back office's Print Receipt uses too: the
    ' default layout the update pass imports from beside the program.
    <Fact>
    Public Sub A4ReceiptLabelsItsDateAndTableOnce()
        StartPos("mPosPrintA4Test", enumStartUpType.POS_RetailBarcode)
        AddStockItem("9555013", "Teh Tarik", 2.5D)
        SetReceiptPrinter()
        mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=@p0 WHERE comid=@p1 ", CInt(enumReceiptPaperType.A4PaperDirectPrint), CInt(enumTCommon.ReceiptPaperType))
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        LogIn("1234")
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Try
            Dim lstMsg = SellForCash(_fOrder_Retail, "9555013", "5")
            Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Finally
            gReceiptPaperType = enumReceiptPaperType.ThermalPaper
        End Try
        Dim szText As String = PrintedTexts(dtFrom, 1, "Teh Tarik").DefaultIfEmpty("").First()
        Assert.Matches("(?m)^ ?Date: \d\d/\d\d/\d{4} ", szText)
        Assert.Matches("(?m)^ ?Table: -1$", szText)
    End Sub

    ' With the loyalty programme on (Advance Setting's Loyalty tab: Active and a merchant code, which it
    ' saves in TCommon 62) the receipt still prints: this PC's copy is not activated, so without points.
    <Fact>
    Public Sub ReceiptPrintsWithTheLoyaltyProgrammeOn()
        Dim f As frmMainRetail = RetailShop("mPosPrintLoyaltyTest", "9555016", "Teh O", 2.5D)
        mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=1, comString=@p0 WHERE comid=62 ", "L1")
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Dim lstMsg = SellForCash(f, "9555016", "5")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Single(PrintedTexts(dtFrom, 1, "Teh O 2.50"))
    End Sub

    ' A card sale: its receipt goes on past the payment line, to the footer a cash receipt ends with.
    <Fact>
    Public Sub CardReceiptPrintsWhole()
        Dim f As frmMainRetail = RetailShop("mPosPrintCardTest", "9555013", "Roti Canai", 3.5D)
        f.txtBarcode.Text = "9555013"
        f.btFormReturn.PerformClick()
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Dim lstMsg = PaymentTests.Pay(f, Sub(d) PaymentTests.PickType(d, "Credit Card"))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim szText As String = PrintedTexts(dtFrom, 1, "Roti Canai").DefaultIfEmpty("").First()
        Assert.Contains("Credit Card : 4111 : 3.50", szText)
        Assert.Contains("Power by", szText.Substring(szText.IndexOf("Credit Card")))
    End Sub

    ' Invoices the retail screen's lines to the new database's one customer, CASH; with bPrint, prints
    ' the invoice's preview before closing it. Returns the messages shown.
    Private Shared Function Invoice(ByVal f As frmMainRetail, Optional ByVal bPrint As Boolean = False) As List(Of String)
        Return RunJob(Sub() f.btInvoice.PerformClick(),
                      Answer(Sub(d As dlgCstListSel)
                                 d.dgLV.Rows(0).Selected = True
                                 d.OK_Button.PerformClick()
                             End Sub),
                      Answer(Sub(fPreview As Form)
                                 If fPreview.Text <> "Preview" Then Return
                                 If bPrint Then fPreview.Controls.OfType(Of ToolStrip).Single().Items(0).PerformClick()
                                 fPreview.Close()
                             End Sub))
    End Function

    ' The invoice's A4 copy (the stored Receipt layout) names the invoice's number and its customer.
    <Fact>
    Public Sub InvoicePrintsItsNumberAndCustomer()
        Dim f As frmMainRetail = RetailShop("mPosPrintInvoiceTest", "9555021", "Claw Hammer", 29.9D)
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        f.txtBarcode.Text = "9555021"
        f.btFormReturn.PerformClick()
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Assert.Empty(Invoice(f, True))
        Dim szText As String = PrintedTexts(dtFrom, 1, "Claw Hammer").DefaultIfEmpty("").First()
        Assert.Contains(CStr(SqlValue(" SELECT trnhdrRcpStr FROM TTrnHdr ")), szText)
        Assert.Contains(CStr(SqlValue(" SELECT c.cstDispName FROM TTrnHdr h JOIN TCst c ON c.cstid=h.cstid ")), szText)
    End Sub

    ' Close Cash after a cash sale and an invoice at the POS: the slip takes the unpaid invoice off the
    ' sales, as the screen leaves it out of the cash, so both show no difference for the counted drawer.
    <Fact>
    Public Sub CloseCashSlipShowsTheScreensDifference()
        Dim f As frmMainRetail = RetailShop("mPosPrintCloseTest", "9555014", "Kopi", 10D)
        AddStockItem("9555015", "Kuih", 5.9D)
        TillTests.OpenChr(enumChrType.TypeOpen, "100", "")
        Assert.Empty(SellForCash(f, "9555014", "10"))
        f.txtBarcode.Text = "9555015"
        f.btFormReturn.PerformClick()
        Assert.Empty(Invoice(f))
        Dim dtFrom As DateTime = Now
        Dim szSummary As String = TillTests.CloseCash(f, 11, 8)(1) ' one 100 and one 10 note
        Dim szSlip As String = PrintedTexts(dtFrom, 1, "Closing Cash").DefaultIfEmpty("").First()
        Assert.Contains(mdTools.mdGetLangString("Global", "TotalDifferent") & "0.00", szSummary)
        Assert.Contains("- Invoice: 5.90", szSlip)
        Assert.Contains("Cash Over (+) / Short (-) 0.00", szSlip)
    End Sub

    ' End Of Day after cash sales of 65.60, a card sale of 9.40, an invoice of 10.30 and a credit note
    ' of 4.40 on it refunded in cash (the back office's Credit Note List → New): the Cash Sales Audit
    ' counts the credit note once, the cash taken less the cash paid back.
    <Fact>
    Public Sub EndOfDaySlipCountsACreditNoteRefundedInCashOnce()
        Dim f As frmMainRetail = RetailShop("mPosPrintEodTest", "9555017", "Nasi Briyani", 16.4D)
        AddStockItem("9555018", "Roti John", 9.4D)
        AddStockItem("9555019", "Kuih", 5.9D)
        Dim nTeh As Integer = AddStockItem("9555020", "Teh", 4.4D)
        TillTests.OpenChr(enumChrType.TypeOpen, "100", "")
        Assert.Empty(SellForCash(f, "4+9555017", "65.60"))
        f.txtBarcode.Text = "9555018"
        f.btFormReturn.PerformClick()
        Assert.Empty(PaymentTests.Pay(f, Sub(d) PaymentTests.PickType(d, "Credit Card")))
        For Each szCode As String In {"9555019", "9555020"}
            f.txtBarcode.Text = szCode
            f.btFormReturn.PerformClick()
        Next
        Assert.Empty(Invoice(f))
        ' The back office, on the shop's database, logged in as its log-in does.
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Assert.True(Global.mPosBack.mdLogon.DoLogon("1234"))
        Dim szSlip As String = CreditNoteThenEndOfDay(f, nTeh)
        Assert.Contains("= Cash Sales: 61.20", szSlip)
    End Sub

    ' End Of Day after an invoice of 10.30 and a credit note of 4.40 on it (the back office's Credit Note
    ' List → New), their prefixes set in Advance Setting: the slip's Transaction Listing lists the credit
    ' note with the invoices and nets it in their total.
    <Fact>
    Public Sub EndOfDaySlipListsACreditNoteWithTheInvoices()
        Dim f As frmMainRetail = RetailShop("mPosPrintEodCnTest", "9555019", "Kuih", 5.9D)
        Dim nTeh As Integer = AddStockItem("9555020", "Teh", 4.4D)
        SaveAdvSetting(Sub(d)
                           d.txtDocPrefixInvoice.Text = "IV"
                           d.txtDocPrefixCN.Text = "CN"
                       End Sub)
        TillTests.OpenChr(enumChrType.TypeOpen, "100", "")
        For Each szCode As String In {"9555019", "9555020"}
            f.txtBarcode.Text = szCode
            f.btFormReturn.PerformClick()
        Next
        Assert.Empty(Invoice(f))
        Dim szSlip As String = CreditNoteThenEndOfDay(f, nTeh)
        Assert.Contains("CN00000001 -4.40", szSlip)
        Assert.Contains("Total Invoice: 5.90", szSlip)
    End Sub

    ' The back office's Credit Note List → New refunds the item nTeh of customer 1's invoice in cash, then
    ' End Of Day: the Closing End Of Day slip.
    Private Shared Function CreditNoteThenEndOfDay(f As frmMainRetail, nTeh As Integer) As String
        Using frm As New Global.mPosBack.frmSalesTransactionReport With {._nViewType = Global.mPosBack.frmSalesTransactionReport.enumViewType.CN}
            frm.Show()
            Assert.Empty(RunJob(Sub() frm.btNewCn.PerformClick(),
                                Answer(Sub(dlg As Global.mPosBack.dlgSalesCreditNote)
                                           dlg.sluCst.EditValue = 1
                                           dlg.btPurHistory.PerformClick()
                                           dlg.cbKnkOffType.SelectedIndex = 1 ' Refund
                                           dlg.sluPymMth.EditValue = CInt(enumPymType.Cash)
                                           dlg.OK_Button.PerformClick()
                                       End Sub),
                                Answer(Sub(dlgHis As Global.mPosBack.dlgStoItmHistoryInfo)
                                           dlgHis.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("stoitmid").Value) = nTeh).Cells("Tick").Value = True
                                           dlgHis.btOk.PerformClick()
                                       End Sub)))
        End Using
        Dim dtFrom As DateTime = Now
        RunJob(Sub() dlgPopupMain.DoEOD(f),
               Answer(Sub(d As dlgOrder_CashCount) d.btOK.PerformClick()),
               Answer(Sub(d As dlgChrSumClose) d.Close()))
        Return PrintedTexts(dtFrom, 1, "Closing End Of Day").DefaultIfEmpty("").First()
    End Function

    ' The F&B screen (start-up type POS_Barcode) on a take-away order, whose department prints its
    ' tickets on the PDF queue.
    Private Shared Function FnbShop() As frmOrder_Main_1
        StartPos("mPosPrintFnbTest", enumStartUpType.POS_Barcode)
        AddStockItem("9555012", "Mee Goreng", 7D)
        SetReceiptPrinter()
        ' Department Setup (mPosBack's dlgEditList) is the program's path for a department's printer;
        ' the POS tests can't open it, so its printer is written as that screen saves it.
        mdSqlComm.mdSQLFillParam(" UPDATE TKitchen SET ktnPrinter=@p0 WHERE ktnid=1 ", Printer)
        Assert.Empty(RunJob(Sub() LogIn("1234"), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d))))
        Return _fOrder_Main
    End Function

    ' FnbShop's order of two Mee Goreng.
    Private Shared Function FnbOrder() As frmOrder_Main_1
        Dim f As frmOrder_Main_1 = FnbShop()
        f.txtBarcode.Text = "9555012+2"
        f.btFormReturn.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub BillPrintsTheOrderAndItsTotal()
        Dim f As frmOrder_Main_1 = FnbOrder()
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Dim lstMsg = RunJob(Sub() f.btBill.PerformClick())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' The bill sends the order first, so its kitchen ticket prints too.
        Dim lstText As List(Of String) = PrintedTexts(dtFrom, 2)
        Assert.Equal(2, lstText.Count)
        Dim szTicket As String = lstText.Single(Function(t) t.Contains("Ticket no"))
        Dim szBill As String = lstText.Single(Function(t) t.Contains("BILL"))
        Assert.Contains("2x Mee Goreng", szTicket)
        Assert.Contains("UNFINALIZED BILL", szBill)
        Assert.Contains("Mee Goreng 14.00", szBill)
        Assert.Contains("Grand Total", szBill)
    End Sub

    ' Three items the back office's Stock Items saves with their Dept. Names (the kitchen's names for
    ' them), sent to the kitchen on one order: the ticket prints each under its own Dept. Name.
    <Fact>
    Public Sub KitchenTicketPrintsEachItemUnderItsDeptName()
        Dim f As frmOrder_Main_1 = FnbShop()
        FnbSaleTests.AddStockCategory("Food")
        Dim aName() As String = {"Nasi Lemak", "Mee Goreng", "Teh Tarik"}
        Using frm As New Global.mPosBack.frmStoItmList
            frm.Show()
            For i As Integer = 0 To 2
                Dim n As Integer = i
                Assert.Empty(RunJob(Sub() frm.btAdd.PerformClick(), Answer(Sub(d As Global.mPosBack.dlgStoItmInfo)
                                                                               d.txtName.Text = aName(n)
                                                                               d.txtKtnName.Text = aName(n).ToUpper()
                                                                               d.cbCat.Text = "Food"
                                                                               d.ckCanPrint.Checked = True
                                                                               d.txtBarcode1.Text = "955510" & n
                                                                               d.txtSellPrice.Text = "5"
                                                                               d.OK_Button.PerformClick()
                                                                           End Sub)))
            Next
        End Using
        For Each szScan As String In {"9555100+2", "9555101+1", "9555102+2"}
            f.txtBarcode.Text = szScan
            f.btFormReturn.PerformClick()
        Next
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Assert.Empty(RunJob(Sub() f.btSendToKtn.PerformClick(), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d))))
        Dim szTicket As String = PrintedTexts(dtFrom, 1, "Ticket no").DefaultIfEmpty("").First()
        Assert.Contains("2x NASI LEMAK", szTicket)
        Assert.Contains("1x MEE GORENG", szTicket)
        Assert.Contains("2x TEH TARIK", szTicket)
    End Sub

    ' Advance Setting > Department: Dept. Print Delete Item. A sent line of table 1 deleted on the F&B
    ' screen prints the department's Cancel ticket, with the time of the ticket that sent it.
    <Fact>
    Public Sub DeletedSentLinePrintsItsCancelTicket()
        Dim f As frmOrder_Main_1 = FnbShop()
        AddStockItem("9555022", "Teh Tarik", 2.5D)
        SaveAdvSetting(Sub(d) d.ckPrintDeleteItem.Checked = True)
        Assert.Empty(RunJob(Sub() f.btTableSel.PerformClick(), FaultPosFnbTests.OpenTable("1")))
        For Each szCode As String In {"9555012", "9555022"}
            f.txtBarcode.Text = szCode
            f.btFormReturn.PerformClick()
        Next
        Assert.Empty(RunJob(Sub() f.btSendToKtn.PerformClick(), FaultPosFnbTests.OpenTable("1")))
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Dim lstMsg = RunJob(Sub() f.btDelRow.PerformClick())
        Assert.Equal({mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", "")}, lstMsg)
        Dim szTicket As String = PrintedTexts(dtFrom, 1, "Cancel").DefaultIfEmpty("").First()
        Assert.Contains("1x Mee Goreng", szTicket)
        Assert.Contains(CDate(SqlValue(" SELECT pnthdrCreateTime FROM TPntHdr WHERE pnthdrType=@p0 ", CInt(enumPntHdrType.NewItem))).ToString("dd/MM/yyyy " & gszTimeFormat), szTicket)
        ' Report > Order List, Printer tab: the department's tickets, newest first, the cancel one typed as printed.
        Dim aType As New List(Of String)
        Assert.Empty(RunJob(Sub() f.DoRptOrderList(), Answer(Sub(d As dlgRptOrderList)
                                                                d.btViewPrinter.PerformClick()
                                                                For Each r As DataGridViewRow In d.dgLVPntDtl.Rows
                                                                    aType.Add(CStr(r.Cells("Type").FormattedValue))
                                                                Next
                                                                d.Close()
                                                            End Sub)))
        Assert.Equal({"Cancel", ""}, aType)
    End Sub

    ' More... > Print Order List with the registry's OrderListFontPoint 10 points up: each line's
    ' quantity, box and item stay apart in the larger font.
    <Fact>
    Public Sub OrderListPrintsInTheRegistrysFontSize()
        Dim f As frmOrder_Main_1 = FnbShop()
        Assert.Empty(RunJob(Sub() f.btTableSel.PerformClick(), FaultPosFnbTests.OpenTable("1")))
        f.txtBarcode.Text = "9555012+2"
        f.btFormReturn.PerformClick()
        Assert.Empty(RunJob(Sub() f.btSendToKtn.PerformClick(), FaultPosFnbTests.OpenTable("1")))
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Try
            mdRegistry.mdRegSetLocalMachineString("OrderListFontPoint", "10")
            Assert.Empty(RunJob(Sub() f.DoPrintOrderList()))
        Finally
            mdRegistry.mdRegSetLocalMachineString("OrderListFontPoint", "0")
        End Try
        Assert.Contains("2 [ ]Mee Goreng", PrintedTexts(dtFrom, 1, "Order List").DefaultIfEmpty("").First())
    End Sub

    ' POS Report > Log: the print log of a date range, on the receipt printer.
    <Fact>
    Public Sub LogReportPrints()
        StartPos("mPosPrintLogTest", enumStartUpType.POS_RetailBarcode)
        SetReceiptPrinter()
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Assert.Empty(RunJob(Sub() Call New clsPrintPOS(enumSendPostchatType.NoSendPostchat).Rpt_PntLog(Nothing, 11, "Date: today", Today, Today)))
        Dim szText As String = PrintedTexts(dtFrom, 1).DefaultIfEmpty("").First()
        Assert.Contains("Log List", szText)
        Assert.Contains("--End--", szText)
    End Sub

End Class
