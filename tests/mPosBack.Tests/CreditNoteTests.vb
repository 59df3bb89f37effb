Imports Xunit

' Invoice > Credit Note List → New: a credit note against a customer's invoice, its line taken from
' the customer's purchase history (dlgStoItmHistoryInfo) and knocked off the invoice.
' It posts to the 'Knock Off' and 'Refund' payment types that a new database holds.
Public Class CreditNoteTests

    Public Sub New()
        UseDatabase("mPosBackCreditNoteTest")
    End Sub

    <Fact>
    Public Sub CreditNoteReturnsAnInvoicedItemAndKnocksItOffTheInvoice()
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        ExecSQL(" INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,cstType,bchid) VALUES(2,N'Alice',N'Alice',1,0,0) ")
        ' An unpaid invoice of 4 teas at 3.
        AddSale(1, 4, Now.AddHours(-1), 2, 1, 4D, 3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" DELETE FROM TTrnPym WHERE trnhdrid=1; INSERT INTO TDocName(docnameid,docName,bchid) VALUES(2,N'Tea',0); UPDATE TTrnDtl SET trndtlDesp1id=2, ktnid=1 WHERE trnhdrid=1; UPDATE TStoItmAcc SET stoitmRcpName=N'Tea' ")
        Using frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.CN}
            frm.Show()
            WhenShown(Of dlgSalesCreditNote)(Sub(dlg)
                                                 dlg.sluCst.EditValue = 2
                                                 WhenShown(Of dlgStoItmHistoryInfo)(Sub(dlgHis)
                                                                                        dlgHis.dgLV.Rows(0).Cells("Tick").Value = True
                                                                                        dlgHis.btOk.PerformClick()
                                                                                    End Sub, Sub() dlg.btPurHistory.PerformClick())
                                                 EditCell(dlg.dgLV, 0, "trndtlQty", "1")
                                                 EditCell(dlg.dgKnkOff, 0, "Select", True)
                                                 dlg.OK_Button.PerformClick()
                                             End Sub, Sub() frm.btNewCn.PerformClick())
        End Using
        Dim dr As DataRow = Query("SELECT d.trndtlQty, d.trndtlCNRefid, h.trnhdrRoundAmt FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid WHERE h.trnhdrType=8 AND h.cstid=2").Rows(0)
        Assert.Equal(-1D, CDec(dr(0)))
        Assert.Equal(1, CInt(dr(1)))
        Assert.Equal(-3D, CDec(dr(2)))
        ' The 3 is knocked off the invoice, and the tea goes back into store.
        Assert.Equal(3D, CDec(Query("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=1 AND pymtypeid=(SELECT pymtypeid FROM TPymType WHERE pymtypeName=N'Knock Off')").Rows(0)(0)))
        Assert.Equal(1D, CDec(Query("SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=1").Rows(0)(0)))
    End Sub

End Class
