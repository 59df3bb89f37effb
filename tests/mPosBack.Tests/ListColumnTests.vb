' Opens a set of back-office lists through frmMain's menu, with the retail shop's edition, and
' checks what each window's grid shows and that opening and searching raise no message. Each test
' runs inside MenuJobTests.AsRetailShop and MenuJobTests.OnMain, which hand it the main window.
' The menu items open their forms as MDI children, which the tests close again before the next
' click. Messages from every window are gathered first and asserted empty only at the end, so one
' faulty window does not hide faults in the others.
Imports Xunit

' The back-office lists opened from frmMain's menu in a retail shop.
Public Class ListColumnTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so this database is selected again before
        ' every test of the class.
        UseDatabase("mPosBackGridsTest")
    End Sub

    <Fact>
    Public Sub ListsHeadTheirColumnsWithCaptionsNotFieldNames()
        ' Each window, searched where it has a Search, shows columns and none under its field name.
        Dim lstFault As New List(Of String)
        ' The retail shop setting decides which menu items exist and are enabled, so the list
        ' below must stay within what that edition offers.
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                ' Each item must leave exactly one MDI child open, because Assert.Single on
                ' MdiChildren fails otherwise; closing the form at the end of each pass keeps that
                ' true for the next item.
                For Each item In {main.IBInfoToolStripMenuItem, main.IBTransactionListToolStripMenuItem, main.MnCustPointTransHistory, main.MemberTransactionHistoryToolStripMenuItem,
                                  main.KnockOffListToolStripMenuItem, main.MnMainStockControlStockCommLvl, main.MnMainStockControlBranchesPurchaseInOut,
                                  main.MnMainStockControlBranchesStockTransaction, main.BranchesStockTransactionByDetailsToolStripMenuItem, main.MnMainStockControlStockRequest,
                                  main.MnMainStockDepositList, main.MnMainStockDepositTransactionReport, main.PromotionSetupToolStripMenuItem}
                    ' Declared outside the lambda so the window opened inside MessagesOf can still
                    ' be read for its columns after MessagesOf returns.
                    Dim frm As Form = Nothing
                    ' Each message is prefixed with the menu item's text, so the final assertion
                    ' names the window that raised it.
                    lstFault.AddRange(MessagesOf(Sub()
                                                     item.PerformClick()
                                                     frm = Assert.Single(main.MdiChildren)
                                                     ' The search reaches nested controls; a window with
                                                     ' no btSch is simply not searched, and its grid is
                                                     ' checked as filled on opening.
                                                     For Each bt As Button In frm.Controls.Find("btSch", True)
                                                         bt.PerformClick()
                                                     Next
                                                 End Sub).Select(Function(sz) item.Text & ": " & sz))
                    ' Takes the first gcList and its single inner DataGridView, and keeps only
                    ' visible columns, because hidden key columns may keep their field names.
                    Dim cols = frm.Controls.Find("gcList", True)(0).Controls.OfType(Of DataGridView).Single().Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).ToList()
                    If cols.Count = 0 Then lstFault.Add(frm.Text & ": no column")
                    ' A column whose header equals its Name shows the raw field name; for example
                    ' a visible column named cstName headed cstName is reported as "raw cstName".
                    lstFault.AddRange(cols.Where(Function(c) c.HeaderText = c.Name).Select(Function(c) frm.Text & ": raw " & c.HeaderText))
                    frm.Close()
                Next
            End Sub))
        Assert.Empty(lstFault)
    End Sub

    <Fact>
    Public Sub KnockOffListSearchesByCustomerOrDocumentNo()
        ' The search runs on the customer's name as well as the document number.
        Dim lstMsg As New List(Of String)
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                lstMsg.AddRange(MessagesOf(Sub()
                                               main.KnockOffListToolStripMenuItem.PerformClick()
                                               ' Only one list of this type may be open, so the
                                               ' form is taken from the MDI children rather than by
                                               ' position.
                                               Dim frm As frmKnockOffList = Assert.Single(main.MdiChildren.OfType(Of frmKnockOffList))
                                               ' The text given is a name, not a document number,
                                               ' so the search must build its filter over the
                                               ' customer's name as well without raising a message.
                                               frm.cbSch.EditValue = "Bob"
                                               frm.btSch.PerformClick()
                                               frm.Close()
                                           End Sub))
            End Sub))
        ' The test asserts only that no message came up, not which rows were found.
        Assert.Empty(lstMsg)
    End Sub

End Class
