' Builds one report database on the first construction and reuses it afterwards. xUnit makes a new
' instance for each test, so later constructors only point mdConst.gszDBName back at it. Search,
' StockCards and Enquiry each open a report form, click its search, copy out the rows it lists and
' require that no message box appeared; Balance then picks one item's figure from those rows. Kopi
' Tin is added once per run through SoldOnTwoLines, which the enquiry and print tests call first.
Imports Xunit
Imports mPosBack

' The stock reports of Stock Control > Report: each form as its menu item opens it, on items with stock
' received, sold and short, and lens items whose code carries the power.
Public Class StockReportTests

    Private Const DBName As String = "mPosBackStockReportTest"
    ''' <summary>
    ''' The flag is shared across instances, so the rows below are written only for the first test
    ''' that constructs the class.
    ''' </summary>
    Private Shared _bMade As Boolean

    Public Sub New()
        ' Later instances only point gszDBName back here, since other classes change it between
        ' tests (SqlConnTests sets it directly).
        If _bMade Then
            mdConst.gszDBName = DBName
            Return
        End If
        UseNewDatabase(DBName)
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        AddStoItem(2, "RICE", "Rice", 10D, 6D)
        AddStoItem(3, "CR39-0100-000", "CR39-0100-000", 50D, 20D)
        AddStoItem(4, "CR39-0125-000", "CR39-0125-000", 50D, 20D)
        AddStoItem(5, "CR39-0300-000", "CR39-0300-000", 50D, 20D)
        ' This is nine in the morning today, so the moves an hour later still fall on today for
        ' reports that run up to today.
        Dim dtDay As Date = Today.AddHours(9)
        ' These goods received, id 1 for item 1, are the only ones in this database, and the
        ' purchase history lists them as GR0001.
        AddGoodsReceived(1, 1, dtDay, 1, 10D, 10D, "TX", 0.6D)
        ' Quantities per item are as follows. Tea has 10 and -2, balance 8. Rice has -4 with
        ' nothing received. The lens items have 3, 1 and 2 for powers 0100, 0125 and 0300.
        AddStoTrans(1, 1, 10D, 1D, 3, dtDay)
        AddStoTrans(2, 1, -2D, 1D, 1, dtDay.AddHours(1))
        AddStoTrans(3, 2, -4D, 6D, 1, dtDay.AddHours(1))
        AddStoTrans(4, 3, 3D, 20D, 3, dtDay)
        AddStoTrans(5, 4, 1D, 20D, 3, dtDay)
        AddStoTrans(6, 5, 2D, 20D, 3, dtDay)
        _bMade = True
    End Sub

    ' Opens the form, sets the filters, clicks Search; returns the rows the grid shows.
    Private Shared Function Search(ByVal frm As Form, ByVal btSch As Button, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, Optional ByVal setFilter As Action = Nothing) As DataTable
        ' The table is left without columns when the grid shows no rows, and the tests then see it
        ' as empty.
        Dim dt As New DataTable
        ' Any message box raised while opening, filtering or searching fails the test.
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    If setFilter IsNot Nothing Then setFilter()
                                    btSch.PerformClick()
                                    For i As Integer = 0 To gv.DataRowCount - 1
                                        ' The grid view's rows are read, not its data source, so
                                        ' the result is what the view lists. The schema is cloned
                                        ' once, from the first row's table.
                                        If dt.Columns.Count = 0 Then dt = gv.GetDataRow(i).Table.Clone()
                                        dt.ImportRow(gv.GetDataRow(i))
                                    Next
                                    frm.Close()
                                End Sub))
        Return dt
    End Function

    Private Shared Function Balance(ByVal dt As DataTable, ByVal szCode As String, ByVal szCol As String) As Decimal
        ' This takes the first row with that code. An item missing from the rows throws here
        ' instead of giving 0.
        Return CDec(dt.Select("stoitmCode='" & szCode & "'")(0)(szCol))
    End Function

    <Fact>
    Public Sub StockItemReportFindsTheItemSearchedFor()
        Dim frm As New frmStockItemsReport
        ' Of the five codes, only RICE matches, so exactly one row is expected.
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList, Sub() frm.cbSch.Text = "RICE").Rows.Cast(Of DataRow))
        Assert.Equal("Rice", r("stoitmName"))
    End Sub

    <Fact>
    Public Sub StockItemReportListsTheCategoriesOfTheDepartmentPicked()
        ' A second department, listed after Kitchen, with a category of its own, each through its
        ' setup list.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen}, Sub(dlg)
                                                                                                        ' A new department row, Pastry, is typed into the
                                                                                                        ' kitchen list.
                                                                                                        SetupListTests.ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "ktnName")
                                                                                                        SetupListTests.TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, "ktnName", "Pastry")
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeStoItmCat}, Sub(dlg)
                                                                                                          ' Buns is made while Pastry is picked, so the
                                                                                                          ' category belongs to that department.
                                                                                                          dlg.cbKitchen.SelectedItem = "Pastry"
                                                                                                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("stoitmCatName")
                                                                                                          WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                                                                                                       dlgCat.txtName.Text = "Buns"
                                                                                                                                       dlgCat.OK_Button.PerformClick()
                                                                                                                                   End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                          dlg.OK_Button.PerformClick()
                                                                                                      End Sub)
        Dim frm As New frmStockItemsReport
        Dim szCats() As String = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.cbKtn.SelectedItem = "Pastry"
                                    ' This is read right after Pastry is picked. The category list
                                    ' must then hold Buns alone, with no other department's
                                    ' categories.
                                    szCats = CType(frm.cbCat.Properties.DataSource, DataTable).AsEnumerable().Select(Function(r) CStr(r("stoitmCatName"))).ToArray()
                                    frm.Close()
                                End Sub))
        Assert.Equal({"Buns"}, szCats)
    End Sub

    <Fact>
    Public Sub StockItemWithQuantityShowsWhatIsLeft()
        Dim frm As New frmStockItemsQtyReport With {._bWithQty = True}
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList)
        ' Tea has 10 in and 2 out, leaving 8; Rice has 4 out and nothing in.
        Assert.Equal(8D, Balance(dt, "TEA", "QtyStock"))
        Assert.Equal(-4D, Balance(dt, "RICE", "QtyStock"))
    End Sub

    <Fact>
    Public Sub StockBalanceReportValuesTheStockAsAtToday()
        Dim frm As New frmStockItemsStoBalance
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList)
        Assert.Equal(8D, Balance(dt, "TEA", "BL"))
        ' Rice, short by 4, gets no row in the balance report, while the negative report below
        ' does list it.
        Assert.Empty(dt.Select("stoitmCode='RICE'"))
    End Sub

    <Fact>
    Public Sub NegativeStockReportListsOnlyTheShortItems()
        Dim frm As New frmStockNegativeReport
        ' Tea stands at 8 and the lenses at 3, 1 and 2, so Rice alone is below zero.
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList).Rows.Cast(Of DataRow))
        Assert.Equal("RICE", r("stoitmCode"))
        Assert.Equal(-4D, CDec(r("QtyStock")))
    End Sub

    ''' <summary>Stock Control > Stock Cards Transaction searched: the rows its list shows.</summary>
    Friend Shared Function StockCards() As DataTable
        Dim frm As New frmStockTransList
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    ' ToTable copies the view's rows now, before the form is
                                    ' closed.
                                    dt = CType(frm.dgLV.DataSource, DataView).ToTable()
                                    frm.Close()
                                End Sub))
        Return dt
    End Function

    <Fact>
    Public Sub StockCardsTotalTheMovesOfEachItem()
        ' Item 1 is Tea: 10 received, and 10 - 2 = 8 left.
        Dim r As DataRow = StockCards().Select("stoitmid=1")(0)
        Assert.Equal(10D, CDec(r("TransRecvQty")))
        Assert.Equal(8D, CDec(r("BL")))
    End Sub

    <Fact>
    Public Sub StockCardsHideTheRefundCostWithTheOtherCosts()
        Dim frm As New frmStockTransList
        ' This starts True so the assert fails if the column is never read.
        Dim bShown As Boolean = True
        Dim szHeader() As String = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    bShown = frm.dgLV.Columns("TransRefundCost").Visible
                                    szHeader = {frm.dgLV.Columns("TransVoidQty").HeaderText, frm.dgLV.Columns("TransRefundQty").HeaderText}
                                    frm.Close()
                                End Sub))
        Assert.False(bShown)
        ' Refunds are headed as refunds, not as voids.
        Assert.NotEqual(szHeader(0), szHeader(1))
    End Sub

    ''' <summary>
    ''' Kopi Tin (20 in store at 3.50) sold on two lines of a Sales Invoice, 3 and 12, and this PC's
    ''' receipt printer (the PDF queue) set in Advance Setting, each through its screen; made once.
    ''' </summary>
    Private Shared Function SoldOnTwoLines() As Integer
        ' A Static local keeps its value across calls for the whole run, so the item is sold and
        ' the printer set only once. A value of 0 means not yet made.
        Static nId As Integer
        If nId <> 0 Then Return nId
        nId = StockTests.NewStockItem("Kopi Tin", 20D)
        ' Two lines of 3 and 12 at 3.50 come to 52.50, paid with 60.
        StockTests.SellByInvoice("Kopi", nId, "60", {"3", "12"})
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             dlg.txtDocPrefixRcp.Text = "R"
                                             dlg.txtDocPrefixDeposit.Text = "D"
                                             dlg.txtDocPrefixReturnSales.Text = "C"
                                             ' This machine's row points the receipt printer at
                                             ' the PDF queue that the printed text is read back
                                             ' from.
                                             AddGridRow(dlg.dgRcpPnt, Environment.MachineName, "PDF", "")
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        Return nId
    End Function

    ''' <summary>
    ''' Stock Control > Stock Transaction Enquiry opened from the main window and searched; with a
    ''' menu item, the list's first row is right-clicked and the item clicked on the menu that opens.
    ''' Returns the rows listed.
    ''' </summary>
    Private Shared Function Enquiry(Optional ByVal getItem As Func(Of frmStockTransList, ToolStripMenuItem) = Nothing) As DataTable
        Dim dt As DataTable = Nothing
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(Sub(main)
                                                                Dim frm = MenuJobTests.Opened(Of frmStockTransList)(main, main.MnMainStockControlStockTransactionList)
                                                                frm.btSch.PerformClick()
                                                                dt = CType(frm.dgLV.DataSource, DataView).ToTable()
                                                                ' Without a menu item, only the listed rows are
                                                                ' returned.
                                                                If getItem Is Nothing Then Return
                                                                ' The first listed row, whatever item it holds, is
                                                                ' the one that opens cmLV.
                                                                RightClickCell(frm.dgLV, "stoitmName", 0)
                                                                Assert.True(frm.cmLV.Visible)
                                                                Assert.Empty(MessagesOf(Sub() getItem(frm).PerformClick()))
                                                                frm.cmLV.Close()
                                                            End Sub))
        Return dt
    End Function

    ''' <summary>What the enquiry's menu item prints on the PDF queue.</summary>
    Private Shared Function Printed(ByVal getItem As Func(Of frmStockTransList, ToolStripMenuItem)) As String
        SoldOnTwoLines()
        ' This is taken before printing so PrintedTexts looks only at printouts made from here on.
        Dim dtFrom As DateTime = Now
        Enquiry(getItem)
        ' This gives an empty string when nothing was printed, so the Contains asserts fail with
        ' the text instead of First throwing.
        Return PrintedTexts(dtFrom, 1, "Stock Transaction").DefaultIfEmpty("").First()
    End Function

    <Fact>
    Public Sub StockTransactionEnquiryTotalsTheSellingPriceOfEachLine()
        Dim nId As Integer = SoldOnTwoLines()
        Dim r As DataRow = Enquiry().Select("stoitmid=" & nId)(0)
        ' The invoiced quantity is 3 + 12 across the two lines.
        Assert.Equal(15D, CDec(r("TransInvQty")))
        ' 3 and 12 at 3.50 (the unit prices added up gave 7.00).
        Assert.Equal(52.5D, CDec(r("TransInvSumPrice")))
    End Sub

    <Fact>
    Public Sub StockTransactionPrintListPrintsTheQuantities()
        ' The opening 20 less the 15 sold leaves the 5 at the end of the item's line.
        Dim szText As String = Printed(Function(frm) frm.cmLVPrintList)
        ' Under the item: CF, In, Out, Void, TF, Adj and BL.
        Assert.Contains("Kopi Tin" & vbLf & " 0 0 15 0 0 0 5" & vbLf, szText)
        Assert.DoesNotContain("Total Selling Price", szText)
    End Sub

    <Fact>
    Public Sub StockTransactionPrintSalesPrintsTheTotalSellingPrices()
        Dim szText As String = Printed(Function(frm) frm.cmLVPrintSales)
        ' Print Sales adds the line's selling total under its quantities: 15 × 3.50 = 52.50.
        Assert.Contains("Kopi Tin" & vbLf & " 0 0 15 0 0 0 5" & vbLf & " 52.50" & vbLf, szText)
        Assert.Contains("Total Selling Price 52.50", szText)
    End Sub

    <Fact>
    Public Sub PurchaseHistoryListsTheGoodsReceived()
        Dim frm As New frmGdRcvList
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    ' The list is copied before Close so its rows outlive the
                                    ' form.
                                    dt = frm._dtList.Copy()
                                    frm.Close()
                                End Sub))
        Dim r As DataRow = Assert.Single(dt.Rows.Cast(Of DataRow))
        ' Goods received id 1 is numbered GR0001.
        Assert.Equal("GR0001", r("gdRcvhdrRcpStr"))
    End Sub

    <Fact>
    Public Sub LensBalanceReportTakesThePowersInTheRange()
        Dim dlg As New dlgStoLensBal
        Dim lstShown As New List(Of String)
        Assert.Empty(MessagesOf(Sub()
                                    dlg.Show()
                                    ' Lens items are picked by the code's prefix, and the power is
                                    ' the four digits after it. So 100 to 200 takes 0100 and 0125
                                    ' and leaves 0300 out.
                                    dlg.sluStoitm.EditValue = "CR39"
                                    dlg.txtSPHPFrom.Text = "100"
                                    dlg.txtSPHPTo.Text = "200"
                                    dlg.btReportPrint.PerformClick()
                                End Sub, Sub(f) lstShown.Add(f.Text)))
        ' _dtList is private, so it is read through reflection.
        Dim dt As DataTable = CType(GetType(dlgStoLensBal).GetField("_dtList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg), DataTable)
        Assert.Equal({"0100", "0125"}, dt.AsEnumerable().Select(Function(r) CStr(r("stoitmCodeX"))).OrderBy(Function(s) s))
        ' The balance is 3 + 1 for the two powers in range.
        Assert.Equal(4, dt.AsEnumerable().Sum(Function(r) CInt(r("BL"))))
        ' The forms are copied with ToArray first, because closing them while enumerating
        ' OpenForms would change the collection under the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Text = "Preview").ToArray()
            lstShown.Add(f.Text)
            f.Close()
        Next
        dlg.Close()
        ' The preview is the one form shown, so no message box appeared.
        Assert.Equal({"Preview"}, lstShown)
    End Sub

End Class
