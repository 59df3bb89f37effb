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

' Invoice > Statement Report printed (Print Report) through the default layout that the update pass
' imports from XmlSto.xml, on a database of its own: a customer's invoice and the payment knocked off it.
Public Class StatementPrintTests

    Public Sub New()
        UseDatabase("mPosBackStatementPrintTest")
    End Sub

    <Fact>
    Public Sub PrintedStatementListsTheInvoiceAndThePaymentWithTheirAmounts()
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        Dim nCstid As Integer = MenuJobTests.AddCustomer("Ben")
        AddStoItem(1, "TEA", "Tea", 19.3D, 1D)
        ' An unpaid invoice of 19.30, as the POS's Invoice saves one (the back office makes none).
        AddSale(1, 4, Now, nCstid, 1, 1D, 19.3D, 1D, "SR", 0D, 0D, 19)
        ExecSQL(" DELETE FROM TTrnPym WHERE trnhdrid=1 ")
        ' 10.00 of it paid through Knock Off List > Add, its document not printed.
        Using frm As New frmKnockOffList
            frm.Show()
            WhenShown(Of dlgKnockoffInv)(Sub(dlg)
                                             WhenShown(Of dlgCstListSel)(Sub(dlgCst)
                                                                             dlgCst.dgLV.ClearSelection()
                                                                             dlgCst.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("cstid").Value) = nCstid).Selected = True
                                                                             dlgCst.OK_Button.PerformClick()
                                                                         End Sub, Sub() dlg.btCustomer.PerformClick())
                                             dlg.txtPayAmt.Text = "10"
                                             dlg.OK_Button.PerformClick()
                                         End Sub, Sub() frm.btAdd.PerformClick(), DialogResult.No)
        End Using
        Dim frmStmt As New frmRptStatementReport
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Assert.Empty(MessagesOf(Sub()
                                    frmStmt.Show()
                                    frmStmt.btCustomer.PerformClick()
                                    frmStmt.btSch.PerformClick()
                                    frmStmt.btReportPrint.PerformClick()
                                    ' Its preview, which Print Report shows beside the report, printed.
                                    PrintShownPreview()
                                    frmStmt.Close()
                                End Sub, Sub(f)
                                             Dim dlg As dlgCstListSel = f
                                             dlg.txtSch.Text = "Ben"
                                             dlg.btSearch.PerformClick()
                                             dlg.dgLV.Rows(0).Selected = True
                                             dlg.OK_Button.PerformClick()
                                         End Sub))
        Dim lstLine As String() = PrintedTexts(dtFrom, 1, "Statement").Single().Split({vbLf}, StringSplitOptions.None)
        Assert.Contains(lstLine, Function(l) l.Contains("| INV |") AndAlso l.Contains("19.30"))
        Assert.Contains(lstLine, Function(l) l.Contains("| OR |") AndAlso l.Contains("10.00"))
        ' The page names the customer.
        Assert.Contains(lstLine, Function(l) l.Contains("Ben |") AndAlso l.Contains("| INV |"))
        ' The query fills no balance (0 on each line): no line reads one.
        Assert.DoesNotContain(lstLine, Function(l) l.TrimEnd().EndsWith("| 0.00"))
    End Sub

End Class
