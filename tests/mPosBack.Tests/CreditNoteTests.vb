Imports Xunit

' Invoice > Credit Note List → New: a credit note against a customer's invoice, its line taken from
' the customer's purchase history (dlgStoItmHistoryInfo) and knocked off the invoice.
' It posts to the 'Knock Off' and 'Refund' payment types that a new database holds.
Public Class CreditNoteTests

    Public Sub New()
        UseDatabase("mPosBackCreditNoteTest")
    End Sub

    ''' <summary>
    ''' Customer nId+1 (szCst) gets an unpaid invoice nId of decQty teas (item nId) at 3, as the POS
    ''' saves one; then New Credit Note for the customer takes its line from Purchase History, types
    ''' szQty into the line's Qty, and saves after pay (the knock-off or the refund) is chosen.
    ''' Given view, the saved note is then opened again from the list (View) and handed to it;
    ''' returns how many message boxes that opening raised.
    ''' </summary>
    Private Shared Function CreditTea(ByVal nId As Integer, ByVal szCst As String, ByVal decQty As Decimal, ByVal szQty As String, ByVal pay As Action(Of dlgSalesCreditNote), Optional ByVal view As Action(Of dlgSalesCreditNote) = Nothing) As Integer
        AddStoItem(nId, "TEA" & nId, "Tea", 3D, 1D)
        ExecSQL(" INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,cstType,bchid) VALUES(@p0,@p1,@p1,1,0,0) ", nId + 1, szCst)
        AddSale(nId, 4, Now.AddHours(-1), nId + 1, nId, decQty, 3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" DELETE FROM TTrnPym WHERE trnhdrid=@p0; INSERT INTO TDocName(docnameid,docName,bchid) VALUES(@p0+1,N'Tea',0); UPDATE TTrnDtl SET trndtlDesp1id=@p0+1, ktnid=1 WHERE trnhdrid=@p0; UPDATE TStoItmAcc SET stoitmRcpName=N'Tea' WHERE stoitmid=@p0 ", nId)
        Using frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.CN}
            frm.Show()
            WhenShown(Of dlgSalesCreditNote)(Sub(dlg)
                                                 dlg.sluCst.EditValue = nId + 1
                                                 WhenShown(Of dlgStoItmHistoryInfo)(Sub(dlgHis)
                                                                                        dlgHis.dgLV.Rows(0).Cells("Tick").Value = True
                                                                                        dlgHis.btOk.PerformClick()
                                                                                    End Sub, Sub() dlg.btPurHistory.PerformClick())
                                                 EditCell(dlg.dgLV, 0, "trndtlQty", szQty)
                                                 pay(dlg)
                                                 dlg.OK_Button.PerformClick()
                                             End Sub, Sub() frm.btNewCn.PerformClick())
            If view IsNot Nothing Then Return ViewListed(frm.gcList, frm.gvList, frm.btView, "trnhdrid", Query("SELECT trnhdrid FROM TTrnHdr WHERE trnhdrType=8 AND cstid=@p0", nId + 1).Rows(0)(0), view)
        End Using
        Return 0
    End Function

    <Fact>
    Public Sub CreditNoteReturnsAnInvoicedItemAndKnocksItOffTheInvoice()
        ' 1 of an invoice of 4 teas returned.
        CreditTea(1, "Alice", 4D, "1", Sub(dlg) EditCell(dlg.dgKnkOff, 0, "Select", True))
        Dim dr As DataRow = Query("SELECT d.trndtlQty, d.trndtlCNRefid, h.trnhdrRoundAmt FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid WHERE h.trnhdrType=8 AND h.cstid=2").Rows(0)
        Assert.Equal(-1D, CDec(dr(0)))
        Assert.Equal(1, CInt(dr(1)))
        Assert.Equal(-3D, CDec(dr(2)))
        ' The 3 is knocked off the invoice, and the tea goes back into store.
        Assert.Equal(3D, CDec(Query("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=1 AND pymtypeid=(SELECT pymtypeid FROM TPymType WHERE pymtypeName=N'Knock Off')").Rows(0)(0)))
        Assert.Equal(1D, CDec(Query("SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=1").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub SavedKnockOffCreditNoteOpensAgainWithItsInvoice()
        ' Invoice > Credit Note List: the saved note selected and opened with View/Delete.
        Dim aShown As String() = Nothing, bVoid As Boolean = True
        Assert.Equal(0, CreditTea(201, "Chong", 2D, "1", Sub(dlg) EditCell(dlg.dgKnkOff, 0, "Select", True),
                                  Sub(dlg)
                                      aShown = dlg.dgKnkOff.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("trnhdrRcpStr").Value) & " " & CDec(r.Cells("trnhdrPayAmt").Value).ToString("0.00")).ToArray()
                                      bVoid = dlg.lbVoid.Visible
                                  End Sub))
        Assert.Equal({"R00201 3.00"}, aShown)
        Assert.False(bVoid)
    End Sub

    <Fact>
    Public Sub QtyTypedAboveTheInvoicedOneIsCreditedAsInvoiced()
        ' 9 typed against an invoice of 5: "Qty cannot over5" answered, and 5 refunded in cash.
        CreditTea(101, "Badrul", 5D, "9", Sub(dlg)
                                              dlg.cbKnkOffType.SelectedIndex = 1
                                              dlg.sluPymMth.EditValue = ExecSQL(" SELECT pymtypeid FROM TPymType WHERE pymtypeName=N'Cash' ")
                                          End Sub)
        Dim dr As DataRow = Query("SELECT d.trndtlQty, h.trnhdrRoundAmt FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid WHERE h.trnhdrType=8 AND h.cstid=102").Rows(0)
        Assert.Equal(-5D, CDec(dr(0)))
        Assert.Equal(-15D, CDec(dr(1)))
        Assert.Equal(5D, CDec(Query("SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=101 AND StoTransType=14").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub KnockOffListIsOfTheCustomerPickedWhileRefundWasChosen()
        ' Elena picked, then Refund, then Farid, then Knock Off again: Farid's invoice is the one listed.
        AddStoItem(301, "TEA301", "Tea", 3D, 1D)
        ExecSQL(" INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,cstType,bchid) VALUES(302,N'Elena',N'Elena',1,0,0),(304,N'Farid',N'Farid',1,0,0) ")
        AddSale(301, 4, Now.AddHours(-1), 302, 301, 1D, 3D, 1D, "SR", 0D, 0D, 19)
        AddSale(303, 4, Now.AddHours(-1), 304, 301, 1D, 3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" DELETE FROM TTrnPym WHERE trnhdrid IN (301,303) ")
        Dim aShown As String() = Nothing
        Using frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.CN}
            frm.Show()
            WhenShown(Of dlgSalesCreditNote)(Sub(dlg)
                                                 dlg.sluCst.EditValue = 302
                                                 dlg.cbKnkOffType.SelectedIndex = 1
                                                 dlg.sluCst.EditValue = 304
                                                 dlg.cbKnkOffType.SelectedIndex = 0
                                                 aShown = dlg.dgKnkOff.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("trnhdrRcpStr").Value)).ToArray()
                                             End Sub, Sub() frm.btNewCn.PerformClick())
        End Using
        Assert.Equal({"R00303"}, aShown)
    End Sub

End Class
