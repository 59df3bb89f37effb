' Works back-office list and document dialogs through their buttons, grid cells and synthetic
' mouse and key messages, then reads the tables to see what was saved. Each of the three classes
' chooses its database in its constructor. One theory switches to a database per data row inside
' the test. WhenShown runs its first action on the dialog that its second action opens, so nested
' calls follow the order in which dialogs open. The StockTests, MenuJobTests, SetupListTests and
' ReportGridTests helpers supply stock items, the main form, clicks and keys.
Imports Xunit

' Back-office grids and lists under Mono's DataGridView and the DevExpress grid stand-in, worked as a
' user works them: a click on the new-row placeholder, typing, a dialog closed over the grid, OK; then
' the table read.
Public Class GridFixTests

    Public Sub New()
        ' xUnit builds a new instance for every test, so this selection runs before each test
        ' rather than once per class.
        UseDatabase("mPosBackGridFixTest")
    End Sub

    ''' <summary>Makes the new-row placeholder's cell current and types text into it, the cell left in edit.</summary>
    Private Shared Sub TypeIntoNewRow(ByVal dg As DataGridView, ByVal szColumn As String, ByVal szText As String)
        ' NewRowIndex is the placeholder row, and it is -1 when the grid takes no new rows, in
        ' which case Rows(-1) throws. The cell must be current before BeginEdit, and
        ' EditingControl is Nothing until edit mode starts.
        dg.CurrentCell = dg.Rows(dg.NewRowIndex).Cells(szColumn)
        dg.BeginEdit(True)
        ' The text stays in the editing control, uncommitted. It reaches the cell only when the
        ' caller's next step ends the edit.
        dg.EditingControl.Text = szText
    End Sub

    <Fact>
    Public Sub SalesAnalysisKeepsALayoutThatNamesTheSyncRowVersion()
        ' The layout the Sales Analysis grid took in a database made before its layout seed went (every
        ' column of its view; these suffice), the row version the HQ sync added to the sale lines among them.
        For Each szCol As String In {"trnhdrCreateDate", "trnhdrRcpStr", "trndtlQty", "trndtlLineAmt", "trndtlRcpLineAmt", "trndtlGSTAmt", "trndtlSvcAmt", "trndtlCommission", "trndtlCost", "trndtlProfit", "trndtlRowVer"}
            ' @p0 takes each column name in turn, giving eleven visible layout rows for the report
            ' form, all at sort index 0, for the empty user name and branch 0.
            ExecSQL(" INSERT INTO TSqlCol(sqlcolGridCtrlName,sqlcolSortIndex,sqlcolTblColName,sqlcolVisible,usrLoginName,bchid) VALUES(N'frmSalesItemReport',0,@p0,N'1',N'',0) ", szCol)
        Next
        AddStoItem(901, "NASI", "Nasi Lemak", 6D, 2D)
        AddSale(901, 1, Today.AddHours(9), 1, 901, 2D, 6D, 2D, "SR", 0D, 1D, 1)
        Dim frm As New frmSalesItemReport
        Dim nRows As Integer
        ' An empty message list means the form opened and searched with this stored layout,
        ' including the sale lines' row-version column, without reporting anything.
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    ' Filters on the code AddStoItem gave item 901, so only that
                                    ' item's single sale line can match.
                                    frm.cbSch.EditValue = "NASI"
                                    frm.btSch.PerformClick()
                                    ' The count is taken while the form is still open. The one
                                    ' AddSale call above makes 1 the only correct value.
                                    nRows = frm.gvList.DataRowCount
                                    frm.Close()
                                End Sub))
        Assert.Equal(1, nRows)
    End Sub

    <Fact>
    Public Sub NewDepartmentTypedIntoTheListStartsActiveAndOpen()
        ' _DialogType chooses the list being edited. With TypeKitchen the typed name lands in
        ' TKitchen, which the query below reads.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                      Sub(dlg)
                          ' Only the name is typed and left in edit mode, so OK has to commit it.
                          ' The active and open flags asserted below are never set by the test.
                          TypeIntoNewRow(dlg.dgLV, "ktnName", "Bar")
                          dlg.OK_Button.PerformClick()
                      End Sub)
        ' Rows(0) throws if no Bar row was saved for branch 0, which fails the test before either
        ' flag is checked.
        Dim dr As DataRow = Query("SELECT ktnActive, ktnOpen FROM TKitchen WHERE ktnName=N'Bar' AND bchid=0").Rows(0)
        Assert.True(CBool(dr("ktnActive")))
        Assert.True(CBool(dr("ktnOpen")))
    End Sub

    <Fact>
    Public Sub SalesPersonsTypedOneAfterTheOtherAreAllSaved()
        ShowAndAnswer(New dlgSalesPerson,
                      Sub(dlg)
                          ' Single requires exactly one DataGridView among the grid control's
                          ' children and throws otherwise.
                          Dim dg As DataGridView = dlg.gcList.Controls.OfType(Of DataGridView).Single()
                          dg.Focus()
                          ' Starting on the placeholder row means each name creates a real row as
                          ' it is typed.
                          dg.CurrentCell = dg.Rows(dg.NewRowIndex).Cells("refvalValue")
                          For Each szName As String In {"Alice", "Bob"}
                              ' Typed into the current cell, then Enter: the cell below, the new row.
                              dg.BeginEdit(True)
                              dg.EditingControl.Text = szName
                              ' Moving the current cell ends the edit and commits the row. On an
                              ' empty list, Alice is typed at row 0, the placeholder moves to row
                              ' 1 and the current cell follows it; Bob then goes to row 1 and the
                              ' cell moves to row 2. If typing made no row, Rows(RowIndex + 1)
                              ' would be out of range.
                              dg.CurrentCell = dg.Rows(dg.CurrentCell.RowIndex + 1).Cells("refvalValue")
                              ' Pending window messages from the move are processed before the
                              ' next BeginEdit starts another edit.
                              Application.DoEvents()
                          Next
                          ' PerformClick does not move focus, so OK is focused first to give the
                          ' grid the focus loss a real click would cause.
                          dlg.OK_Button.Focus()
                          dlg.OK_Button.PerformClick()
                      End Sub)
        ' ORDER BY makes the comparison independent of save order. xUnit compares the array and
        ' the sequence element by element.
        Assert.Equal({"Alice", "Bob"}, Query("SELECT refvalValue FROM TRefVal WHERE refvalName=N'SalesPerson' ORDER BY refvalValue").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    ''' <summary>The control that has the keyboard, where a typed key goes.</summary>
    Private Shared Function FocusedControl(ByVal ctlParent As Control) As Control
        ' Searches depth-first and returns a focused control before looking at its children. It
        ' returns Nothing when nothing under ctlParent has focus, and the caller then sends no
        ' key.
        For Each ctl As Control In ctlParent.Controls
            If ctl.Focused Then Return ctl
            Dim ctlFocused As Control = FocusedControl(ctl)
            If ctlFocused IsNot Nothing Then Return ctlFocused
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub MenuItemPriceTakesTypingAfterThePricesAreChosen()
        ' Using disposes the list form after the dialogs have closed. TypeMnItem makes its Add
        ' button open the menu item dialog awaited below.
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            ' The three dialogs open in a chain from this one: the price button opens the map
            ' list, and the map list's Add opens the price editor. Each is closed with OK before
            ' its opener continues, so row 0 of the price grid exists when the click is sent.
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           dlg.txtName.Text = "Mee Goreng"
                                           ' Prices > Edit, where New makes the price Regular, ticked.
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        WhenShown(Of dlgMnPriceEdit)(Sub(dlgPrice)
                                                                                                         dlgPrice.txtName.Text = "Regular"
                                                                                                         dlgPrice.OK_Button.PerformClick()
                                                                                                     End Sub, Sub() dlgMap.btAdd.PerformClick())
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                           ' A click on the price cell, then 6 typed.
                                           Dim dg As DataGridView = dlg.dgLVItmPrice
                                           ' With False, the rectangle is the cell's full bounds
                                           ' in grid client coordinates. It comes back empty if
                                           ' the cell is not displayed, and the click would then
                                           ' land at the grid's corner.
                                           Dim rc As Rectangle = dg.GetCellDisplayRectangle(dg.Columns("mapItmPricePrice").Index, 0, False)
                                           ' Packs the cell's centre with y in the high 16 bits
                                           ' and x in the low 16. For example, X 100, width 80, Y
                                           ' 20, height 22 give x 140 and y 31, which makes 31 <<
                                           ' 16 Or 140 = 2031756.
                                           Dim nPoint As Integer = ((rc.Y + rc.Height \ 2) << 16) Or (rc.X + rc.Width \ 2)
                                           ' The messages go straight to the grid at that point.
                                           ' The grid's own mouse handling chooses the cell and
                                           ' decides whether to begin editing, which the asserts
                                           ' below check.
                                           SendMessage(dg, &H201, 1, nPoint)
                                           SendMessage(dg, &H202, 0, nPoint)
                                           ' Both key messages carry Asc("6"), which is 54. The
                                           ' focused control is looked up again before each
                                           ' message, so the second one reaches whatever holds
                                           ' focus after the first.
                                           For Each nMsg As Integer In {&H100, &H102}
                                               Dim ctl As Control = FocusedControl(dlg)
                                               If ctl IsNot Nothing Then SendMessage(ctl, nMsg, Asc("6"), 0)
                                           Next
                                           ' Both asserts come before EndEdit, because
                                           ' EditingControl is Nothing once the edit has ended.
                                           Assert.True(dg.IsCurrentCellInEditMode)
                                           Assert.Equal("6", dg.EditingControl.Text)
                                           ' EndEdit writes the typed 6 into the cell, so the save
                                           ' on OK sees it.
                                           dg.EndEdit()
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        ' The join on mnitmid ties the saved price to this item by its name. Rows(0) throws if no
        ' price row was saved.
        Assert.Equal(6D, CDec(Query("SELECT p.mapItmPricePrice FROM TMnItem i JOIN TMapItmPrice p ON p.mnitmid=i.mnitmid WHERE i.mnitmName=N'Mee Goreng'").Rows(0)(0)))
    End Sub

