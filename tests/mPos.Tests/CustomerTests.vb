' Both tests start the POS under their own database name, log in with 1234 and drive the screens
' through RunJob, where each Answer acts on a dialog of its type as it is shown. They then check
' the result in the database with SqlValue. The first test follows a scanned item through the
' customer list, a new customer and a cash payment to the saved sale. The second saves a customer
' through dlgCstInfo alone and then calls the redeem directly.
Imports Xunit

' A customer for the sale, picked from the customer list of the retail screen, where a new one
' can be added (dlgCstListSel, dlgCstInfo).
Public Class CustomerTests

    <Fact>
    Public Sub NewCustomerIsTakenForTheSaleAndSavedOnIt()
        StartPos("mPosCustomerTest", enumStartUpType.POS_RetailBarcode)
        AddStockItem("9555008", "Kuih Lapis", 1.2D)
        LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        f.txtBarcode.Text = "9555008"
        f.btFormReturn.PerformClick()

        ' The list's New button opens dlgCstInfo, which the second Answer fills; back in the list,
        ' the row is chosen before OK.
        Dim lstMsg = RunJob(Sub() f.btCstList.PerformClick(),
                            Answer(Sub(d As dlgCstListSel)
                                       d.btNewCst.PerformClick()
                                       ' Back in the list, which now shows the new customer.
                                       For Each r As DataGridViewRow In d.dgLV.Rows
                                           ' The comparison is assigned to Selected, so the loop
                                           ' clears every other row and OK takes only Siti Aminah.
                                           r.Selected = r.Cells("cstName").Value = "Siti Aminah"
                                       Next
                                       d.OK_Button.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgCstInfo)
                                       d.CtrlCustInfo1.txtName.Text = "Siti Aminah"
                                       d.CtrlCustInfo1.txtTel.Text = "0123456789"
                                       d.OK_Button.PerformClick()
                                   End Sub))
        ' RunJob returns the texts of the messages shown, so an empty list means no message box
        ' came up; otherwise the texts, joined, are the failure message.
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' Matching on both name and phone finds the row dlgCstInfo saved.
        Dim nCstid As Integer = CInt(SqlValue(" SELECT cstid FROM TCst WHERE cstName=@p0 AND cstTel=@p1 ", "Siti Aminah", "0123456789"))
        Assert.Equal(nCstid, CInt(f._dtOdrHdr.Rows(0)("cstid")))
        Assert.Equal("Siti Aminah", f._dtOdrHdr.Rows(0)("cstDispName"))

        ' 1.20 tendered on the 1.20 item leaves nothing owed, and the change dialog is only
        ' closed.
        lstMsg = RunJob(Sub() f.btCash.PerformClick(),
                        Answer(Sub(d As dlgOrder_CashRecv)
                                   d.txtPaymentAmt.Text = "1.20"
                                   d.btOK.PerformClick()
                               End Sub),
                        Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(nCstid, CInt(SqlValue(" SELECT cstid FROM TTrnHdr WHERE trnhdrType=@p0 ", CInt(enumTrnHdrLineType.HdrLineSales))))
    End Sub

    <Fact>
    Public Sub BonusRedeemIsRefusedForANewCustomer()
        ' The F&B screen's redeem of IB pay bonus (clsCustPoint_C2B.InsertIBPay) for a customer just
        ' added, who has no bonus yet: it is refused and nothing is booked.
        StartPos("mPosCustomerBonusTest", enumStartUpType.POS_RetailBarcode)
        LogIn("1234")
        Dim lstMsg = RunJob(Sub() Call New dlgCstInfo().ShowDialog(),
                            Answer(Sub(d As dlgCstInfo)
                                       d.CtrlCustInfo1.txtName.Text = "Ahmad Ali"
                                       d.CtrlCustInfo1.txtTel.Text = "0129876543"
                                       d.OK_Button.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim nCstid As Integer = CInt(SqlValue(" SELECT cstid FROM TCst WHERE cstName=@p0 ", "Ahmad Ali"))
        Dim szErr As String = ""
        ' A redeem of 5 against a customer with no bonus must return False and set szErr.
        Assert.False(clsCustPoint_C2B.InsertIBPay(nCstid, 5D, 0, enumIBPayType.Redeem, szErr, False))
        Assert.Equal("Balance not enough.", szErr)
        Assert.Equal(0, CInt(SqlValue(" SELECT COUNT(*) FROM TIbTrn WHERE cstid=@p0 ", nCstid)))
    End Sub

End Class
