' Works each stock screen as a user would, by showing forms, filling dialogs inside WhenShown
' callbacks and clicking buttons, then reads the outcome back with Query or from the form's grid.
' NewStockItem, PickItem and SellByInvoice are shared steps that other test classes also call.
' NewStockItem saves an item through the Add dialog of Stock Items and returns its stoitmid.
' PickItem answers the item list that a document's Add button opens, and SellByInvoice fills and
' pays a customer sales invoice. QtyInStore sums an item's stock movements, which is how many
' tests measure what a document did to the stock.
Imports Xunit

' Stock Control of the back office: stock items and their lists, prices, adjustments, transfers,
' purchases and invoices, each through the window or dialog frmMain's menu opens, then read back.
Public Class StockTests

    Public Sub New()
        ' All tests of the class use this database name, so items are mostly found by the id
        ' NewStockItem returns or by name, not by their place in a list.
        UseDatabase("mPosBackStockTest")
    End Sub

    ''' <summary>A stock item of department 1, category Drinks, with its opening quantity (and reorder level, code, and what fill types), as Stock Items saves one.</summary>
    Friend Shared Function NewStockItem(ByVal szName As String, ByVal decQty As Decimal, Optional ByVal decCost As Decimal = 2D, Optional ByVal nReOrder As Integer = 0, Optional ByVal szCode As String = "", Optional ByVal fill As Action(Of dlgStoItmInfo) = Nothing) As Integer
        ' This stays 0 if the dialog is never shown, so a caller then gets 0 instead of an error.
        Dim nId As Integer = 0
        ' This makes sure the Drinks category exists (id 99, department 1) so that cbCat.Text can
        ' name it. The guard stops repeated calls from inserting it twice.
        Query("IF NOT EXISTS(SELECT * FROM TStoItmCat WHERE stoitmCatName=N'Drinks') INSERT INTO TStoItmCat(stoitmCatid,ktnid,stoitmCatName,stoitmCatIndex,stoitmCatActive,bchid) VALUES(99,1,N'Drinks',99,1,0)")
        Using frm As New frmStoItmList
            frm.Show()
            WhenShown(Of dlgStoItmInfo)(Sub(dlg)
                                            dlg.txtName.Text = szName
                                            dlg.cbCat.Text = "Drinks"
                                            dlg.txtQtyInStore.Text = decQty.ToString
                                            dlg.txtCostPrice.Text = decCost.ToString
                                            ' Every item made here sells at 3.50. The price raise
                                            ' (3.85), the invoice (7.00) and the enquiry (52.50)
                                            ' figures are all worked from it.
                                            dlg.txtSellPrice.Text = "3.50"
                                            ' The reorder level and code are typed only when
                                            ' given; otherwise the dialog keeps its own values.
                                            If nReOrder > 0 Then dlg.txtReOrder.Text = nReOrder.ToString
                                            If szCode <> "" Then dlg.txtCode.Text = szCode
                                            ' The fill action runs after the standard fields and
                                            ' before OK, so it can override any of them or click
                                            ' other buttons first.
                                            If fill IsNot Nothing Then fill(dlg)
                                            dlg.OK_Button.PerformClick()
                                            ' The id is read after OK, once the item has been
                                            ' saved.
                                            nId = dlg._nId
                                        End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        Return nId
    End Function

    ''' <summary>The quantity in store, as the stock movements add it up.</summary>
    Private Shared Function QtyInStore(ByVal nStoItmId As Integer) As Decimal
        ' ISNULL turns the SUM over no rows into 0, so an item with no movements reads as 0
        ' instead of DBNull.
        Return CDec(Query("SELECT ISNULL(SUM(StoTransQty),0) FROM TStoTrans WHERE stoitmid=@p0", nStoItmId).Rows(0)(0))
    End Function

    <Fact>
    Public Sub StockItemIsAddedWithItsOpeningQuantity()
        Dim nId As Integer = NewStockItem("Teh Botol", 24D)
        Dim dr As DataRow = Query("SELECT stoitmName, stoitmPrice, stoitmUnitID FROM TStoItmAcc WHERE stoitmid=@p0", nId).Rows(0)
        Assert.Equal("Teh Botol", dr(0))
        Assert.Equal(3.5D, CDec(dr(1)))
        ' The item is saved with unit id 1 although the unit was never touched in the dialog.
        Assert.Equal(1, CInt(dr(2)))
        ' The opening 24 is stored as a stock movement, which is what QtyInStore adds up.
        Assert.Equal(24D, QtyInStore(nId))
    End Sub

    <Fact>
    Public Sub TypeAndGroupTypedInTheItemWindowAreMadeAndKept()
        Dim nId As Integer = NewStockItem("Apam Balik", 0D, fill:=Sub(dlg)
                                                                      ' Each combo gets focus before its text is set and
                                                                      ' loses it afterwards, as when a user types into the
                                                                      ' box and moves on.
                                                                      dlg.cbType.Focus()
                                                                      dlg.cbType.Text = "Kuih"
                                                                      dlg.cbGroup.Focus()
                                                                      dlg.cbGroup.Text = "Tradisional"
                                                                      dlg.txtSellPrice.Focus()
                                                                  End Sub)
        Dim szShown As String = Nothing
        ' The saved item is opened again. Both lists must now hold the typed values, which shows
        ' they were saved as a new type and group.
        ShowAndAnswer(New dlgStoItmInfo With {._nId = nId, ._nKtnId = 1}, Sub(dlg) szShown = dlg.cbType.Properties.Items.Contains("Kuih") & "|" & dlg.cbGroup.Properties.Items.Contains("Tradisional"))
        Assert.Equal("True|True", szShown)
        ' The join is on bchid as well as the ids, so the names come from the item's own branch.
        Dim dr As DataRow = Query("SELECT t.itmtypeName, g.itmgrpName FROM TStoItmAcc s JOIN TItmType t ON t.itmtypeid=s.itmtypeid AND t.bchid=s.bchid JOIN TItmGrp g ON g.itmgrpid=s.itmgrpid AND g.bchid=s.bchid WHERE s.stoitmid=@p0", nId).Rows(0)
        Assert.Equal("Kuih|Tradisional", dr(0) & "|" & dr(1))
    End Sub

    <Fact>
    Public Sub TypeTypedOnFromAnExistingTypesNameKeepsItsStart()
        ' This makes the type Kuih first, so the next item's typing starts from an existing name.
        NewStockItem("Kuih Lapis", 0D, fill:=Sub(dlg)
                                                 dlg.cbType.Focus()
                                                 dlg.cbType.Text = "Kuih"
                                                 dlg.txtSellPrice.Focus()
                                             End Sub)
        Dim nId As Integer = NewStockItem("Kuih Kukus Pandan", 0D, fill:=Sub(dlg)
                                                                            dlg.cbType.Focus()
                                                                            ' Each character of Kuih Kukus goes to cbType
                                                                            ' through its own SendMessage call, so the box
                                                                            ' handles it as typing instead of receiving the
                                                                            ' whole text at once.
                                                                            For Each c As Char In "Kuih Kukus"
                                                                                SendMessage(dlg.cbType, &H102, AscW(c), 0)
                                                                            Next
                                                                            dlg.txtSellPrice.Focus()
                                                                        End Sub)
        ' The saved type is the full Kuih Kukus, not the existing Kuih that its first characters
        ' match.
        Assert.Equal("Kuih Kukus", Query("SELECT t.itmtypeName FROM TStoItmAcc s JOIN TItmType t ON t.itmtypeid=s.itmtypeid AND t.bchid=s.bchid WHERE s.stoitmid=@p0", nId).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SaveAndNewLeavesTheNextItemItsOwnReceiptName()
        NewStockItem("Papaya Juice", 0D, fill:=Sub(dlg)
                                                   ' Save and New stores Papaya Juice and keeps the
                                                   ' dialog open. Mango Juice is then typed, and the OK
                                                   ' in NewStockItem saves it.
                                                   dlg.btSaveAndNew.PerformClick()
                                                   dlg.txtName.Text = "Mango Juice"
                                               End Sub)
        ' Ordered by name, Mango comes before Papaya. Each has its own name as receipt name, not
        ' the first item's.
        Assert.Equal({"Mango Juice", "Papaya Juice"}, Query("SELECT stoitmRcpName FROM TStoItmAcc WHERE stoitmName LIKE N'% Juice' ORDER BY stoitmName").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub SaveAndNewFromAnOpenedItemLeavesQtyInStoreToBeTyped()
        Dim nId As Integer = NewStockItem("Air Kelapa", 4D)
        ' This starts True so the assert fails if the value is never read.
        Dim bReadOnly As Boolean = True
        ShowAndAnswer(New dlgStoItmInfo With {._nId = nId, ._nKtnId = 1}, Sub(dlg)
                                                                            dlg.btSaveAndNew.PerformClick()
                                                                            ' This is read after Save and New on an existing
                                                                            ' item, because the next item's quantity in store
                                                                            ' must be open for typing.
                                                                            bReadOnly = dlg.txtQtyInStore.ReadOnly
                                                                        End Sub)
        Assert.False(bReadOnly)
    End Sub

    <Fact>
    Public Sub NewItemWindowTakesNoMovingAverageAndStartsItAtTheCost()
        Dim bShown As Boolean = True
        ' With cost 14 and no quantity, the moving-average box is hidden and the saved average
        ' starts at the cost.
        Dim nId As Integer = NewStockItem("Sirap Bandung", 0D, 14D, fill:=Sub(dlg) bShown = dlg.txtMvAvg.Visible)
        Assert.False(bShown)
        Assert.Equal(14D, CDec(Query("SELECT stoitmMvAvg FROM TStoItmMvg WHERE stoitmid=@p0", nId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub StockTypeAndGroupAreAdded()
        ' Add in the type list opens dlgEditInfo, which is answered with the new name; the group
        ' list below works the same way.
        ShowAndAnswer(New dlgStockType, Sub(dlg)
                                            WhenShown(Of dlgEditInfo)(Sub(dlgInfo)
                                                                          dlgInfo.txtName.Text = "Canned"
                                                                          dlgInfo.OK_Button.PerformClick()
                                                                      End Sub, Sub() dlg.btAdd.PerformClick())
                                        End Sub)
        ShowAndAnswer(New dlgStockGroup, Sub(dlg)
                                             WhenShown(Of dlgEditInfo)(Sub(dlgInfo)
                                                                           dlgInfo.txtName.Text = "Imported"
                                                                           dlgInfo.OK_Button.PerformClick()
                                                                       End Sub, Sub() dlg.btAdd.PerformClick())
                                         End Sub)
        ' Single requires exactly one row under branch 0, so the name was saved once.
        Assert.Single(Query("SELECT itmtypeid FROM TItmType WHERE bchid=0 AND itmtypeName=N'Canned'").Rows)
        Assert.Single(Query("SELECT itmgrpid FROM TItmGrp WHERE bchid=0 AND itmgrpName=N'Imported'").Rows)
    End Sub

    <Fact>
    Public Sub StockCategoryIsAdded()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeStoItmCat}, Sub(dlg)
                                                                                                          ' Putting the current cell on the grid's new row
                                                                                                          ' makes Edit open dlgCatInfo for a new category.
                                                                                                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("stoitmCatName")
                                                                                                          WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                                                                                                       dlgCat.txtName.Text = "Snacks"
                                                                                                                                       dlgCat.OK_Button.PerformClick()
                                                                                                                                   End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                          dlg.OK_Button.PerformClick()
                                                                                                      End Sub)
        ' No department was picked, and the category lands in department 1.
        Assert.Equal(1, CInt(Query("SELECT ktnid FROM TStoItmCat WHERE stoitmCatName=N'Snacks'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub StockPriceIsRaisedByAPercentRounded()
        Dim nId As Integer = NewStockItem("Kopi Tin", 6D)
        Using frm As New frmStockPriceAdj
            frm.Show()
            frm.btSch.PerformClick()
            ' With these two choices and 10, the price becomes the 3.85 below, which is 3.50 ×
            ' 1.10.
            frm.cbSignPrice.SelectedIndex = 0
            frm.cbTypePrice.SelectedIndex = 1
            frm.txtValPrice.Text = "10"
            frm.btGenNewPrice.PerformClick()
            ' The question whether to update, then that the update is done.
            Assert.Equal(2, AnswerMessages(Sub() frm.btUpdate.PerformClick(), DialogResult.Yes))
        End Using
        ' 3.50 and 10% is 3.85.
        Assert.Equal(3.85D, CDec(Query("SELECT stoitmPrice FROM TStoItmAcc WHERE stoitmid=@p0", nId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub StockAdjustmentSetsTheCountedQuantity()
        Dim nId As Integer = NewStockItem("Milo Tin", 24D)
        ShowAndAnswer(New dlgStoAdj, Sub(dlg)
                                         ' The item's row is found by id. QtyNew 20 against 24 in
                                         ' store makes the adjustment -4.
                                         EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Index, "QtyNew", "20")
                                         dlg.btOK.PerformClick()
                                     End Sub)
        Assert.Equal(20D, QtyInStore(nId))
        ' The difference of -4 is valued at the item's cost of 2.
        Assert.Equal(-8D, CDec(Query("SELECT a.stoadjAmtDiff FROM TStoAdj a JOIN TStoTrans t ON t.stoadjid=a.stoadjid WHERE t.stoitmid=@p0", nId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub AdjustmentListPrintsTheSelectedAdjustmentWithItsLines()
        ' XmlSto.xml from the test output folder is imported before anything is printed, as in the
        ' other printing tests here.
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        ' Both start at 10 and are counted as 7, so each line is -3, valued at cost 2 as -6.00.
        Dim aId() As Integer = {NewStockItem("Kicap Manis", 10D), NewStockItem("Sos Cili", 10D)}
        ShowAndAnswer(New dlgStoAdj, Sub(dlg)
                                         For Each nId As Integer In aId
                                             EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Index, "QtyNew", "7")
                                         Next
                                         dlg.btOK.PerformClick()
                                     End Sub)
        ' This is set one second back, so a printout made within the current second still counts
        ' as new.
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Using frm As New frmStoAdjList
            frm.Show()
            ' The newest adjustment, listed first, printed from its preview.
            frm.dgLV.Rows(0).Selected = True
            frm.btPrint.PerformClick()
            PrintShownPreview()
        End Using
        ' There must be exactly one Stock Adjustment List printout since dtFrom; it is split into
        ' lines for the per-item checks.
        Dim lstLine As String() = PrintedTexts(dtFrom, 1, "Stock Adjustment List").Single().Split({vbLf}, StringSplitOptions.None)
        ' Each line with its quantity of -3 valued at the cost of 2.
        For Each szItem As String In {"Kicap Manis", "Sos Cili"}
            Assert.Contains(lstLine, Function(l) l.Contains("| " & szItem & " | -3 | -6.00"))
        Next
    End Sub

    <Fact>
    Public Sub VoidedAdjustmentOfTwoItemsGivesEachItBackUnderItsOwnMovementId()
        ' Both items start at 10; counted as 7, each gets a -3 movement.
        Dim aId() As Integer = {NewStockItem("Kopi Tin", 10D), NewStockItem("Teh Tin", 10D)}
        ShowAndAnswer(New dlgStoAdj, Sub(dlg)
                                         For Each nId As Integer In aId
                                             EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Index, "QtyNew", "7")
                                         Next
                                         dlg.btOK.PerformClick()
                                     End Sub)
        Using frm As New frmStoAdjList
            frm.Show()
            ' The newest adjustment, listed first, is voided: each item's reversing movement takes its own id.
            frm.dgLV.Rows(0).Selected = True
            ' Void must be both visible and enabled for the selected adjustment before it is
            ' clicked.
            Assert.True(frm.btVoid.Visible AndAlso frm.btVoid.Enabled)
            ' Voiding raises one message, answered OK.
            Assert.Equal(1, AnswerMessages(Sub() frm.btVoid.PerformClick(), DialogResult.OK))
        End Using
        ' The reversing movements are the +3 rows. Two rows with different StoTransid values show
        ' that each item got its own.
        Dim dtVoid As DataTable = Query("SELECT StoTransid FROM TStoTrans WHERE stoitmid IN (@p0,@p1) AND StoTransQty=3", aId(0), aId(1))
        Assert.Equal(2, dtVoid.Rows.Count)
        Assert.NotEqual(CInt(dtVoid.Rows(0)(0)), CInt(dtVoid.Rows(1)(0)))
        ' Each item goes 10 - 3 + 3 = 10.
        Assert.Equal(10D, QtyInStore(aId(0)))
        Assert.Equal(10D, QtyInStore(aId(1)))
    End Sub

    <Fact>
    Public Sub AdjustmentDocumentIsListedWithItsLine()
        Dim nId As Integer = NewStockItem("Sardin Tin", 10D)
        ' This second item exists only to be added and dropped again.
        Dim nDropped As Integer = NewStockItem("Sardin Besar", 10D)
        Using frm As New frmStoAdjustList
            frm.Show()
            WhenShown(Of dlgStoAdjInfo)(Sub(dlg)
                                            For Each nAdd As Integer In {nDropped, nId}
                                                PickItem(dlg.btItmAdd, "Sardin", nAdd)
                                            Next
                                            ' The first line is deleted again before the document is saved.
                                            dlg.dgLV.CurrentCell = dlg.dgLV.Rows(0).Cells("stoitmCode")
                                            dlg.btItmDelete.PerformClick()
                                            ' After the delete, the line for nId has moved up to
                                            ' row 0, and its quantity is set to -3.
                                            EditCell(dlg.dgLV, 0, "stoadtdtlQty", "-3")
                                            dlg.OK_Button.PerformClick()
                                        End Sub, Sub() frm.btAddRecv.PerformClick())
            frm.btSch.PerformClick()
            ' The saved document is listed once.
            Assert.Equal(1, frm.gvList.DataRowCount)
        End Using
        ' The store goes 10 - 3 = 7.
        Assert.Equal(7D, QtyInStore(nId))
        ' The deleted line left nothing in the detail table.
        Assert.Empty(Query("SELECT * FROM TStoAdtDtl WHERE stoitmid=@p0", nDropped).Rows)
        Using frm As New frmStoAdjustDetailList
            frm.Show()
            frm.btSch.PerformClick()
            Assert.Contains(CType(frm.gcList.DataSource, DataTable).AsEnumerable(), Function(r) CInt(r("stoitmid")) = nId AndAlso CDec(r("stoadtdtlQty")) = -3D)
        End Using
    End Sub

    <Fact>
    Public Sub AdjustmentDatedTomorrowIsNotListedUpToToday()
        Dim nId As Integer = NewStockItem("Sardin Kecil", 10D)
        Using frm As New frmStoAdjustList
            frm.Show()
            WhenShown(Of dlgStoAdjInfo)(Sub(dlg)
                                            PickItem(dlg.btItmAdd, "Sardin Kecil", nId)
                                            ' The document is dated tomorrow, and the line
                                            ' quantity is left as the dialog gives it.
                                            dlg.dateDocDate.DateTime = Today.AddDays(1)
                                            dlg.OK_Button.PerformClick()
                                        End Sub, Sub() frm.btAddRecv.PerformClick())
        End Using
        ' The store goes from 10 to 11 although no quantity was typed, so the line was saved with
        ' 1, and the future date does not hold the stock back.
        Assert.Equal(11D, QtyInStore(nId))
        Using frm As New frmStoAdjustDetailList
            frm.Show()
            frm.btSch.PerformClick()
            ' The detail list, searched with its default range, leaves out tomorrow's document.
            Assert.DoesNotContain(CType(frm.gcList.DataSource, DataTable).AsEnumerable(), Function(r) CInt(r("stoitmid")) = nId)
        End Using
    End Sub

    <Fact>
    Public Sub ReorderListsItemsBelowTheirLevelWithTheQuantityToOrder()
        ' An item at 6 against a level of 10 needs 4 to order. The item at 20 is above its level
        ' of 10 and so is not listed.
        Dim nLow As Integer = NewStockItem("Gula 1kg", 6D, nReOrder:=10)
        Dim nEnough As Integer = NewStockItem("Garam 1kg", 20D, nReOrder:=10)
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeReOrderStoItem}
            frm.Show()
            Dim rows = frm.dgLV.Rows.Cast(Of DataGridViewRow)
            Assert.Equal(4D, CDec(rows.First(Function(r) CInt(r.Cells("stoitmid").Value) = nLow).Cells("OrderQty").Value))
            Assert.DoesNotContain(rows, Function(r) CInt(r.Cells("stoitmid").Value) = nEnough)
        End Using
    End Sub

    ''' <summary>A supplier for the purchases, made once.</summary>
    Private Shared Function Supplier() As Integer
        ' The supplier has the fixed id 80 and is inserted only if missing, so every purchase test
        ' gets the same one.
        Query("IF NOT EXISTS(SELECT * FROM TCstSpr WHERE cstsprid=80) INSERT INTO TCstSpr(cstsprid,cstsprName,cstsprDisp,cstsprIsCst,cstsprActive,bchid) VALUES(80,N'Pembekal',N'Pembekal',0,1,0)")
        Return 80
    End Function

    <Fact>
    Public Sub GoodsReceivedAddStockAndAverageItsCost()
        Dim nId As Integer = NewStockItem("Susu Tin", 10D, 2D)
        Dim nSprId As Integer = Supplier()
        Using frm As New frmStoPurchaseInOutTransaction
            frm.Show()
            WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                           dlg.sluSpr.EditValue = nSprId
                                           dlg.txtInvNo.Text = "INV-1"
                                           PickItem(dlg.btItmAdd, "Susu", nId)
                                           ' 10 more at 4 take the store from 10 to 20, the
                                           ' average to (10 × 2 + 10 × 4) / 20 = 3, and the
                                           ' document to 10 × 4 = 40.
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlQty", "10")
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlUnitAmt", "4")
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAddRecv.PerformClick())
            ' The list's Creator names the user who saved it.
            Assert.Equal("admin", CType(frm.gcList.DataSource, DataTable).Select("gdRcvhdrInvNo='INV-1'")(0)("gdRcvhdrCreatedUser").ToString)
        End Using
        Assert.Equal(20D, QtyInStore(nId))
        ' 10 at 2 and 10 at 4 average to 3.
        Assert.Equal(3D, CDec(Query("SELECT stoitmMvAvg FROM TStoItmMvg WHERE stoitmid=@p0", nId).Rows(0)(0)))
        Assert.Equal(40D, CDec(Query("SELECT gdRcvhdrAmt FROM TGdRcvHdr WHERE gdRcvhdrInvNo=N'INV-1'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub PurchaseListPrintsTheGoodsReceived()
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        Dim nId As Integer = NewStockItem("Milo Tin", 10D, 2D)
        Dim nSprId As Integer = Supplier()
        ' This is set a second back so a printout within the current second is still found.
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Using frm As New frmStoPurchaseInOutTransaction
            frm.Show()
            WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                           dlg.sluSpr.EditValue = nSprId
                                           dlg.txtInvNo.Text = "INV-P"
                                           PickItem(dlg.btItmAdd, "Milo", nId)
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlQty", "5")
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAddRecv.PerformClick())
            ' Print Report's data reads the lines with their items' category and group.
            Assert.Empty(MessagesOf(Sub() frm.btReportPrint.PerformClick()))
            ' Printing from the preview produces the printout read below.
            PrintShownPreview()
        End Using
        ' There must be exactly one Purchase List printout since dtFrom.
        Dim szText As String = PrintedTexts(dtFrom, 1, "Purchase List").Single()
        Assert.Contains("INV-P", szText)
        ' The documents' lines: the item received.
        Assert.Contains("Milo Tin", szText)
    End Sub

    <Fact>
    Public Sub GoodsReceivedDatedTomorrowIsNotListedUpToToday()
        Dim nId As Integer = NewStockItem("Susu Pekat", 0D)
        Dim nSprId As Integer = Supplier()
        Using frm As New frmStoPurchaseInOutTransaction
            frm.Show()
            WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                           dlg.sluSpr.EditValue = nSprId
                                           dlg.txtInvNo.Text = "INV-T"
                                           ' The invoice is dated tomorrow.
                                           dlg.dpInvDate.Value = Today.AddDays(1)
                                           PickItem(dlg.btItmAdd, "Susu Pekat", nId)
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlQty", "3")
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAddRecv.PerformClick())
            ' The list's range ends today, so the document dated tomorrow falls outside it.
            frm.dpTo.Value = Today
            frm.btSch.PerformClick()
            Assert.Empty(CType(frm.gcList.DataSource, DataTable).Select("gdRcvhdrInvNo='INV-T'"))
        End Using
    End Sub

    <Fact>
    Public Sub StockItemsAndIssueToABranchTakeTheMovingAverageOfTheGoodsReceived()
        ' This runs as a retail shop from the main window, since both lists are opened through its
        ' Stock Control menu.
        MenuJobTests.AsRetailShop(Sub()
                                      Dim nId As Integer = NewStockItem("Horlicks", 5D)
                                      MenuJobTests.OnMain(Sub(main)
                                                              ' Two receipts from new suppliers at unit costs 20
                                                              ' and 10. With the opening 5 at 2, this gives (10 +
                                                              ' 200 + 100) / 25 = 12.40.
                                                              ReportGridTests.ReceiveFromNewSupplier(main, "Nestle Malaysia", "Horlicks", nId, "20")
                                                              ReportGridTests.ReceiveFromNewSupplier(main, "Cold Storage", "Horlicks", nId, "10")
                                                              ' 5 at 2.00, 10 at 20.00 and 10 at 10.00 average to 12.40.
                                                              Dim frm = MenuJobTests.Opened(Of frmStoItmList)(main, main.MnMainStockControlStockItems)
                                                              frm.txtSearch.Text = "Horlicks"
                                                              frm.btSearch.PerformClick()
                                                              ' The average is shown with two decimals, and Single
                                                              ' requires the search to list exactly one Horlicks
                                                              ' row.
                                                              Assert.Equal("12.40", Assert.Single(frm.dgLV.Rows.Cast(Of DataGridViewRow)).Cells("stoitmMvAvg").FormattedValue)
                                                              frm.Close()
                                                              ' Branches Stock Transaction's New Issue costs the item at it, as HQ's does.
                                                              Dim frmIss = MenuJobTests.Opened(Of frmStoIssList)(main, main.MnMainStockControlBranchesStockTransaction)
                                                              WhenShown(Of dlgStoBchStockTrans)(Sub(dlg)
                                                                                                    PickItem(dlg.btItmAdd, "Horlicks", nId)
                                                                                                    ' The issue line's unit cost takes the same 12.40.
                                                                                                    Assert.Equal(12.4D, CDec(dlg.dgLV.Rows(0).Cells("stoissdtlUnitAmt").Value))
                                                                                                End Sub, Sub() frmIss.btAddIssue.PerformClick())
                                                          End Sub)
                                  End Sub)
    End Sub

    <Fact>
    Public Sub BranchIssueChecksTwoLinesOfOneItemAgainstItsStockTogether()
        Dim nId As Integer = NewStockItem("Kopi Tin", 5D)
        Using frm As New frmStoIssList
            frm.Show()
            WhenShown(Of dlgStoBchStockTrans)(Sub(dlg)
                                                  ' The issue goes to branch 2.
                                                  dlg.sluBch.EditValue = 2
                                                  For i As Integer = 0 To 1
                                                      PickItem(dlg.btItmAdd, "Kopi", nId)
                                                      ' The same item is picked twice, and each pass edits
                                                      ' its own row i to 3.
                                                      EditCell(dlg.dgLV, i, "stoissdtlQty", "3")
                                                  Next
                                                  ' Any messages that OK raises are collected and not
                                                  ' checked; the stock assert below tells the outcome.
                                                  MessagesOf(Sub() dlg.OK_Button.PerformClick())
                                              End Sub, Sub() frm.btAddIssue.PerformClick())
        End Using
        ' 3 and 3 are more than the 5 in store, so nothing is issued.
        Assert.Equal(5D, QtyInStore(nId))
    End Sub

    ''' <summary>Picks the stock item in the item list a document's Add button opens.</summary>
    Friend Shared Sub PickItem(ByVal btAdd As Button, ByVal szSearch As String, ByVal nStoItmId As Integer)
        ' The search narrows the list, and ClearSelection drops any preselected row so only the
        ' target row ends up selected.
        WhenShown(Of dlgItmListSel)(Sub(dlgSel)
                                        dlgSel.txtSearch.Text = szSearch
                                        dlgSel.btSch.PerformClick()
                                        dlgSel.dgLV.ClearSelection()
                                        ' First throws if the search does not list the item's id.
                                        dlgSel.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nStoItmId).Selected = True
                                        dlgSel.OK_Button.PerformClick()
                                    End Sub, Sub() btAdd.PerformClick())
    End Sub

    ''' <summary>Sales Invoice (customer): the item on a line of each quantity given (one of 2 if none), paid szPaid in cash after what acSplit pays.</summary>
    Friend Shared Sub SellByInvoice(ByVal szSearch As String, ByVal nStoItmId As Integer, Optional ByVal szPaid As String = "10", Optional ByVal aQty As String() = Nothing, Optional ByVal acSplit As Action(Of dlgOrder_CashRecv) = Nothing)
        ' With no quantities given, the invoice gets one line of 2.
        Dim aLineQty As String() = If(aQty, {"2"})
        ShowAndAnswer(New dlgSalesInvoice With {._nViewType = dlgSalesInvoice.ViewType.Customer, ._trnhdrid = 0}, Sub(dlg)
                                                                                                                      For i As Integer = 0 To aLineQty.Length - 1
                                                                                                                          ' Each pass adds another line for the same item, so
                                                                                                                          ' row i is the line just added.
                                                                                                                          PickItem(dlg.btItmAdd, szSearch, nStoItmId)
                                                                                                                          EditCell(dlg.dgLV, i, "trndtlQty", aLineQty(i))
                                                                                                                      Next
                                                                                                                      ' The payment dialog opens on the invoice's OK.
                                                                                                                      ' acSplit runs before the cash amount so it can
                                                                                                                      ' enter other payments first.
                                                                                                                      WhenShown(Of dlgOrder_CashRecv)(Sub(dlgPay)
                                                                                                                                                          If acSplit IsNot Nothing Then acSplit(dlgPay)
                                                                                                                                                          dlgPay.txtPaymentAmt.Text = szPaid
                                                                                                                                                          dlgPay.btOK.PerformClick()
                                                                                                                                                      End Sub, Sub() dlg.OK_Button.PerformClick())
                                                                                                                  End Sub)
    End Sub

    <Fact>
    Public Sub SalesInvoiceIsPaidAndTakesTheStock()
        Dim nId As Integer = NewStockItem("Roti Gardenia", 10D)
        ' One line of 2 at 3.50 comes to 7.00, paid with 10 in cash: stock goes 10 - 2 = 8 and the
        ' change is 3.
        SellByInvoice("Roti", nId)
        Assert.Equal(8D, QtyInStore(nId))
        Dim dr As DataRow = Query("SELECT h.trnhdrTotalAmt, h.trnhdrPymChgAmt FROM TTrnHdr h JOIN TTrnDtl d ON d.trnhdrid=h.trnhdrid WHERE d.stoitmid=@p0", nId).Rows(0)
        Assert.Equal(7D, CDec(dr(0)))
        Assert.Equal(3D, CDec(dr(1)))
    End Sub

    <Fact>
    Public Sub StockDepositHoldsTheCustomersItemsInStore()
        Dim nId As Integer = NewStockItem("Hennessy VSOP", 5D)
        ' Customer 7 is inserted straight into the table, for sluCst to pick by id.
        Query("INSERT INTO TCstStoDpst(cstid,cstName,cstDispName,cstActive,bchid) VALUES(7,N'Bob',N'Bob',1,0)")
        ' The captain who takes the deposit, from the users.
        Query("IF NOT EXISTS(SELECT * FROM TUser WHERE usrName=N'captain') INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(60,N'captain',N'x',N'',1,0,0,0,0,0)")
        Using frm As New frmStoDpstList
            frm.Show()
            ' Message boxes answered No: the deposit slip is not printed.
            WhenShown(Of dlgStoDepositInfo)(Sub(dlg)
                                                dlg.sluCst.EditValue = 7
                                                dlg.txtRcvTblNo.Text = "T5"
                                                dlg.dateExpired.DateTime = Today.AddDays(30)
                                                PickItem(dlg.btItmAdd, "Hennessy", nId)
                                                EditCell(dlg.dgLV, 0, "stodpstdtlQty", "2")
                                                dlg.OK_Button.PerformClick()
                                            End Sub, Sub() frm.btNewDeposit.PerformClick(), DialogResult.No)
        End Using
        ' The deposit line for customer 7 holds 2 of the item.
        Assert.Equal(2D, CDec(Query("SELECT d.stodpstdtlQty FROM TStoDpstDtl d JOIN TStoDpstHdr h ON h.stodpsthdrid=d.stodpsthdrid WHERE h.stodpsthdrCstid=7 AND d.stoitmid=@p0", nId).Rows(0)(0)))
        ' Deposited as Count Stock, the 2 bottles are held in store.
        Assert.Equal(7D, QtyInStore(nId))
    End Sub

    <Fact>
    Public Sub StockDepositIsPrintedAndViewedWithItsItemUnitAndCaptain()
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        Dim nId As Integer = NewStockItem("Chivas Regal", 5D, szCode:="CHV-12")
        ' The unit name is read from the item's unit, so the test does not depend on what the
        ' default unit is called.
        Dim szUnit As String = CStr(Query("SELECT u.unitName FROM TStoItmAcc s JOIN TUnit u ON u.unitID=s.stoitmUnitID AND u.bchid=s.bchid WHERE s.stoitmid=@p0", nId).Rows(0)(0))
        Query("INSERT INTO TCstStoDpst(cstid,cstName,cstDispName,cstActive,bchid) VALUES(8,N'Carol',N'Carol',1,0)")
        ' The captain who takes the deposit, from the users.
        Query("IF NOT EXISTS(SELECT * FROM TUser WHERE usrName=N'captain') INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(60,N'captain',N'x',N'',1,0,0,0,0,0)")
        Dim szCaptain As String = "", szShown As String = ""
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Using frm As New frmStoDpstList
            frm.Show()
            ' New Deposit of 3, printed (the question answered OK, its preview's Print), then its View.
            Dim nDpst As Integer = 0
            WhenShown(Of dlgStoDepositInfo)(Sub(dlg)
                                                dlg.sluCst.EditValue = 8
                                                dlg.txtRcvTblNo.Text = "T8"
                                                dlg.dateExpired.DateTime = Today.AddDays(30)
                                                PickItem(dlg.btItmAdd, "Chivas", nId)
                                                EditCell(dlg.dgLV, 0, "stodpstdtlQty", "3")
                                                ' This is the captain the dialog selects on its own,
                                                ' kept to compare with what View shows.
                                                szCaptain = CStr(dlg.cbRcvCaptain.SelectedItem)
                                                dlg.OK_Button.PerformClick()
                                                ' The saved deposit's id is used to find its row in
                                                ' the list.
                                                nDpst = dlg._stodpsthdrid
                                            End Sub, Sub() frm.btNewDeposit.PerformClick())
            PrintShownPreview()
            ' The deposit's row is found by stodpsthdrid and opened with View, and the first
            ' line's code, name and unit are read together with the captain.
            Assert.Equal(0, ViewListed(Of dlgStoDepositInfo)(frm.gcList, frm.gvList, frm.btView, "stodpsthdrid", nDpst,
                                                            Sub(dlg)
                                                                Dim r As DataGridViewRow = dlg.dgLV.Rows(0)
                                                                szShown = r.Cells("stoitmCode").FormattedValue & "|" & r.Cells("stodpstdtlItemName").FormattedValue & "|" & r.Cells("stodpstdtlUnitName").FormattedValue & "|" & dlg.txtRcvCaptain.Text
                                                            End Sub))
        End Using
        Assert.Equal("CHV-12|Chivas Regal|" & szUnit & "|" & szCaptain, szShown)
        ' The printed slip: the item and its unit with the quantity.
        Assert.Contains("Item: Chivas Regal" & vbLf & "Qty: 3" & vbLf & "Unit: " & szUnit & vbLf, PrintedTexts(dtFrom, 1, "Stock Deposit").Single())
    End Sub

    <Theory>
    <InlineData("Dodol", False)>
    <InlineData("Wajik", True)>
    Public Sub TwoSelectedStockItemsAreTheOnesDeleted(ByVal szKind As String, ByVal bByKey As Boolean)
        ' Of Durian, Kelapa and Pandan (listed newest first) the first and the last are selected and deleted,
        ' with the Delete button or the Delete key.
        For Each szName As String In {"Durian", "Kelapa", "Pandan"}
            ' Three items of one kind are created in the order Durian, Kelapa, Pandan. Listed
            ' newest first, they show as Pandan, Kelapa, Durian.
            NewStockItem(szKind & " " & szName, 0D)
        Next
        Using frm As New frmStoItmList
            frm.Show()
            frm.txtSearch.Text = szKind
            frm.btSearch.PerformClick()
            ' Clicking row 0 selects Pandan, and selecting row 2 adds Durian, leaving Kelapa
            ' unselected.
            SetupListTests.ClickCell(frm.dgLV, 0, "stoitmName")
            frm.dgLV.Rows(2).Selected = True
            ' Whether the button or the key starts the delete, one question comes up and is
            ' answered Yes.
            Assert.Equal(1, AnswerMessages(Sub() If bByKey Then SetupListTests.PressKey(frm.dgLV, Keys.Delete) Else frm.btDel.PerformClick(), DialogResult.Yes))
            Assert.Equal({szKind & " Kelapa"}, frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("stoitmName").Value)))
        End Using
        ' Only Kelapa is left in the table as well as in the grid.
        Assert.Equal({szKind & " Kelapa"}, Query("SELECT stoitmName FROM TStoItmAcc WHERE stoitmName LIKE @p0", szKind & "%").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DeletedStockItemsTakeTheirOpeningStockWithThem()
        ' The newest two items are deleted; the next new item takes the first one's stoitmid (max+1).
        Dim nUbi As Integer = NewStockItem("Bingka Ubi", 8D)
        ' Listed newest first, Labu is row 0 and Ubi row 1, and both are selected below.
        Dim nLabu As Integer = NewStockItem("Bingka Labu", 6D)
        Using frm As New frmStoItmList
            frm.Show()
            frm.txtSearch.Text = "Bingka"
            frm.btSearch.PerformClick()
            SetupListTests.ClickCell(frm.dgLV, 0, "stoitmName")
            frm.dgLV.Rows(1).Selected = True
            Assert.Equal(1, AnswerMessages(Sub() frm.btDel.PerformClick(), DialogResult.Yes))
            ' With Ubi and Labu gone, the next id after the highest left is Ubi's again, so Jagung
            ' gets it.
            Assert.Equal(nUbi, NewStockItem("Bingka Jagung", 5D))
            frm.btSearch.PerformClick()
            ' Only Jagung matches Bingka now, and it shows its own opening 5.
            Assert.Equal(5D, CDec(frm.dgLV.Rows.Cast(Of DataGridViewRow).Single().Cells("BalQty").Value))
        End Using
        ' Ubi's id shows 5, not 8 + 5, so Ubi's opening movement went with it, and Labu's id has
        ' no movements left.
        Assert.Equal(5D, QtyInStore(nUbi))
        Assert.Equal(0D, QtyInStore(nLabu))
    End Sub

    <Fact>
    Public Sub PurchaseHistoryListsTheItemsGoodsReceived()
        Dim nId As Integer = NewStockItem("Kicap Manis", 0D)
        ' Goods received id 501, for 12 of the item, is listed as GR0501.
        AddGoodsReceived(501, 1, Today, nId, 12D, 30D, "TX", 0D)
        Using frm As New frmStoItmList
            frm.Show()
            frm.txtSearch.Text = "Kicap"
            frm.btSearch.PerformClick()
            frm.dgLV.ClearSelection()
            ' CurrentCell and Selected are both set on the item's row, so the menu entry works on
            ' that item.
            frm.dgLV.CurrentCell = frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Cells("stoitmid")
            frm.dgLV.CurrentRow.Selected = True
            WhenShown(Of dlgStoItmHistoryInfo)(Sub(dlg)
                                                   Dim r As DataGridViewRow = Assert.Single(dlg.dgLV.Rows.Cast(Of DataGridViewRow))
                                                   Assert.Equal("GR0501", r.Cells("gdRcvhdrRcpStr").Value)
                                                   Assert.Equal(12D, CDec(r.Cells("gdRcvdtlQty").Value))
                                               End Sub, Sub() frm.cmsPchHistory.PerformClick())
        End Using
    End Sub

    <Fact>
    Public Sub UnitsTypedWithEnterAndTabToAListHoldingOneAreBothKept()
        ' A stock item's extra units: one typed (Enter) and OK, then, opened again with it as Stock Item hands it
        ' back, a second typed into the clicked new row (Tab).
        Dim dt As DataTable = Nothing
        ' There are two passes: the first starts with no list, and the second is handed the first
        ' pass's result.
        For Each szRow As String() In {({"BOX", "12"}), ({"CTN", "24"})}
            ' dt is Nothing on the first pass and the list kept from the first pass on the second.
            Dim dlgUom As New dlgStoItmUom With {._dtRefList = dt}
            ShowAndAnswer(dlgUom, Sub(dlg)
                                      dlg.txtBaseUnit.Text = "PCS"
                                      SetupListTests.ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "stoitmuomUnit")
                                      SetupListTests.TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, "stoitmuomUnit", szRow(0))
                                      SetupListTests.PressKey(dlg.dgLV, Keys.Tab)
                                      SetupListTests.TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, "stoitmuomRate", szRow(1))
                                      ' Enter ends the first row. Tab ends the second row, which
                                      ' is typed into a list already holding one.
                                      SetupListTests.PressKey(dlg.dgLV, If(dt Is Nothing, Keys.Enter, Keys.Tab))
                                      dlg.OK_Button.PerformClick()
                                  End Sub)
            ' The dialog's list after OK is handed to the next pass and checked at the end.
            dt = dlgUom._dtRefList
        Next
        ' Both units are kept, with their rates shown without decimals.
        Assert.Equal({"BOX 12", "CTN 24"}, dt.AsEnumerable().Select(Function(r) r("stoitmuomUnit") & " " & CDec(r("stoitmuomRate")).ToString("0")))
    End Sub

    ' Administration > Promotion > Promotion List: a schedule with a stock item's line of Discount(%) 10,
    ' reopened, lists the line first by its type and the item's name, under captions.
    <Fact>
    Public Sub PromotionLineIsListedByItsTypeAndItemName()
        Dim nItem As Integer = NewStockItem("Blue Pen", 5D)
        Dim aShown() As String = Nothing
        Using frm As New frmPmtSchd
            frm.Show()
            WhenShown(Of dlgPmtSchdInfo)(Sub(dlg)
                                             dlg.txtName.Text = "Year End Sale"
                                             WhenShown(Of dlgPmtSchdDtl)(Sub(dlgDtl)
                                                                             ' The line is for a stock item, at 10.
                                                                             dlgDtl.sluStoitm.EditValue = nItem
                                                                             dlgDtl.txtSinglePrice.Text = "10"
                                                                             dlgDtl.OK_Button.PerformClick()
                                                                         End Sub, Sub() dlg.btAdd.PerformClick())
                                             dlg.OK_Button.PerformClick()
                                         End Sub, Sub() frm.btAdd.PerformClick())
            frm.dgLV.ClearSelection()
            frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("pmtschdhdrName").Value) = "Year End Sale").Selected = True
            ' This takes the first two visible columns in display order, each as its header and
            ' the first line's shown value.
            WhenShown(Of dlgPmtSchdInfo)(Sub(dlg) aShown = dlg.dgLV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Take(2).SelectMany(Function(c) {c.HeaderText, CStr(dlg.dgLV.Rows(0).Cells(c.Index).FormattedValue)}).ToArray(),
                                         Sub() frm.btEdit.PerformClick())
        End Using
        Assert.Equal({"Item type", "Stock Item", "Item name", "Blue Pen"}, aShown)
    End Sub

    ' A schedule's All Item line edited to a stock item applies to that item alone.
    <Fact>
    Public Sub PromotionLineEditedFromAllItemsToAnItemNoLongerCoversAllItems()
        Dim nItem As Integer = NewStockItem("Red Pen", 5D)
        Using frm As New frmPmtSchd
            frm.Show()
            WhenShown(Of dlgPmtSchdInfo)(Sub(dlg)
                                             dlg.txtName.Text = "Pen Week"
                                             ' The first pass adds an All Item line, and the
                                             ' second edits that same line to a stock item.
                                             For Each szType As String In {"All Item", "Stock Item"}
                                                 WhenShown(Of dlgPmtSchdDtl)(Sub(dlgDtl)
                                                                                 dlgDtl.cbItemType.Text = szType
                                                                                 dlgDtl.sluStoitm.EditValue = nItem
                                                                                 dlgDtl.txtSinglePrice.Text = "10"
                                                                                 dlgDtl.OK_Button.PerformClick()
                                                                             End Sub, Sub()
                                                                                          ' In a single-line If, everything after Else up to
                                                                                          ' the end of the line, across the colon, belongs to
                                                                                          ' Else. So the cell is set only before Edit, never
                                                                                          ' before Add.
                                                                                          If szType = "All Item" Then dlg.btAdd.PerformClick() Else dlg.dgLV.CurrentCell = dlg.dgLV.Rows(0).Cells("DispName") : dlg.btEdit.PerformClick()
                                                                                      End Sub)
                                             Next
                                             dlg.OK_Button.PerformClick()
                                         End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        ' This is the latest schedule named Pen Week. Its one line must no longer be marked All
        ' Item.
        Dim dr As DataRow = Query("SELECT pmtschdAllItem, stoitmid FROM TPmtSchdDtl WHERE pmtschdhdrid=(SELECT MAX(pmtschdhdrid) FROM TPmtSchdHdr WHERE pmtschdhdrName=N'Pen Week')").Rows(0)
        ' The line must hold pmtschdAllItem 0 and the stock item's id.
        Assert.Equal({0, nItem}, {CInt(dr(0)), CInt(dr(1))})
    End Sub

End Class
