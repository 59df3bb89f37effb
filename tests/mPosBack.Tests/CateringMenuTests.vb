' Tests the Catering menu master data against one database that UseDatabase creates on its first
' use in a run and reuses afterwards. Rows from earlier tests may therefore still be there, so
' each test finds its own rows by a distinct name or id range. Each test opens a list, dialog or
' window the way the program's menu does and drives it through WhenShown or ShowAndAnswer, whose
' timers fill in and confirm each dialog as it appears. The test then reads the saved rows back
' with Query. A dialog opened from inside another dialog's answer gets its own nested WhenShown,
' because the outer timer's tick does not come again while that answer is still running.
Imports Xunit

' Catering > menu master data: categories, properties, prices, items, sorting and the menu export,
' each through the dialog or window frmMain's menu opens, then read back from the database.
Public Class CateringMenuTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each test. Only the first
    ''' call in a run creates the database; later calls just select it and log on again.
    ''' </summary>
    Public Sub New()
        UseDatabase("mPosBackCateringTest")
    End Sub

    ''' <summary>Opens the list's own editor for a new row, as selecting the new row and Edit does.</summary>
    Friend Shared Sub EditNewRow(Of T As Form)(ByVal dlg As dlgEditList, ByVal fill As Action(Of T))
        ' Selecting a cell in the new-row placeholder, in the first visible column, makes Edit
        ' open the editor for a new entry rather than an existing one. Once this helper has run,
        ' the placeholder is switched off, so NewRowIndex is -1 and a second EditNewRow on the
        ' same opening would fail here.
        dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells(dlg.dgLV.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index).Selected = True
        ' The editor opens modally from btEdit's click, so fill can only reach it from WhenShown's
        ' timer while PerformClick is still running.
        WhenShown(Of T)(fill, Sub() dlg.btEdit.PerformClick())
        ' Done after the editor closes, so the grid shows the row the editor just saved. Callers
        ' then look up that row among the bound rows.
        ShowBoundRows(dlg.dgLV)
    End Sub

    <Fact>
    Public Sub MenuCategoryIsAdded()
        ' The list is shown modally. Its answer adds the category through the list's own editor
        ' and then confirms the list, which is what saves it.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat}, Sub(dlg)
                                                                                                      EditNewRow(Of dlgCatInfo)(dlg, Sub(dlgCat)
                                                                                                                                         dlgCat.txtName.Text = "Noodles"
                                                                                                                                         dlgCat.OK_Button.PerformClick()
                                                                                                                                     End Sub)
                                                                                                      dlg.OK_Button.PerformClick()
                                                                                                  End Sub)
        ' Rows(0) throws if no row was saved, so a missing category fails the test here rather
        ' than at the asserts.
        Dim dr As DataRow = Query("SELECT mncatActive, ktnid FROM TMnCat WHERE mncatName=N'Noodles'").Rows(0)
        Assert.True(CBool(dr(0)))
        ' The category is expected under kitchen 1, the kitchen it gets when no other kitchen is
        ' chosen in the dialog.
        Assert.Equal(1, CInt(dr(1)))
    End Sub

    <Fact>
    Public Sub MenuCategoryJustAddedOpensInEdit()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat},
                      Sub(dlg)
                          ' Unlike EditNewRow, only the current cell is set and the placeholder
                          ' stays on. The list stays open for the second Edit below.
                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("mncatName")
                          WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                       dlgCat.txtName.Text = "Drinks"
                                                       dlgCat.OK_Button.PerformClick()
                                                   End Sub, Sub() dlg.btEdit.PerformClick())
                          ' Selected and edited before the list is closed and opened again.
                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) Object.Equals(r.Cells("mncatName").Value, "Drinks")).Cells("mncatName")
                          Dim szName As String = Nothing
                          ' The answer only reads the name. WhenShown then closes the dialog,
                          ' because the answer left it open.
                          WhenShown(Of dlgCatInfo)(Sub(dlgCat) szName = dlgCat.txtName.Text, Sub() dlg.btEdit.PerformClick())
                          ' szName stays Nothing if no dlgCatInfo appeared, so this also checks
                          ' that Edit opened the dialog.
                          Assert.Equal("Drinks", szName)
                          dlg.OK_Button.PerformClick()
                      End Sub)
    End Sub

    <Fact>
    Public Sub CategoryAddedAndDeletedInOneOpeningIsGoneOnReopening()
        ' Menu Categories and Stock Categories: the category's dialog saves it, Delete and Close delete it.
        For Each list As Tuple(Of dlgEditList.enumDialogType, String) In {Tuple.Create(dlgEditList.enumDialogType.TypeMnCat, "mncatName"), Tuple.Create(dlgEditList.enumDialogType.TypeStoItmCat, "stoitmCatName")}
            ' The first opening adds the category, selects it and deletes it, then confirms the
            ' list. Both steps must happen in this one opening for the test to mean anything.
            ShowAndAnswer(New dlgEditList With {._DialogType = list.Item1}, Sub(dlg)
                                                                                EditNewRow(Of dlgCatInfo)(dlg, Sub(dlgCat)
                                                                                                                   dlgCat.txtName.Text = "Snacks"
                                                                                                                   dlgCat.OK_Button.PerformClick()
                                                                                                               End Sub)
                                                                                ' Single needs exactly one Snacks row. On the second
                                                                                ' pass of the loop, the first pass's row belongs to
                                                                                ' a different table, so it does not count here.
                                                                                dlg.dgLV.CurrentCell = dlg.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) Object.Equals(r.Cells(list.Item2).Value, "Snacks")).Cells(list.Item2)
                                                                                dlg.btDel.PerformClick()
                                                                                dlg.OK_Button.PerformClick()
                                                                            End Sub)
            ' A second, separate opening of the same list reads what the database holds after the
            ' confirm.
            ShowAndAnswer(New dlgEditList With {._DialogType = list.Item1}, Sub(dlg)
                                                                                ' Without this the rows would be checked while the
                                                                                ' placeholder hides them, and DoesNotContain would
                                                                                ' pass on an empty grid.
                                                                                ShowBoundRows(dlg.dgLV)
                                                                                Assert.DoesNotContain(dlg.dgLV.Rows.Cast(Of DataGridViewRow), Function(r) Object.Equals(r.Cells(list.Item2).Value, "Snacks"))
                                                                            End Sub)
        Next
    End Sub

    <Fact>
    Public Sub ItemPropertyIsAdded()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnProp}, Sub(dlg)
                                                                                                       EditNewRow(Of dlgMnPropAddNew)(dlg, Sub(dlgProp)
                                                                                                                                               dlgProp.txtName.Text = "Less Ice"
                                                                                                                                               ' Entered as text. For example, "0.50" is expected
                                                                                                                                               ' back as 0.5 in mnpropPrice.
                                                                                                                                               dlgProp.txtPrice.Text = "0.50"
                                                                                                                                               dlgProp.OK_Button.PerformClick()
                                                                                                                                           End Sub)
                                                                                                       dlg.OK_Button.PerformClick()
                                                                                                   End Sub)
        Dim dr As DataRow = Query("SELECT mnpropDespKtn, mnpropPrice FROM TMnProp WHERE mnpropName=N'Less Ice'").Rows(0)
        Assert.Equal("Less Ice", dr(0))
        Assert.Equal(0.5D, CDec(dr(1)))
    End Sub

    <Fact>
    Public Sub PricePropertyIsAdded()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnPrice}, Sub(dlg)
                                                                                                        EditNewRow(Of dlgMnPriceEdit)(dlg, Sub(dlgPrice)
                                                                                                                                               dlgPrice.txtName.Text = "Large"
                                                                                                                                               dlgPrice.OK_Button.PerformClick()
                                                                                                                                           End Sub)
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        Dim dr As DataRow = Query("SELECT mnPriceDespKtn, ktnid FROM TMnPrice WHERE mnPriceName=N'Large'").Rows(0)
        Assert.Equal("Large", dr(0))
        Assert.Equal(1, CInt(dr(1)))
    End Sub

    <Fact>
    Public Sub MenuItemIsAddedWithItsPrice()
        ' Adds the price Regular with the fixed id 50 straight into the table, so the map dialog
        ' can find it by id. This batch returns no table, so Query's result is Nothing and is
        ' ignored.
        Query("INSERT INTO TMnPrice(mnPriceid,ktnid,mnPriceName,mnPriceDespKtn,mnPriceDespRcp,mnPriceIndex,bchid) VALUES(@p0,1,N'Regular',N'Regular',N'Regular',1,0)", 50)
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            ' Shown non-modally, so btAdd's item dialog is the modal one and the timers can find
            ' it. Using disposes the window at the end.
            frm.Show()
            ' The item dialog's answer itself opens the price map dialog. That needs the inner
            ' WhenShown, because the outer timer is still inside this answer.
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           dlg.txtName.Text = "Laksa"
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        ' Select(...)(0) throws if price 50 is not in the
                                                                        ' list. Setting Active ticks it, so that price is
                                                                        ' mapped to the item.
                                                                        dlgMap.lcdtList.Select("mnPriceid=50")(0)("Active") = True
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                           ' The only mapped price is row 0. The text "8.50" is
                                           ' typed as a user would and is expected back as 8.5 in
                                           ' the table.
                                           EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", "8.50")
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAdd.PerformClick())
            ' The item list reloads after the dialog's OK, so the new item must appear in it
            ' before the form is disposed.
            Assert.Contains(frm.dgLV.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("mnitmName").Value) = "Laksa")
        End Using
        Dim dr As DataRow = Query("SELECT i.mnitmRcpName, i.ktnid, p.mapItmPricePrice, p.mapItmPriceDefault FROM TMnItem i JOIN TMapItmPrice p ON p.mnitmid=i.mnitmid WHERE i.mnitmName=N'Laksa' AND p.mnPriceid=@p0", 50).Rows(0)
        Assert.Equal("Laksa", dr(0))
        Assert.Equal(1, CInt(dr(1)))
        Assert.Equal(8.5D, CDec(dr(2)))
        ' With a single mapped price, that price is expected to be the item's default.
        Assert.True(CBool(dr(3)))
    End Sub

    <Fact>
    Public Sub MenuItemsListShowsTheDefaultPricesOnOpening()
        ' The Plate price is added through the program, so its id is not known here and the map
        ' dialog finds it by name below.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnPrice}, Sub(dlg)
                                                                                                        EditNewRow(Of dlgMnPriceEdit)(dlg, Sub(dlgPrice)
                                                                                                                                               dlgPrice.txtName.Text = "Plate"
                                                                                                                                               dlgPrice.OK_Button.PerformClick()
                                                                                                                                           End Sub)
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        Dim items As New Dictionary(Of String, Decimal) From {{"Nasi Lemak", 7.5D}, {"Teh Tarik", 2.8D}}
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            For Each item As KeyValuePair(Of String, Decimal) In items
                WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                               dlg.txtName.Text = item.Key
                                               WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                            dlgMap.lcdtList.Select("mnPriceName='Plate'")(0)("Active") = True
                                                                            dlgMap.OK_Button.PerformClick()
                                                                        End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                               ' The decimal's own text is typed in. For example,
                                               ' 7.5D gives "7.5" and 2.8D gives "2.8", and the
                                               ' list is expected to show them with two decimals.
                                               EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", item.Value.ToString())
                                               dlg.OK_Button.PerformClick()
                                           End Sub, Sub() frm.btAdd.PerformClick())
            Next
        End Using
        ' Opened again from the main window's menu, as on a shop that already has the items: each
        ' price is filled in and its cell lies within the grid's width (the price stands at its right).
        Dim fMain As New frmMain
        ' Set before Show, so anything that reaches the main window through mdMain.fMain finds
        ' this instance.
        mdMain.fMain = fMain
        fMain.Show()
        fMain.MnMainMenuItems.PerformClick()
        ' Single fails unless the menu opened exactly one MDI child, and IsType fails unless that
        ' child is the item list.
        Dim dg As DataGridView = Assert.IsType(Of frmMnItmComList)(Assert.Single(fMain.MdiChildren)).dgLV
        For Each item As KeyValuePair(Of String, Decimal) In items
            Dim cell As DataGridViewCell = dg.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("mnitmName").Value) = item.Key).Cells("DefaultPrice")
            ' For example, 7.5D.ToString("0.00") is "7.50", and 2.8D gives "2.80".
            Assert.Equal(item.Value.ToString("0.00"), cell.FormattedValue)
            ' The cell's right edge must lie between 0 and the grid's client width. A price column
            ' pushed past the right edge fails here.
            Assert.InRange(dg.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False).Right, 0, dg.ClientSize.Width)
        Next
        ' The close is expected to raise exactly one message box, which is answered so the close
        ' can finish.
        Assert.Equal(1, AnswerMessageBoxes(Sub() fMain.Close()))
    End Sub

    <Fact>
    Public Sub MenuItemMovedToAnotherKitchenKeepsEachOfItsCategories()
        ' The Grill department and two categories of the first kitchen, through their lists.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen}, Sub(dlg)
                                                                                                        ' Added to the table behind the kitchen list,
                                                                                                        ' without typing into the grid. The values go by
                                                                                                        ' column position in that table, with the first two
                                                                                                        ' left null.
                                                                                                        AddGridRow(dlg.dgLV, Nothing, Nothing, "Grill", "")
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        For Each szCat As String In {"Soups", "Specials"}
            ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat}, Sub(dlg)
                                                                                                          ' Each category gets a fresh opening of the list, so
                                                                                                          ' the placeholder is still on and NewRowIndex is
                                                                                                          ' valid both times.
                                                                                                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("mncatName")
                                                                                                          WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                                                                                                       dlgCat.txtName.Text = szCat
                                                                                                                                       dlgCat.OK_Button.PerformClick()
                                                                                                                                   End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                          dlg.OK_Button.PerformClick()
                                                                                                      End Sub)
        Next
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           dlg.txtName.Text = "Sup Ekor"
                                           dlg.cbPriceType.SelectedIndex = 2 ' Custom Price
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        ' Both categories are ticked in the one map dialog,
                                                                        ' so the item ends up in two categories of the first
                                                                        ' kitchen.
                                                                        For Each r As DataRow In dlgMap.lcdtList.Select("mncatHierachyName IN ('Soups','Specials')")
                                                                            r("Active") = True
                                                                        Next
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddMnCat.PerformClick())
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAdd.PerformClick())
            ' Change Kitchen on the item's row, to Grill.
            frm.dgLV.ClearSelection()
            ' Only the item's row is selected, so Change Kitchen acts on that item alone. The
            ' ClearSelection above drops any row the list selected by itself.
            frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("mnitmName").Value) = "Sup Ekor").Selected = True
            WhenShown(Of dlgKtnSel)(Sub(dlg)
                                        ' FindStringExact returns -1 if Grill is missing. That
                                        ' clears the selection, and the query below then finds no
                                        ' Grill categories.
                                        dlg.lstKtn.SelectedIndex = dlg.lstKtn.FindStringExact("Grill")
                                        dlg.OK_Button.PerformClick()
                                    End Sub, Sub() frm.cmLVHdrChgKtn.PerformClick())
        End Using
        ' Each category is mapped to the Grill's category of its own name.
        Assert.Equal({"Soups Grill", "Specials Grill"}, Query("SELECT c.mncatName, k.ktnName FROM TMapItmCat m JOIN TMnItem i ON i.mnitmid=m.mnitmid JOIN TMnCat c ON c.mncatid=m.mncatid JOIN TKitchen k ON k.ktnid=c.ktnid AND k.bchid=0 WHERE i.mnitmName=N'Sup Ekor' ORDER BY c.mncatName").AsEnumerable().Select(Function(r) CStr(r(0)) & " " & CStr(r(1))))
    End Sub

    ''' <summary>Two menu items, Satay then Rojak, with a price each; returns their ids.</summary>
    Private Shared Function TwoItems(ByVal nFirstId As Integer) As Integer()
        ' Writes two items with ids nFirstId and nFirstId+1. Each item's sort orders are set equal
        ' to its id, and each gets one default price of 5 under price id nFirstId. For example,
        ' TwoItems(200) gives Satay 200 and Rojak 201, with sort orders 200 and 201.
        For Each nId As Integer In {nFirstId, nFirstId + 1}
            Query("INSERT INTO TMnItem(mnitmid,ktnid,mnitmName,mnitmRcpName,mnitmKtnName,mnitmActive,mnitmHide,mnitmSortOrder,mnitmSortKtn,mnitmSortRcp,bchid) VALUES(@p0,1,@p1,@p1,@p1,1,0,@p0,@p0,@p0,0) " &
                  "INSERT INTO TMapItmPrice(mnitmid,mnPriceid,mapItmPricePrice,mapItmPriceDefault,mapItmPriceType,ktnid,bchid) VALUES(@p0,@p2,5,1,0,1,0)", nId, If(nId = nFirstId, "Satay", "Rojak"), nFirstId)
        Next
        ' Each test passes its own first id (200, 300, 310, 400), so the tests' items never share
        ' an id in the shared database.
        Return {nFirstId, nFirstId + 1}
    End Function

    <Fact>
    Public Sub ItemPriceIsAdjusted()
        Dim nIds() As Integer = TwoItems(200)
        Using frm As New frmMnItmPriceAdj With {._nViewType = frmMnItmPriceAdj.enumViewType.ItemPrice}
            frm.Show()
            ' Only Rojak gets a new price, so the check below also shows that Satay's 5 was left
            ' alone.
            CType(frm.gcList.DataSource, DataTable).Select("mnitmid=" & nIds(1))(0)("mapItmNewPrice") = 7.2D
            ' The Update is expected to raise exactly one message box.
            Assert.Equal(1, AnswerMessageBoxes(Sub() frm.OK_Button.PerformClick()))
        End Using
        Assert.Equal({5D, 7.2D}, Query("SELECT mapItmPricePrice FROM TMapItmPrice WHERE mnitmid IN (@p0,@p1) ORDER BY mnitmid", nIds(0), nIds(1)).AsEnumerable().Select(Function(r) CDec(r(0))))
    End Sub

    <Fact>
    Public Sub ItemPriceTypedAsLettersIsRefusedAndTheListReloads()
        Dim nIds() As Integer = TwoItems(400)
        Using frm As New frmMnItmPriceAdj With {._nViewType = frmMnItmPriceAdj.enumViewType.ItemPrice}
            frm.Show()
            ' The price list's grid holds its rows in an inner DataGridView, and keys and clicks
            ' go to that grid.
            Dim dg As DataGridView = frm.gcList.Controls.OfType(Of DataGridView).Single()
            dg.Focus()
            ' 9.50 Enter on Satay's row, abc Enter on Rojak's, then Update.
            For i As Integer = 0 To 1
                Dim nId As Integer = nIds(i)
                ' The text is picked by the loop index: "9.50" for Satay's row on the first pass
                ' and "abc" for Rojak's on the second.
                SetupListTests.TypeInto(dg, dg.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("mnitmid").Value) = nId).Index, "mapItmNewPrice", {"9.50", "abc"}(i))
                SetupListTests.PressKey(dg, Keys.Enter)
            Next
            ' Focus leaves the grid before Update, as it would when a user clicks the button.
            frm.OK_Button.Focus()
            Assert.Equal(1, AnswerMessageBoxes(Sub() frm.OK_Button.PerformClick()))
            ' After the refused entry, the grid must show as many rows as its table holds, that
            ' is, the list reloaded in full.
            Assert.Equal(CType(frm.gcList.DataSource, DataTable).Rows.Count, dg.RowCount)
            ' The message box closed, a click on a New Price gives the grid the keys.
            SetupListTests.ClickCell(dg, 1, "mapItmNewPrice")
            ' This checks that the grid takes focus again once the message box has closed.
            Assert.True(dg.Focused)
        End Using
        ' Satay's 9.50 is saved and Rojak keeps its 5. So the valid row goes through even though
        ' the letters were refused.
        Assert.Equal({9.5D, 5D}, Query("SELECT mapItmPricePrice FROM TMapItmPrice WHERE mnitmid IN (@p0,@p1) ORDER BY mnitmid", nIds(0), nIds(1)).AsEnumerable().Select(Function(r) CDec(r(0))))
    End Sub

    <Fact>
    Public Sub OrderListSortingIsSavedOnClose()
        Dim nIds() As Integer = TwoItems(300)
        ' Not in a Using block: the form is closed below through its own close, which asks whether
        ' to save.
        Dim frm As New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnItemSortOrder}
        frm.Show()
        Dim nRow As Integer = frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("mnitmid").Value) = nIds(1)).Index
        frm.dgLV.ClearSelection()
        frm.dgLV.Rows(nRow).Selected = True
        ' Moves Rojak (id 301) above Satay (id 300). Their sort orders start at 300 and 301.
        frm.btUp.PerformClick()
        ' Answering Yes to the one question on close saves the new order. Only then can the query
        ' see it.
        Assert.Equal(1, AnswerMessages(Sub() frm.Close(), DialogResult.Yes))
        Dim nOrder() As Integer = Query("SELECT mnitmSortOrder FROM TMnItem WHERE mnitmid IN (@p0,@p1) ORDER BY mnitmid", nIds(0), nIds(1)).AsEnumerable().Select(Function(r) CInt(r(0))).ToArray()
        ' For example, the orders start as 300 for Satay and 301 for Rojak, and after the move
        ' Rojak's must be the lower.
        Assert.True(nOrder(1) < nOrder(0))
    End Sub

    <Fact>
    Public Sub OrderListSortsByPriceWithAnItemWithoutPrice()
        ' An item with no default price has an empty Price; sorting by Price puts it first.
        Dim nIds() As Integer = TwoItems(310)
        ' Removes Rojak's only price, so Rojak has no default price and an empty Price.
        Query("DELETE FROM TMapItmPrice WHERE mnitmid=@p0", nIds(1))
        Dim frm As New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnItemSortOrder}
        frm.Show()
        WhenShown(Of dlgSortOrder)(Sub(dlg)
                                       dlg.cbLv1.Text = "Price"
                                       dlg.OK_Button.PerformClick()
                                   End Sub, Sub() frm.btSort.PerformClick())
        ' The order is read from the grid before the close, because answering No below leaves the
        ' database unsorted.
        Dim nOrder As List(Of Integer) = frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("mnitmid").Value)).ToList()
        AnswerMessages(Sub() frm.Close(), DialogResult.No)
        Assert.True(nOrder.IndexOf(nIds(1)) < nOrder.IndexOf(nIds(0)))
    End Sub

    <Fact>
    Public Sub PriceGroupIsAdded()
        ' Price groups have their own dialog, not the shared list. Its Add opens dlgEditInfo for
        ' the name.
        ShowAndAnswer(New dlgMnPriceGroup, Sub(dlg)
                                               WhenShown(Of dlgEditInfo)(Sub(dlgInfo)
                                                                             dlgInfo.txtName.Text = "Member Price"
                                                                             dlgInfo.OK_Button.PerformClick()
                                                                         End Sub, Sub() dlg.btAdd.PerformClick())
                                               ' Expected to be the only group, since no other test
                                               ' of the class adds one.
                                               Assert.Equal(1, dlg.gvList.DataRowCount)
                                           End Sub)
        ' Rows(0) fails if the group was not saved under branch 0.
        Assert.Equal("Member Price", Query("SELECT mnpricegrpName FROM TMnPriceGrp WHERE bchid=0").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub MenuItemsWithStockItemsListSearchesByName()
        ' Catering > Report: a search text is matched against the menu and stock item names.
        MenuJobTests.OnMain(Sub(main)
                                ' The report window opens as an MDI child of the main window that
                                ' OnMain supplies.
                                main.MenuItemsWithStockItemsListToolStripMenuItem.PerformClick()
                                Dim frm As frmRptMnItemMapStoItemList = Assert.Single(main.MdiChildren)
                                frm.cbSch.Text = "Laksa"
                                ' The search must finish without any message. Its result table
                                ' must include the stock item name column, which shows the search
                                ' joined in stock items.
                                Assert.Empty(MessagesOf(Sub() frm.btSch.PerformClick()))
                                Assert.Contains("stoitmName", CType(frm.gcList.DataSource, DataTable).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
                            End Sub)
    End Sub

End Class
