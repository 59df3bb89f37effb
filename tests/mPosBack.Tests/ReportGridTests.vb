' Drives the back office's lists and reports as a user would and then reads back what their grids
' show. Each fact first creates its own rows through the application's screens: stock items, an
' invoice, a stock adjustment, menu prices and items, a customer, a supplier and a goods receipt,
' using helpers from StockTests and MenuJobTests. It then opens the matching window, usually
' through frmMain's menu, clicks Search and checks the captions, cell values or column widths.
' ReceiveFromNewSupplier and ReceiveFrom are Friend Shared so other tests can reuse them; the
' first saves a supplier, looks up its id by name and hands that id to the second.
Imports Xunit

' Lists and report grids of the back office under Mono: what each window shows of the rows entered
' through its own screens, read from the grid the user sees.
Public Class ReportGridTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for every fact, so this runs before each test and
    ''' points all of them at the same database.
    ''' </summary>
    Public Sub New()
        UseDatabase("mPosBackGridsTest")
    End Sub

    <Fact>
    Public Sub SalesAnalysisShowsItsColumnsUnderCaptions()
        Dim frm As New frmSalesItemReport
        Dim lstCaption As New List(Of String)
        ' The captions are copied into lstCaption inside the action, so the checks below still
        ' have them after the form is closed; Assert.Empty requires that MessagesOf collects
        ' nothing while the form shows and searches.
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    lstCaption.AddRange(frm.gvList.VisibleColumns.Select(Function(c) c.Caption))
                                    frm.Close()
                                End Sub))
        ' The first set is the superset: all eight captions must be among the visible ones, and
        ' any other columns are allowed.
        Assert.Subset(New HashSet(Of String)(lstCaption), New HashSet(Of String)({"Date", "Receipt No", "Code", "Description", "Qty", "Price", "Net Amount", "Commission"}))
        ' The receipt field must not show its raw name as a caption; it is either captioned or
        ' hidden.
        Assert.DoesNotContain("trnhdrRcpStr", lstCaption)
        ' The 15 to 25 bounds fail a layout that hides most columns and also one that shows every
        ' field of the query.
        Assert.InRange(lstCaption.Count, 15, 25)
    End Sub

    <Fact>
    Public Sub CommissionReportNamesTheSalesPerson()
        ' A Sales Invoice's lines carry its user (admin) as their sales person.
        Dim nId As Integer = StockTests.NewStockItem("Kopi Tongkat", 10D, szCode:="KT72")
        ' The item's code KT72 becomes the search key below, so only this invoice's line is
        ' expected in the report.
        StockTests.SellByInvoice("Kopi Tongkat", nId)
        ' The same report form is opened with _XmlStoType set to the commission type, and the test
        ' expects a "Sales Person" column from it.
        Dim frm As New frmSalesItemReport With {._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCommission}
        Dim aShown As String() = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.cbSch.EditValue = "KT72"
                                    frm.btSch.PerformClick()
                                    aShown = ShownTexts(frm.gcList, "Sales Person")
                                    frm.Close()
                                End Sub))
        ' Exactly one value is expected, since the search on KT72 matches only the one line sold
        ' above.
        Assert.Equal({"admin"}, aShown)
    End Sub

    <Fact>
    Public Sub StockAdjustmentMenusOpenTheListsOfTheirDocuments()
        MenuJobTests.AsRetailShop(Sub()
                                      Dim nId As Integer = StockTests.NewStockItem("Milo Kotak", 12D)
                                      MenuJobTests.OnMain(Sub(main)
                                                              ' By Details lists the adjustments entered line by line.
                                                              MenuJobTests.Opened(Of frmStoAdjustList)(main, main.MnMainStockControlStockAdjustmentByDetails).Close()
                                                              WhenShown(Of dlgStoAdj)(Sub(dlg)
                                                                                          ' The row is found by stoitmid rather than by
                                                                                          ' position because other items can be listed too;
                                                                                          ' QtyNew 10 against the 12 given to NewStockItem
                                                                                          ' leads to the -2 asserted below.
                                                                                          EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Index, "QtyNew", "10")
                                                                                          dlg.btOK.PerformClick()
                                                                                      End Sub, Sub() main.MnMainStockControlStockAdjustment.PerformClick())
                                                              Dim frm = MenuJobTests.Opened(Of frmStoAdjList)(main, main.MnMainStockControlStockAdjustmentList)
                                                              ' The newest adjustment comes first, and its lines below it.
                                                              Assert.Equal("admin", frm.lcdtList.Rows(0)("Creator"))
                                                              ' Assert.Single requires that the newest adjustment
                                                              ' has exactly one detail line, the one for Milo
                                                              ' Kotak.
                                                              Dim dr As DataRow = Assert.Single(frm._dtDtl.Rows.Cast(Of DataRow))
                                                              Assert.Equal({"Drinks", "Milo Kotak"}, {dr("stoitmCatName"), dr("stoitmName")})
                                                              Assert.Equal(-2D, CDec(dr("StoTransQty")))
                                                          End Sub)
                                  End Sub)
    End Sub

    <Fact>
    Public Sub MenuItemsSavedAndNewAreListedUnderTheirOwnNames()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnPrice}, Sub(dlg)
                                                                                                        ' A cell of the new row, in the first visible
                                                                                                        ' column, is selected before Edit, so the price name
                                                                                                        ' typed in the edit dialog is added as a new row.
                                                                                                        dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells(dlg.dgLV.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index).Selected = True
                                                                                                        WhenShown(Of dlgMnPriceEdit)(Sub(d)
                                                                                                                                         d.txtName.Text = "Biasa"
                                                                                                                                         d.OK_Button.PerformClick()
                                                                                                                                     End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                        ShowBoundRows(dlg.dgLV)
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        ' Each name and price pair is checked twice below: once as the list displays it and once
        ' as stored in TMnItem.
        Dim items = {Tuple.Create("Mee Rebus", 6D), Tuple.Create("Soto Ayam", 7D), Tuple.Create("Roti Jala", 5D)}
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        ' Select returns an array, and (0) throws if "Biasa"
                                                                        ' was not saved by the first dialog; marking it
                                                                        ' Active maps that price to the item.
                                                                        dlgMap.lcdtList.Select("mnPriceName='Biasa'")(0)("Active") = True
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                           ' The same dialog is reused for all three items: the
                                           ' first two are saved with Save and New, wrapped so any
                                           ' message box is answered, and the last is saved with
                                           ' OK, which closes the dialog. Row 0 of the price grid
                                           ' is overwritten each time.
                                           For i As Integer = 0 To 2
                                               dlg.txtName.Text = items(i).Item1
                                               EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", items(i).Item2.ToString())
                                               If i < 2 Then AnswerMessageBoxes(Sub() dlg.btSaveAndNew.PerformClick()) Else dlg.OK_Button.PerformClick()
                                           Next
                                       End Sub, Sub() frm.btAdd.PerformClick())
            ' FormattedValue is read so prices are compared as displayed text; for example 6D
            ' formatted with "#,##0.00" gives "6.00".
            Dim lstShown = frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) Tuple.Create(CStr(r.Cells("mnitmName").Value), CStr(r.Cells("DefaultPrice").FormattedValue))).ToList()
            For Each it In items
                Assert.Contains(Tuple.Create(it.Item1, it.Item2.ToString("#,##0.00")), lstShown)
            Next
        End Using
        For Each it In items
            ' The receipt name is expected to match the typed name; the extra argument to Query
            ' fills @p0.
            Assert.Equal(it.Item1, Query("SELECT mnitmRcpName FROM TMnItem WHERE mnitmName=@p0", it.Item1).Rows(0)(0))
        Next
    End Sub

    ''' <summary>A supplier (Supplier's Add) and 10 of the stock item at szUnitAmt received from it (Purchase In/Out Transaction's New receive), through frmMain's menu.</summary>
    Friend Shared Sub ReceiveFromNewSupplier(ByVal main As frmMain, ByVal szSupplier As String, ByVal szSearch As String, ByVal nStoItmId As Integer, ByVal szUnitAmt As String)
        Dim frmSpr As frmSprList = MenuJobTests.Opened(Of frmSprList)(main, main.MnMainStockControlSupplier)
        WhenShown(Of dlgSprInfo)(Sub(dlg)
                                     dlg.txtName.Text = szSupplier
                                     dlg.btOK.PerformClick()
                                 End Sub, Sub() frmSpr.btAdd.PerformClick())
        frmSpr.Close()
        ' The new supplier's id is found by its name, so Rows(0) throws if the save failed; a
        ' repeated name would pick whichever row comes first.
        ReceiveFrom(main, CInt(Query("SELECT cstsprid FROM TCstSpr WHERE cstsprName=@p0", szSupplier).Rows(0)(0)), szSearch, nStoItmId, szUnitAmt)
    End Sub

    ''' <summary>Stock Control > Purchase In/Out Transaction: 10 of the item received from the supplier at szUnitAmt each.</summary>
    Friend Shared Sub ReceiveFrom(ByVal main As frmMain, ByVal nSprId As Integer, ByVal szSearch As String, ByVal nStoItmId As Integer, ByVal szUnitAmt As String)
        ' Quantity 10 and the unit amount are typed into row 0 of the receive grid; the amount is
        ' passed as text, exactly as a user would type it.
        Dim frmPur = MenuJobTests.Opened(Of frmStoPurchaseInOutTransaction)(main, main.MnMainStockControlPurchaseInOutTransaction)
        WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                       dlg.sluSpr.EditValue = nSprId
                                       StockTests.PickItem(dlg.btItmAdd, szSearch, nStoItmId)
                                       EditCell(dlg.dgLV, 0, "gdRcvdtlQty", "10")
                                       EditCell(dlg.dgLV, 0, "gdRcvdtlUnitAmt", szUnitAmt)
                                       dlg.OK_Button.PerformClick()
                                   End Sub, Sub() frmPur.btAddRecv.PerformClick())
        frmPur.Close()
    End Sub

    <Fact>
    Public Sub ListsWithNoSavedLayoutShowTheirColumnsUnderCaptionsAndAmountsWhole()
        ' A sale as the POS saves it; a customer, a supplier and a goods receipt through their screens.
        AddSale(1, 1, Now, 1, 1, 100D, 12.34D, 1D, "SR", 74.04D, 0D, 1)
        MenuJobTests.AsRetailShop(Sub()
                                      Dim nStoItmId As Integer = StockTests.NewStockItem("Susu Pekat", 0D)
                                      MenuJobTests.OnMain(Sub(main)
                                                              Dim frmCst = MenuJobTests.Opened(Of frmCustInfo)(main, main.CustomerInfoToolStripMenuItem)
                                                              frmCst.btNew.PerformClick()
                                                              frmCst.ctlCustInfo.txtName.Text = "Kavitha a/p Ramasamy"
                                                              frmCst.ctlCustInfo.txtTel.Text = "012-3456789"
                                                              AnswerMessageBoxes(Sub() frmCst.btSavePrint.PerformClick())
                                                              frmCst.Close()
                                                              ReceiveFromNewSupplier(main, "Borong Sdn Bhd", "Susu", nStoItmId, "45.67")
                                                              ' Each list, searched, shows its columns under their captions, a value entered above, and each
                                                              ' amount whole in its column's width (the deposits' lists have no rows here); what is not is listed.
                                                              Dim lstFault As New List(Of String)
                                                              ' Each tuple holds the menu item that opens a list,
                                                              ' the captions that list must show, and a value
                                                              ' expected in some cell, or Nothing to skip that
                                                              ' check.
                                                              For Each it In {Tuple.Create(main.CustomerListToolStripMenuItem, {"Name", "Tel"}, "Kavitha a/p Ramasamy"),
                                                                              Tuple.Create(main.MnMainStockControlPurchaseInOutTransaction, {"Supplier", "Total"}, "Borong Sdn Bhd"),
                                                                              Tuple.Create(main.ExpensesListingToolStripMenuItem, {"Supplier", "Total"}, CStr(Nothing)),
                                                                              Tuple.Create(main.MnMainSalesReport2, {"Receipt No", "Total Amount"}, "R00001"),
                                                                              Tuple.Create(main.CreditNoteToolStripMenuItem, {"Receipt No", "Total Amount"}, CStr(Nothing)),
                                                                              Tuple.Create(main.AxisDepositSummaryToolStripMenuItem, {"Customer", "Deposit"}, CStr(Nothing)),
                                                                              Tuple.Create(main.AxisDepositDetailsToolStripMenuItem, {"Customer", "Deposit"}, CStr(Nothing))}
                                                                  it.Item1.PerformClick()
                                                                  ' Assert.Single on MdiChildren depends on the
                                                                  ' previous list having been closed at the end of the
                                                                  ' last pass.
                                                                  Dim frm As Form = Assert.Single(main.MdiChildren)
                                                                  Assert.Empty(MessagesOf(Sub() CType(frm.Controls.Find("btSch", True)(0), Button).PerformClick()))
                                                                  ' The grid control is found by name anywhere in the
                                                                  ' form, and its inner DataGridView is read, because
                                                                  ' that is what renders the rows here.
                                                                  Dim dg As DataGridView = frm.Controls.Find("gcList", True)(0).Controls.OfType(Of DataGridView).Single()
                                                                  Dim cols = dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).ToList()
                                                                  Dim shown = dg.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) cols.Select(Function(c) Tuple.Create(c, r.Cells(c.Index)))).ToList()
                                                                  ' A header equal to its DataPropertyName means the
                                                                  ' column shows its raw field name instead of a
                                                                  ' caption.
                                                                  lstFault.AddRange(cols.Where(Function(c) c.HeaderText = c.DataPropertyName).Select(Function(c) it.Item1.Text & ": raw " & c.HeaderText))
                                                                  lstFault.AddRange(it.Item2.Except(cols.Select(Function(c) c.HeaderText)).Select(Function(sz) it.Item1.Text & ": no " & sz))
                                                                  ' The expected value is matched against each cell's
                                                                  ' displayed text, not its stored value.
                                                                  If it.Item3 IsNot Nothing AndAlso Not shown.Any(Function(t) CStr(t.Item2.FormattedValue) = it.Item3) Then lstFault.Add(it.Item1.Text & ": no " & it.Item3)
                                                                  ' A Decimal cell is flagged when its displayed text
                                                                  ' is as wide as its column or wider; for example
                                                                  ' "1,234.56" measuring 60 against a 55-wide column
                                                                  ' is reported as "cut 1,234.56 in 55".
                                                                  lstFault.AddRange(shown.Where(Function(t) TypeOf t.Item2.Value Is Decimal AndAlso TextRenderer.MeasureText(CStr(t.Item2.FormattedValue), dg.Font).Width >= t.Item1.Width).
                                                                                    Select(Function(t) it.Item1.Text & ": cut " & CStr(t.Item2.FormattedValue) & " in " & t.Item1.Width))
                                                                  frm.Close()
                                                              Next
                                                              ' Faults are collected across all lists before this
                                                              ' single assert, so one run reports every list that
                                                              ' fails rather than stopping at the first.
                                                              Assert.Empty(lstFault)
                                                          End Sub)
                                  End Sub)
    End Sub

End Class