End Class

' Documents typed into their dialogs' grids and saved: a line deleted before the save (Mono's grid
' removes a bound row from itself alone), a total of 1,000 or more. On a database of its own, whose
' stock items Stock Items makes.
Public Class GridFixDocumentTests

    Public Sub New()
        ' A database separate from GridFixTests, so the stock items made here do not mix with that
        ' class's items and sales.
        UseDatabase("mPosBackGridFixDocs")
    End Sub

    <Fact>
    Public Sub InvoiceLineDeletedBeforeTheSaveIsNotSold()
        ' NewStockItem returns the new item's id, which the TTrnDtl counts below match on. Both
        ' items are priced at 10.
        Dim nKept As Integer = StockTests.NewStockItem("Milo Tin", 10D)
        Dim nDropped As Integer = StockTests.NewStockItem("Milo Kotak", 10D)
        ShowAndAnswer(New dlgSalesInvoice With {._nViewType = dlgSalesInvoice.ViewType.Customer, ._trnhdrid = 0},
                      Sub(dlg)
                          ' Milo Kotak is picked first, which makes it row 0, the row deleted
                          ' below.
                          StockTests.PickItem(dlg.btItmAdd, "Milo Kotak", nDropped)
                          StockTests.PickItem(dlg.btItmAdd, "Milo Tin", nKept)
                          ' The first line is deleted again.
                          dlg.dgLV.ClearSelection()
                          dlg.dgLV.Rows(0).Selected = True
                          dlg.btItmDelete.PerformClick()
                          WhenShown(Of dlgOrder_CashRecv)(Sub(dlgPay)
                                                              ' 10 pays for the one line left, Milo Tin at 10. The
                                                              ' deleted line has to be out of the total for this
                                                              ' to be enough.
                                                              dlgPay.txtPaymentAmt.Text = "10"
                                                              dlgPay.btOK.PerformClick()
                                                          End Sub, Sub() dlg.OK_Button.PerformClick())
                      End Sub)
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TTrnDtl WHERE stoitmid=@p0", nKept).Rows(0)(0)))
        ' A count of 0 shows that the row removed from the grid did not reach the saved
        ' transaction lines.
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TTrnDtl WHERE stoitmid=@p0", nDropped).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub GoodsReceiptOfAThousandOrMoreIsSavedAndListed()
        ' NewStockItem runs inside AsRetailShop, so the item exists before OnMain opens the main
        ' form that receives it.
        MenuJobTests.AsRetailShop(Sub()
                                      Dim nId As Integer = StockTests.NewStockItem("Beras Wangi", 0D)
                                      MenuJobTests.OnMain(Sub(main)
                                                              ' 10 at 123.40: the dialog writes its total as it shows it, 1,234.00, into the money column.
                                                              ReportGridTests.ReceiveFromNewSupplier(main, "Kilang Beras", "Beras", nId, "123.40")
                                                              ' Option Infer gives frm the type named in Opened's
                                                              ' type argument, which makes btSch and gcList
                                                              ' reachable without a cast.
                                                              Dim frm = MenuJobTests.Opened(Of frmStoPurchaseInOutTransaction)(main, main.MnMainStockControlPurchaseInOutTransaction)
                                                              ' The search fills the list. Assert.Single then
                                                              ' needs exactly one Total, so this database must
                                                              ' hold only the receipt made here.
                                                              frm.btSch.PerformClick()
                                                              ' Shown as currency ({0:c2}), the sign the culture's.
                                                              Assert.Contains("1,234.00", Assert.Single(ShownTexts(frm.gcList, "Total")))
                                                              frm.Close()
                                                          End Sub)
                                  End Sub)
    End Sub

End Class

' The last row of a list on the DevExpress grid stand-in deleted, then the list worked on, each window
' opened from frmMain's menu. On a database of its own.
Public Class GridFixLastRowTests

    Public Sub New()
        ' Its own database, shared by every test and data row of this class. The sales-person
        ' checks below therefore filter or order their reads.
        UseDatabase("mPosBackGridFixLastRow")
    End Sub

    <Fact>
    Public Sub LastSalesPersonDeletedThenTheGridClickedAndTheOthersSaved()
        ' The first opening seeds three names by adding rows to the bound DataTable, with the
        ' first column left Nothing. OK saves them without any grid typing.
        MenuJobTests.OnMain(Sub(main)
                                WhenShown(Of dlgSalesPerson)(Sub(dlg)
                                                                 For Each szName As String In {"Aminah", "Ben", "Chong"}
                                                                     CType(dlg.gcList.DataSource, DataTable).Rows.Add(Nothing, szName)
                                                                 Next
                                                                 dlg.OK_Button.PerformClick()
                                                             End Sub, Sub() main.SalesPersonToolStripMenuItem.PerformClick())
                                ' Row 2 is expected to hold Chong, the last name added. The 0
                                ' result is compared just as for the other dialogs here.
                                Assert.Equal(0, WhenShown(Of dlgSalesPerson)(Sub(dlg)
                                                                                 Dim dg As DataGridView = dlg.gcList.Controls.OfType(Of DataGridView).Single()
                                                                                 dg.Focus()
                                                                                 SetupListTests.ClickCell(dg, 2, "refvalValue")
                                                                                 dlg.btDel.Focus()
                                                                                 dlg.btDel.PerformClick()
                                                                                 ' The new row, then a listed one.
                                                                                 dg.Focus()
                                                                                 ' After the delete, clicks on the placeholder and
                                                                                 ' then on row 0 must neither restore Chong nor drop
                                                                                 ' a name before OK.
                                                                                 SetupListTests.ClickCell(dg, dg.NewRowIndex, "refvalValue")
                                                                                 SetupListTests.ClickCell(dg, 0, "refvalValue")
                                                                                 dlg.OK_Button.Focus()
                                                                                 dlg.OK_Button.PerformClick()
                                                                             End Sub, Sub() main.SalesPersonToolStripMenuItem.PerformClick()))
                            End Sub)
        ' Where keeps only the three names from this test, so sales persons saved by the class's
        ' other tests in the same database do not count.
        Assert.Equal({"Aminah", "Ben"}, Query("SELECT refvalValue FROM TRefVal WHERE refvalName=N'SalesPerson' ORDER BY refvalValue").AsEnumerable().Select(Function(r) CStr(r(0))).Where(Function(n) {"Aminah", "Ben", "Chong"}.Contains(n)))
    End Sub

    <Theory>
    <InlineData("mPosBackGridFixSalesPersonKeys", "")>
    <InlineData("mPosBackGridFixSalesPersonClicks", "1,2")>
    Public Sub SalesPersonsAddedWithEnterAndTabToAnEmptyListThenToSavedOnesAreSaved(ByVal szDBName As String, ByVal szClicks As String)
        ' A new shop, its list empty at opening.
        UseDatabase(szDBName)
        ' Calling UseDatabase inside the test replaces the constructor's choice, so each data row
        ' starts on its own empty list.
        MenuJobTests.OnMain(Sub(main)
                                ' The second pass reopens the dialog with the first three names
                                ' already saved, so its names are typed below saved rows.
                                For Each szNames As String() In {({"Farid", "Gopal", "Hana"}), ({"Indra", "Jamal", "Kiran"})}
                                    ' Reopened, the new row clicked; each name typed where the current cell went, ended with Enter, Tab, Enter;
                                    ' or after a click on the row under the name before (after Enter) or the second under it (after Tab).
                                    Assert.Equal(0, WhenShown(Of dlgSalesPerson)(Sub(dlg)
                                                                                     Dim dg As DataGridView = dlg.gcList.Controls.OfType(Of DataGridView).Single()
                                                                                     dg.Focus()
                                                                                     SetupListTests.ClickCell(dg, dg.NewRowIndex, "refvalValue")
                                                                                     ' i 0 and 2 end with Enter and i 1 ends with Tab,
                                                                                     ' giving the Enter, Tab, Enter order.
                                                                                     For i As Integer = 0 To 2
                                                                                         ' With "1,2", the click before the second name goes
                                                                                         ' one row below the row holding the first name. The
                                                                                         ' click before the third goes two rows below the row
                                                                                         ' holding the second. First throws if the earlier
                                                                                         ' name is not in the grid.
                                                                                         If i > 0 AndAlso szClicks <> "" Then SetupListTests.ClickCell(dg, dg.Rows.Cast(Of DataGridViewRow).First(Function(r) Object.Equals(r.Cells("refvalValue").Value, szNames(i - 1))).Index + CInt(szClicks.Split(","c)(i - 1)), "refvalValue")
                                                                                         ' The name is typed into whichever row the key or
                                                                                         ' click left current, not into a fixed index.
                                                                                         SetupListTests.TypeInto(dg, dg.CurrentCell.RowIndex, "refvalValue", szNames(i))
                                                                                         SetupListTests.PressKey(dg, If(i = 1, Keys.Tab, Keys.Enter))
                                                                                     Next
                                                                                     dlg.OK_Button.Focus()
                                                                                     dlg.OK_Button.PerformClick()
                                                                                 End Sub, Sub() main.SalesPersonToolStripMenuItem.PerformClick()))
                                Next
                            End Sub)
        ' There is no filter here, because this database holds only these six names. They are
        ' listed alphabetically, so the ORDER BY result matches them in typing order.
        Assert.Equal({"Farid", "Gopal", "Hana", "Indra", "Jamal", "Kiran"}, Query("SELECT refvalValue FROM TRefVal WHERE refvalName=N'SalesPerson' ORDER BY refvalValue").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Theory>
    <InlineData("Lina,Mona,Nora", "0")>
    <InlineData("Wati,Yasmin,Zara", "0,-2,0")>
    <InlineData("Zed,Ziva,Zoe", "-1,0")>
    Public Sub SalesPersonsKeptAfterClicksOnTheEmptyNewRowThenDeleteAndOK(ByVal szNameList As String, ByVal szClicks As String)
        Dim szNames As String() = szNameList.Split(","c)
        MenuJobTests.OnMain(Sub(main)
                                WhenShown(Of dlgSalesPerson)(Sub(dlg)
                                                                 For Each szName As String In szNames
                                                                     CType(dlg.gcList.DataSource, DataTable).Rows.Add(Nothing, szName)
                                                                 Next
                                                                 dlg.OK_Button.PerformClick()
                                                             End Sub, Sub() main.SalesPersonToolStripMenuItem.PerformClick())
                                ' Reopened (the names listed last): clicks counted from the empty new row (the new row alone; or
                                ' it, then the second name, then the row under the last; or the last name, then the new row), Delete, OK.
                                Assert.Equal(0, WhenShown(Of dlgSalesPerson)(Sub(dlg)
                                                                                 Dim dg As DataGridView = dlg.gcList.Controls.OfType(Of DataGridView).Single()
                                                                                 ' The placeholder index is captured once, so every
                                                                                 ' offset counts from the layout at opening even if a
                                                                                 ' click changes NewRowIndex.
                                                                                 Dim nNewRow As Integer = dg.NewRowIndex
                                                                                 dg.Focus()
                                                                                 For Each szClick As String In szClicks.Split(","c)
                                                                                     ' For "0,-2,0" with the placeholder at n, the clicks
                                                                                     ' go to n, n - 2 (the second name) and n again. For
                                                                                     ' "-1,0", they go to the last name and then the
                                                                                     ' placeholder.
                                                                                     SetupListTests.ClickCell(dg, nNewRow + CInt(szClick), "refvalValue")
                                                                                 Next
                                                                                 dlg.btDel.Focus()
                                                                                 dlg.btDel.PerformClick()
                                                                                 dlg.OK_Button.Focus()
                                                                                 dlg.OK_Button.PerformClick()
                                                                             End Sub, Sub() main.SalesPersonToolStripMenuItem.PerformClick()))
                            End Sub)
        ' Each data row's names are listed alphabetically, and Where drops the other tests' names,
        ' so all three must still be saved after Delete.
        Assert.Equal(szNames, Query("SELECT refvalValue FROM TRefVal WHERE refvalName=N'SalesPerson' ORDER BY refvalValue").AsEnumerable().Select(Function(r) CStr(r(0))).Where(Function(n) szNames.Contains(n)))
    End Sub

    <Fact>
    Public Sub LastStockGroupDeletedLeavesTheOtherListedAndCloseCloses()
        ' Choosing Yes for the questions asked lets the delete go ahead. The result compared with
        ' 1 is the count the comment above refers to.
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                ' Only the question before the delete is asked.
                Assert.Equal(1, WhenShown(Of dlgStockGroup)(Sub(dlg)
                                                                For Each szName As String In {"Imported", "Local"}
                                                                    WhenShown(Of dlgEditInfo)(Sub(dlgInfo)
                                                                                                  dlgInfo.txtName.Text = szName
                                                                                                  dlgInfo.OK_Button.PerformClick()
                                                                                              End Sub, Sub() dlg.btAdd.PerformClick())
                                                                Next
                                                                Dim dg As DataGridView = dlg.gcList.Controls.OfType(Of DataGridView).Single()
                                                                ' Row 1 holds Local, the second group added, which
                                                                ' is the last row.
                                                                SetupListTests.ClickCell(dg, 1, "itmgrpName")
                                                                dlg.btDelete.Focus()
                                                                dlg.btDelete.PerformClick()
                                                                ' The grid is read by the column's caption, so only
                                                                ' Imported must be shown right after the delete.
                                                                Assert.Equal({"Imported"}, ShownTexts(dlg.gcList, dlg.gvList.Columns("itmgrpName").Caption))
                                                                SetupListTests.ClickCell(dg, 0, "itmgrpName")
                                                                dlg.Cancel_Button.Focus()
                                                                dlg.Cancel_Button.PerformClick()
                                                                ' Visible being False shows that Cancel closed the
                                                                ' dialog after the click on the remaining row.
                                                                Assert.False(dlg.Visible)
                                                            End Sub, Sub() main.MnMainStockControlStockGroup.PerformClick(), DialogResult.Yes))
            End Sub))
        ' Only Imported is left in the table, so the delete was saved before Cancel and Cancel did
        ' not undo it.
        Assert.Equal({"Imported"}, Query("SELECT itmgrpName FROM TItmGrp WHERE bchid=0").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

End Class
