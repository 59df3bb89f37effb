Imports Xunit
Imports mPos

' Deposits at the POS: the Deposit button (DoDeposit/DoNewDeposit) opens dlgCstDpstInfo for the
' customer of the order; OK takes the payment in dlgOrder_CashRecv and saves a deposit receipt.
Public Class DepositTests

    Private Shared _bDB As Boolean = False

    Public Sub New()
        If Not _bDB Then UseNewDatabase("DepositTests")
        _bDB = True
    End Sub

    ' The order's empty transaction header, as the order screen makes it.
    Private Shared Function NewTrnHdr() As DataTable
        Dim dtOdrDtl As New DataTable, dtRowVer As New DataTable, dtOdrHdr As New DataTable, dtTrnHdr As New DataTable
        clsMain.InitListItem(dtOdrDtl, dtRowVer, dtOdrHdr, dtTrnHdr)
        dtTrnHdr.Rows.Add(dtTrnHdr.NewRow())
        Return dtTrnHdr
    End Function

    <Fact>
    Public Sub DepositIsPaidAndSavedAsADepositReceipt()
        Sql("INSERT INTO TCst(cstid,cstName,cstActive,bchid) VALUES(2,N'Alice',1,0)")
        Dim dlg As New dlgCstDpstInfo With {._formType = dlgCstDpstInfo.enumFormType.DepositNoItem, ._dtTrnHdr = NewTrnHdr(), ._nCstid = 2}
        RunJob(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog()),
               Answer(Sub(d As dlgCstDpstInfo)
                          d.txtCstName.Text = "Alice"
                          d.txtAmt.Text = "80"
                          d.btOK.PerformClick()
                      End Sub),
               Answer(Sub(d As dlgOrder_PymChg) d.Close()),
               Answer(Sub(d As dlgOrder_CashRecv)
                          d.txtPaymentAmt.Text = "100"
                          d.btOK.PerformClick()
                      End Sub))

        Dim drHdr As DataRow = Sql("SELECT trnhdrid, trnhdrType, cstid, trnhdrRoundAmt, trnhdrPymRecvAmt, trnhdrPymChgAmt FROM TTrnHdr").Rows.Cast(Of DataRow).Single()
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineDpstRecv), CInt(drHdr("trnhdrType")))
        Assert.Equal(2, CInt(drHdr("cstid")))
        Assert.Equal(80D, CDec(drHdr("trnhdrRoundAmt")))
        Assert.Equal(20D, CDec(drHdr("trnhdrPymChgAmt")))
        Assert.Equal(CInt(enumTrnDtlLineType.LineDpstRecv), CInt(SqlValue("SELECT trndtlLineType FROM TTrnDtl WHERE trnhdrid=@p0", drHdr("trnhdrid"))))
        Assert.Equal(80D, CDec(SqlValue("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND trnpymType=1", drHdr("trnhdrid"))))
    End Sub

End Class
