' Sells one item on the shared retail screen, then acts on that sale through the report button's
' transaction list. The list is reached through dlgRetailReport. PaidSale starts the POS and logs
' in only on its first call, and each call adds a new sale. ActOnSale selects that sale in the
' list and clicks one of the list's buttons, answering the void-reason dialog with its first
' reason. Each test's own extra dialog answers come in ahead of these.
Imports Xunit

' Voiding and refunding a paid sale from the transaction list (dlgOrder_RptTransList) that the
' retail screen's report button opens.
Public Class VoidTests

    ''' <summary>
    ''' Shared across tests, so the POS start, the stock item and the log-in happen once per run.
    ''' </summary>
    Private Shared _bStarted As Boolean = False

    ' A new cash sale of one item at 7.00; returns its trnhdrid.
    Private Shared Function PaidSale() As Integer
        If Not _bStarted Then
            StartPos("mPosVoidTest", enumStartUpType.POS_RetailBarcode)
            AddStockItem("9555006", "Char Kuey Teow", 7D)
            LogIn("1234")
            _bStarted = True
        End If
        ' An empty message list means the sale completed; otherwise the joined messages become the
        ' failure text.
        Dim lstMsg = SellForCash(_fOrder_Retail, "9555006", "7")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' The newest header is the sale just made, because trnhdrid grows with each sale.
        Return CInt(SqlValue(" SELECT MAX(trnhdrid) FROM TTrnHdr "))
    End Function

    ' Opens the transaction list, selects the sale and clicks the button that bt picks, answering
    ' the reason list with its first reason and any other dialog with acts.
    Private Shared Function ActOnSale(ByVal nTrnHdrid As Integer, ByVal bt As Func(Of dlgOrder_RptTransList, Control), ByVal ParamArray acts() As [Delegate]) As List(Of String)
        ' The test's own answers are placed first, then the report menu, the list and the reason
        ' dialog.
        Return RunJob(Sub() _fOrder_Retail.btRpt.PerformClick(), acts.Concat(New [Delegate]() {
                      Answer(Sub(d As dlgRetailReport) d.btRptTrans.PerformClick()),
                      Answer(Sub(d As dlgOrder_RptTransList)
                                 For Each r As DataGridViewRow In d.dgLVHdr.Rows
                                     ' Only the sale's row ends up selected; every other row is
                                     ' deselected.
                                     r.Selected = CInt(r.Cells("trnhdrid").Value) = nTrnHdrid
                                 Next
                                 ' The picker returns a Control, so it is cast to CButton to be
                                 ' clicked.
                                 CType(bt(d), CButtonLib.CButton).PerformClick()
                                 d.btExit.PerformClick()
                             End Sub),
                      Answer(Sub(d As dlgVoidReason)
                                 d.dgLV.Rows(0).Selected = True
                                 d.btOK.PerformClick()
                             End Sub)}).ToArray())
    End Function

    <Fact>
    Public Sub VoidedSaleIsMarkedVoidAndCannotBeVoidedAgain()
        Dim nTrnHdrid As Integer = PaidSale()
        Dim lstMsg = ActOnSale(nTrnHdrid, Function(d) d.btVoid)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' A void stamps trnhdrVoidDate on the sale's own header.
        Assert.False(IsDBNull(SqlValue(" SELECT trnhdrVoidDate FROM TTrnHdr WHERE trnhdrid=@p0 ", nTrnHdrid)))

        lstMsg = ActOnSale(nTrnHdrid, Function(d) d.btVoid)
        ' A second void of the same sale gives exactly one message.
        Assert.Equal({mdTools.mdGetLangString("Global", "ItemAlreadyCancel", "")}, lstMsg)
    End Sub

    <Fact>
    Public Sub RefundedSaleGetsARefundReceipt()
        Dim nTrnHdrid As Integer = PaidSale()
        Dim lstMsg = ActOnSale(nTrnHdrid, Function(d) d.btVoidRestore)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' A refund writes one new header after the sale instead of changing it.
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT trnhdrType, trnhdrRoundAmt FROM TTrnHdr WHERE trnhdrid>@p0 ", nTrnHdrid).Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineRefund), CInt(dt.Rows(0)("trnhdrType")))
        ' The refund mirrors the 7.00 sale as -7.
        Assert.Equal(-7D, CDec(dt.Rows(0)("trnhdrRoundAmt")))
    End Sub

    <Fact>
    Public Sub VoidAndReRingReturnsTheItemsCappedAtTheReceiptQuantity()
        Dim nTrnHdrid As Integer = PaidSale()
        Dim lstMsg = ActOnSale(nTrnHdrid, Function(d) d.btVoidNew,
                               Answer(Sub(d As dlgVoidNewList)
                                          ' Three are asked for, but the receipt holds one, so the
                                          ' screen receives -1 and -7.
                                          d.dgLV.Rows(0).Cells("VoidQty").Value = 3D
                                          d.OK_Button.PerformClick()
                                      End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim f As frmMainRetail = _fOrder_Retail
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(-1.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Assert.Equal(-7D, f._decRoundAmount)
        ' The re-rung order is cleared so that the next PaidSale starts on an empty retail screen.
        RunJob(Sub() f.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
    End Sub

End Class
