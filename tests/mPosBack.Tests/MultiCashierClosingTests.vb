Imports Xunit

' Administration > Reports for a shop with one cashier a machine (Use Multi Cashier, of Advance
' Setting's hidden settings): Cashier Status and Cash Sales Closing name the machine of each cashier,
' whose sales they sum by that machine.
Public Class MultiCashierClosingTests

    Private Const DBName As String = "mPosBackMultiCashierTest"

    Public Sub New()
        UseDatabase(DBName)
        If CInt(Query("SELECT comInt32 FROM TCommon WHERE comid=54").Rows(0)(0)) = 1 Then Return
        ' mPosBack -showhiddensetting: Use Multi Cashier, by machine name (the list's first type).
        Assert.Equal(0, ShowAndAnswer(New dlgAdvSetting With {._bShowHiddenSetting = True}, Sub(dlg)
                                                                                            dlg.txtDocPrefixRcp.Text = "R"
                                                                                            dlg.txtDocPrefixDeposit.Text = "D"
                                                                                            dlg.txtDocPrefixReturnSales.Text = "RS"
                                                                                            dlg.ckMultiCashier.Checked = True
                                                                                            dlg.OK_Button.PerformClick()
                                                                                        End Sub))
        Assert.Equal(Environment.MachineName, clsCommon.GetCashierMachineName())
        ' This machine's cashier opens with 50 and closes with it, as the POS saves them.
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        Assert.True(cChr.SaveOpen(Nothing, 50D, "", Nothing, mdConst.enumChrType.TypeOpen))
        Assert.Empty(MessagesOf(Sub() Assert.True(cChr.SaveCloseChr(Nothing, 50D, "", Nothing, mdConst.enumChrType.TypeClose, False))))
    End Sub

    ' Clicks Search on the report the menu opened; returns the rows shown.
    Private Shared Function Searched(ByVal frm As Form, ByVal btSch As Button, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView) As DataRow()
        Assert.Equal(0, AnswerMessages(Sub() btSch.PerformClick(), DialogResult.OK))
        Dim aRow(gv.DataRowCount - 1) As DataRow
        For i As Integer = 0 To gv.DataRowCount - 1
            aRow(i) = gv.GetDataRow(i)
        Next
        frm.Close()
        Return aRow
    End Function

    <Fact>
    Public Sub ClosingReportsNameTheCashiersMachine()
        MenuJobTests.OnMain(Sub(main)
                                Dim frmStatus As frmRptCashierStatus = MenuJobTests.Opened(Of frmRptCashierStatus)(main, main.CashierStatusReportToolStripMenuItem)
                                frmStatus.ckCurStatus.Checked = False
                                Dim rowStatus As DataRow = Assert.Single(Searched(frmStatus, frmStatus.btSch, frmStatus.gvList))
                                Assert.Equal(Environment.MachineName, rowStatus("MachineName"))
                                Assert.Equal(50D, CDec(rowStatus("chrtrnClosingAmount")))
                                ' The closing's sales are those of the machine (VTrnPym's trnhdrMachineNameid).
                                Dim frmClose As frmSalesClosingReport = MenuJobTests.Opened(Of frmSalesClosingReport)(main, main.SalesClosingReportToolStripMenuItem)
                                Dim rowClose As DataRow = Assert.Single(Searched(frmClose, frmClose.btSch, frmClose.gvList))
                                Assert.Equal(Environment.MachineName, rowClose("MachineName"))
                                Assert.Equal(0D, CDec(rowClose("TotalDifferent")))
                            End Sub)
    End Sub

End Class
