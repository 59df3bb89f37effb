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
        Answering(Function(f)
                      If f Is dlg Then
                          Return Sub()
                                     dlg.txtCstName.Text = "Alice"
                                     dlg.txtAmt.Text = "80"
                                     dlg.btOK.PerformClick()
                                 End Sub
                      ElseIf TypeOf f Is dlgOrder_PymChg Then
                          Return AddressOf f.Close
                      ElseIf TypeOf f Is dlgOrder_CashRecv Then
                          Return Sub()
                                     CType(f, dlgOrder_CashRecv).txtPaymentAmt.Text = "100"
                                     CType(f, dlgOrder_CashRecv).btOK.PerformClick()
                                 End Sub
                      End If
                      Return Nothing
                  End Function,
                  Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog()))

        Dim drHdr As DataRow = Sql("SELECT trnhdrid, trnhdrType, cstid, trnhdrRoundAmt, trnhdrPymRecvAmt, trnhdrPymChgAmt FROM TTrnHdr").Rows.Cast(Of DataRow).Single()
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineDpstRecv), CInt(drHdr("trnhdrType")))
        Assert.Equal(2, CInt(drHdr("cstid")))
        Assert.Equal(80D, CDec(drHdr("trnhdrRoundAmt")))
        Assert.Equal(20D, CDec(drHdr("trnhdrPymChgAmt")))
        Assert.Equal(CInt(enumTrnDtlLineType.LineDpstRecv), CInt(SqlValue("SELECT trndtlLineType FROM TTrnDtl WHERE trnhdrid=@p0", drHdr("trnhdrid"))))
        Assert.Equal(80D, CDec(SqlValue("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND trnpymType=1", drHdr("trnhdrid"))))
    End Sub

End Class
