Imports Xunit

' J5: payment at dlgOrder_CashRecv from the POS screens; the sale is saved and the change shown.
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
        Assert.Equal("5.80", szChange)
        Assert.Equal(0, f._dtOdrDtl.Rows.Count)
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam( _
            " SELECT h.trnhdrPymType, h.trnhdrRoundAmt, h.trnhdrPymRecvAmt, d.stoitmid, d.trndtlQty FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid WHERE h.trnhdrType=@p0 ", _
            CInt(enumTrnHdrLineType.HdrLineSales)).Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(CInt(enumPymType.Cash), CInt(dt.Rows(0)("trnhdrPymType")))
        Assert.Equal(4.2D, CDec(dt.Rows(0)("trnhdrRoundAmt")))
        Assert.Equal(10D, CDec(dt.Rows(0)("trnhdrPymRecvAmt")))
    End Sub

End Class
