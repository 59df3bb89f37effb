Imports Xunit
Imports mPos

' Credit sales are knocked off at the POS (Knock Off, frmKnockOffList → Add): dlgKnockoffInv lists the
' customer's open invoices and spreads the payment over them, oldest first.
Public Class KnockOffTests

    ' With bRowAmountFirst an amount is typed into an unticked row before the header's payment, which
    ' is then spread over the invoices again, oldest first.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PaymentIsSpreadOverTheOpenInvoicesOldestFirst(ByVal bRowAmountFirst As Boolean)
        UseNewDatabase("KnockOffTests")
        Sql("INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,cstType,bchid) VALUES(2,N'Bob',N'Bob',1,0,0)")
        Dim szHdr As String = "INSERT INTO TTrnHdr(trnhdrid,trnhdrType,cstid,trnhdrRoundAmt,trnhdrRcpStr,trnhdrCreateDate,bchid) VALUES(@p0,4,2,@p1,@p2,@p3,0)"
        Sql(szHdr, 1, 100D, "INV1", Now.AddDays(-2))
        Sql(szHdr, 2, 50D, "INV2", Now.AddDays(-1))
        Sql("INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymType,trnpymAmt,bchid) VALUES(1,1,1,30,0)")

        ' Disposed here: Mono's finalizer can't dispose a form that had an owner.
        Using dlg As New dlgKnockoffInv
            RunJob(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog()),
                   Answer(Sub(d As dlgKnockoffInv)
                              d.btCustomer.PerformClick()
                              If bRowAmountFirst Then
                                  d.dgLV.CurrentCell = d.dgLV.Rows(1).Cells("trnhdrPayAmt")
                                  d.dgLV.BeginEdit(True)
                                  d.dgLV.EditingControl.Text = "20"
                                  d.dgLV.EndEdit()
                              End If
                              d.txtPayAmt.Text = "100"
                              d.OK_Button.PerformClick()
                              If d.Visible Then d.Cancel_Button.PerformClick()
                          End Sub),
                   Answer(Sub(dlgCst As dlgCstListSel)
                              dlgCst.dgLV.ClearSelection()
                              dlgCst.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("cstid").Value) = 2).Selected = True
                              dlgCst.OK_Button.PerformClick()
                          End Sub),
                   Answer(Sub(f As Form) If f.Text = "Preview" Then f.Close())) ' the knock-off invoice's print preview
        End Using

        Dim drKnk As DataRow = Sql("SELECT trnknkoffid, cstid, trnknkoffTotalAmt FROM TTrnKnkOff").Rows.Cast(Of DataRow).Single()
        Assert.Equal(2, CInt(drKnk("cstid")))
        Assert.Equal(100D, CDec(drKnk("trnknkoffTotalAmt")))
        Dim dtPym As DataTable = Sql("SELECT trnhdrid, trnpymAmt FROM TTrnPym WHERE trnknkoffid=@p0 ORDER BY trnhdrid", drKnk("trnknkoffid"))
        Assert.Equal({70D, 30D}, dtPym.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("trnpymAmt"))).ToArray())
    End Sub

End Class
