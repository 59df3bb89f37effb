Imports Xunit
Imports mPosBack

' The invoice reports of the Invoice menu, on a customer's invoices, a credit note and a knock-off.
Public Class InvoiceReportTests

    Private Const DBName As String = "mPosBackInvoiceReportTest"
    Private Shared _bMade As Boolean

    Public Sub New()
        If _bMade Then
            mdConst.gszDBName = DBName
            Return
        End If
        UseNewDatabase(DBName)
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        ExecSQL(" INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,cstType,bchid) VALUES(2,N'Alice',N'Alice',1,0,0) ")
        Dim dtDay As Date = Today.AddHours(10)
        ' Two invoices to Alice, the second part paid, and a credit note of 6 against the first.
        AddSale(1, 4, dtDay, 2, 1, 10D, 3D, 1D, "SR", 0D, 0D, 19)
        AddSale(2, 4, dtDay.AddMinutes(5), 2, 1, 20D, 3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" UPDATE TTrnPym SET trnpymAmt=20 WHERE trnhdrid=2 ")
        AddSale(3, 8, dtDay.AddMinutes(10), 2, 1, 2D, 3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" INSERT INTO TTrnKnkOff(trnknkoffid,cstid,trnknkoffDocDate,trnknkoffDocNo,trnknkoffTotalAmt,trnknkoffType,bchid) VALUES(1,2,@p0,N'OR0001',24,1,0) ", dtDay.AddMinutes(20))
        _bMade = True
    End Sub

    ' Picks Alice in the customer list the form opens.
    Private Shared Sub PickAlice(ByVal f As Form)
        Dim dlg As dlgCstListSel = f
        dlg.txtSch.Text = "Alice"
        dlg.btSearch.PerformClick()
        dlg.dgLV.Rows(0).Selected = True
        dlg.OK_Button.PerformClick()
    End Sub

    <Fact>
    Public Sub StatementReportListsTheCustomersDocumentsInDateOrder()
        Dim frm As New frmRptStatementReport
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btCustomer.PerformClick()
                                    frm.btSch.PerformClick()
                                    dt = CType(frm.gcList.DataSource, DataTable).Copy()
                                    frm.Close()
                                End Sub, AddressOf PickAlice))
        Assert.Equal({"INV", "INV", "CN", "OR"}, dt.AsEnumerable().Select(Function(r) CStr(r("DocType"))))
        Assert.Equal(90D, dt.AsEnumerable().Sum(Function(r) If(IsDBNull(r("DebitAmt")), 0D, CDec(r("DebitAmt")))))
        Assert.Equal(30D, dt.AsEnumerable().Sum(Function(r) If(IsDBNull(r("CreditAmt")), 0D, CDec(r("CreditAmt")))))
    End Sub

    <Fact>
    Public Sub BalanceReportByTransactionListsWhatIsStillOwed()
        Dim frm As New frmInvBalReportByTrans
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    dt = CType(frm.gcList.DataSource, DataTable).Copy()
                                    frm.Close()
                                End Sub))
        Dim r As DataRow = Assert.Single(dt.Rows.Cast(Of DataRow))
        Assert.Equal("R00002", r("trnhdrRcpStr"))
        Assert.Equal(20D, CDec(r("trnhdrPaidAmt")))
        Assert.Equal(40D, CDec(r("trnhdrBalanceAmt")))
    End Sub

End Class
