' Tests paying for retail sales through the cash dialog on one shared retail screen. The screen is
' started and logged in once, with the item 9555002 priced at 4.20. Each test rings up by barcode
' and drives the payment dialogs through RunJob, answering each dialog as it opens. It then reads
' the newest TTrnHdr row, with its lines or tenders, to check what was saved. PickType, Pay and
' WhileOrderTableIsHeld are Friend Shared helpers built on the same driver.
Imports Xunit

' Payment at dlgOrder_CashRecv from the POS screens; the sale is saved and the change shown.
Public Class PaymentTests

    Private Shared _bStarted As Boolean = False

    Private Shared Function RetailScreen() As frmMainRetail
        If Not _bStarted Then
            StartPos("mPosPaymentTest", enumStartUpType.POS_RetailBarcode)
            AddStockItem("9555002", "Kopi O", 4.2D)
            LogIn("1234")
            _bStarted = True
        End If
        Return _fOrder_Retail
    End Function

    <Fact>
    Public Sub CashSaleIsSavedWithItsChange()
        Dim f As frmMainRetail = RetailScreen()
        f.txtBarcode.Text = "9555002"
        f.btFormReturn.PerformClick()
        ' The change text is read from the change dialog before it is closed, and checked after
        ' the job ends.
        Dim szChange As String = ""
        Dim lstMsg = RunJob(Sub() f.btCash.PerformClick(),
                            Answer(Sub(d As dlgOrder_CashRecv)
                                       d.txtPaymentAmt.Text = "10"
                                       d.btOK.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgOrder_PymChg)
                                       szChange = d.lbChg.Text
                                       d.btClose.PerformClick()
                                   End Sub))
        Assert.Equal("", String.Join(" | ", lstMsg))
        ' The change is 10 received minus 4.20 due, which is 5.80.
        Assert.Equal("5.80", szChange)
        Assert.Equal(0, f._dtOdrDtl.Rows.Count)
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam( _
            " SELECT h.trnhdrPymType, h.trnhdrRoundAmt, h.trnhdrPymRecvAmt, d.stoitmid, d.trndtlQty FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid " & _
            " WHERE h.trnhdrid=(SELECT MAX(trnhdrid) FROM TTrnHdr) ").Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(CInt(enumPymType.Cash), CInt(dt.Rows(0)("trnhdrPymType")))
        Assert.Equal(4.2D, CDec(dt.Rows(0)("trnhdrRoundAmt")))
        Assert.Equal(10D, CDec(dt.Rows(0)("trnhdrPymRecvAmt")))
    End Sub

    ' Picks a payment type's button on the payment dialog, as the cashier taps it.
    Friend Shared Sub PickType(ByVal d As dlgOrder_CashRecv, ByVal szName As String)
        ' First throws if no button has that text, so a renamed payment type fails here.
        d.pnlPymType.Controls.Cast(Of CButtonLib.CButton).First(Function(bt) bt.Text = szName).PerformClick()
    End Sub

    ' Pays the sale on the retail screen: acPay picks the payment types and amounts on the payment
    ' dialog, a card is number 4111. Returns the messages shown.
    Friend Shared Function Pay(ByVal f As frmMainRetail, ByVal acPay As Action(Of dlgOrder_CashRecv)) As List(Of String)
        Return RunJob(Sub() f.btCash.PerformClick(),
                      Answer(Sub(d As dlgOrder_CashRecv)
                                 acPay(d)
                                 d.btOK.PerformClick()
                             End Sub),
                      Answer(Sub(d As dlgOrder_PymCardNum)
                                 d.txtNum.Text = "4111"
                                 d.btOK.PerformClick()
                             End Sub),
                      Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
    End Function

    ' The split list is headed as the program's payment lists are.
    <Fact>
    Public Sub SplitPaymentIsListedAndSavedAsMixWithEachTender()
        Dim f As frmMainRetail = RetailScreen()
        ' Three of the item come to 12.60, so paying 10 by card leaves 2.60, which is what is
        ' saved for the cash tender.
        f.txtBarcode.Text = "3+9555002"
        f.btFormReturn.PerformClick()
        Dim aHeader() As String = Nothing
        Dim lstMsg = Pay(f, Sub(d)
                                PickType(d, "Credit Card")
                                d.txtPaymentAmt.Text = "10"
                                ' Split commits the card tender to the list before the cash one is
                                ' picked, so the headers are read with one row listed.
                                d.btSplit.PerformClick()
                                aHeader = d.dgPym.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray()
                                PickType(d, "Cash")
                                d.txtPaymentAmt.Text = "5"
                            End Sub)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal({"Payment type", "Card no", "Amount"}, aHeader)
        Dim nTrnHdrid As Integer = CInt(SqlValue(" SELECT MAX(trnhdrid) FROM TTrnHdr "))
        Assert.Equal(CInt(enumPymType.Mix), CInt(SqlValue(" SELECT trnhdrPymType FROM TTrnHdr WHERE trnhdrid=@p0 ", nTrnHdrid)))
        ' Sorting by amount in descending order puts the 10 card tender first and the 2.60 cash
        ' tender second.
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT trnpymType, trnpymAmt, trnpymNo FROM TTrnPym WHERE trnhdrid=@p0 ORDER BY trnpymAmt DESC ", nTrnHdrid).Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(2, CInt(dt.Rows(0)("trnpymType")))
        Assert.Equal(10D, CDec(dt.Rows(0)("trnpymAmt")))
        Assert.Equal("4111", dt.Rows(0)("trnpymNo").ToString)
        Assert.Equal(CInt(enumPymType.Cash), CInt(dt.Rows(1)("trnpymType")))
        Assert.Equal(2.6D, CDec(dt.Rows(1)("trnpymAmt")))
    End Sub

    ' Runs the job while another till holds the order table longer than the program's SQL waits.
    Friend Shared Sub WhileOrderTableIsHeld(ByVal job As Action)
        ' A separate connection truncates TOdrHdr inside a transaction that is never committed.
        ' That holds the table's lock until the connection is disposed, which rolls the truncate
        ' back.
        Using conn As New Data.SqlClient.SqlConnection(mdConst.mdGetSQLConnectString())
            conn.Open()
            Call New Data.SqlClient.SqlCommand(" TRUNCATE TABLE TOdrHdr ", conn, conn.BeginTransaction()).ExecuteNonQuery()
            Try
                ' Lowering the program's SQL timeout to 2 seconds makes its queries give up while
                ' the lock is held. The finally block puts back 210 even if the job fails.
                mdRegistry.mdRegSetLocalMachineString("SQLExecTimeout", "2")
                job()
            Finally
                mdRegistry.mdRegSetLocalMachineString("SQLExecTimeout", "210")
            End Try
        End Using
    End Sub

    ' Cash finds no group for the sale while the order table is held: the sale stays on the screen
    ' and is paid once the table is free.
    <Fact>
    Public Sub SaleWhoseGroupIsNotReadStaysToBePaid()
        Dim f As frmMainRetail = RetailScreen()
        f.txtBarcode.Text = "9555002"
        f.btFormReturn.PerformClick()
        ' No dialog answers are given here, since the cash click fails before any payment dialog
        ' opens.
        WhileOrderTableIsHeld(Sub() RunJob(Sub() f.btCash.PerformClick()))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        ' The lock is released by now, so the same sale pays normally.
        Dim lstMsg = Pay(f, Sub(d) d.txtPaymentAmt.Text = "10")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(4.2D, CDec(SqlValue(" SELECT trnhdrRoundAmt FROM TTrnHdr WHERE trnhdrid=(SELECT MAX(trnhdrid) FROM TTrnHdr) ")))
    End Sub

    <Fact>
    Public Sub InvoiceNeedsACustomerAndIsSavedUnpaid()
        Dim f As frmMainRetail = RetailScreen()
        f.txtBarcode.Text = "9555002"
        f.btFormReturn.PerformClick()
        Dim nTrnHdr As Integer = CInt(SqlValue(" SELECT COUNT(*) FROM TTrnHdr "))
        ' Cancelling the customer pick must show the missing-customer message and save nothing, as
        ' the unchanged header count shows.
        Dim lstMsg = RunJob(Sub() f.btInvoice.PerformClick(), Answer(Sub(d As dlgCstListSel) d.Cancel_Button.PerformClick()))
        ' The expected text is taken from the language strings, so the test doesn't depend on the
        ' wording.
        Assert.Equal({mdTools.mdGetLangString("Global", "PleaseInputCustomer", "")}, lstMsg)
        Assert.Equal(nTrnHdr, CInt(SqlValue(" SELECT COUNT(*) FROM TTrnHdr ")))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)

        ' The new database's one customer, CASH.
        lstMsg = RunJob(Sub() f.btInvoice.PerformClick(),
                        Answer(Sub(d As dlgCstListSel)
                                   d.dgLV.Rows(0).Selected = True
                                   d.OK_Button.PerformClick()
                               End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT trnhdrType, cstid, trnhdrRoundAmt, trnhdrPymRecvAmt FROM TTrnHdr WHERE trnhdrid=(SELECT MAX(trnhdrid) FROM TTrnHdr) ").Tables(0)
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineInvoice), CInt(dt.Rows(0)("trnhdrType")))
        Assert.Equal(1, CInt(dt.Rows(0)("cstid")))
        Assert.Equal(4.2D, CDec(dt.Rows(0)("trnhdrRoundAmt")))
        ' An invoice is saved with the full total due and nothing received.
        Assert.Equal(0D, CDec(dt.Rows(0)("trnhdrPymRecvAmt")))
    End Sub

End Class
