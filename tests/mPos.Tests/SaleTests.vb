Imports Xunit

' Building a sale on the retail screen: scanned barcodes, a promotion of the shop's schedule, an open item, deleting a line.
Public Class SaleTests

    Private Shared _bStarted As Boolean = False

    Private Shared Function RetailScreen() As frmMainRetail
        If Not _bStarted Then
            StartPos("mPosSaleTest", enumStartUpType.POS_RetailBarcode)
            AddStockItem("9555001", "Teh Tarik", 3.5D)
            AddStockItem("9555002", "Kopi O", 2.5D)
            ' Administration > Promotion > Promotion List > Add: the dialog's defaults (from today for a
            ' month, all day, every day, Item Price), and an item line of Simple Price for each item.
            Dim aLine() = {Tuple.Create(AddStockItem("9555003", "Mineral Water", 2D), "Fix Price(RM)", "1.50"),
                           Tuple.Create(AddStockItem("9555004", "Biscuit", 5D), "Discount(%)", "20")}
            Dim nLine As Integer = 0
            OnBackOfficeMain(Sub(main)
                                 main.PromotionListToolStripMenuItem.PerformClick()
                                 Dim frm As Global.mPosBack.frmPmtSchd = main.MdiChildren.OfType(Of Global.mPosBack.frmPmtSchd).Single()
                                 Assert.Empty(RunJob(Sub() frm.btAdd.PerformClick(),
                                                     Answer(Sub(d As Global.mPosBack.dlgPmtSchdInfo)
                                                                d.txtName.Text = "Happy hour"
                                                                d.btAdd.PerformClick()
                                                                d.btAdd.PerformClick()
                                                                d.OK_Button.PerformClick()
                                                            End Sub),
                                                     Answer(Sub(d As Global.mPosBack.dlgPmtSchdDtl)
                                                                d.sluStoitm.EditValue = aLine(nLine).Item1
                                                                d.cbSinglePriceType.Text = aLine(nLine).Item2
                                                                d.txtSinglePrice.Text = aLine(nLine).Item3
                                                                nLine += 1
                                                                d.OK_Button.PerformClick()
                                                            End Sub)))
                             End Sub)
            LogIn("1234")
            _bStarted = True
        End If
        Dim f As frmMainRetail = _fOrder_Retail
        RunJob(Sub() f.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
        Return f
    End Function

    <Fact>
    Public Sub ScannedBarcodeAddsTheItemAtItsPrice()
        Dim f As frmMainRetail = RetailScreen()
        f.txtBarcode.Text = "2+9555001"
        f.btFormReturn.PerformClick()
        Assert.Equal("", f.lbBarcodeError.Text)
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(2.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Assert.Equal(7D, f._decRoundAmount)

        f.txtBarcode.Text = "9555999"
        f.btFormReturn.PerformClick()
        Assert.Equal("No Item", f.lbBarcodeError.Text)
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
    End Sub

    <Fact>
    Public Sub OpenItemIsAddedAndAnUnsavedLineDeleted()
        Dim f As frmMainRetail = RetailScreen()
        f.txtBarcode.Text = "9555001"
        f.btFormReturn.PerformClick()
        Dim lstMsg = RunJob(Sub() f.btOpenItem.PerformClick(),
                            Answer(Sub(d As dlgOrder_PropAdd)
                                       d.txtProp.Text = "Gift wrap"
                                       d.OK_Button.PerformClick()
                                       d.txtPrice.Text = "2.50"
                                       d.OK_Button.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(2, f._dtOdrDtl.Rows.Count)
        Assert.Equal("Gift wrap", f._dtOdrDtl.Rows(1)("odrdtlDesp1"))
        Assert.Equal(6D, f._decRoundAmount)

        f.dgOrder.Rows(0).Selected = True
        lstMsg = RunJob(Sub() f.btDelRow.PerformClick())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(2.5D, f._decRoundAmount)
    End Sub

    ' F6 on the first of two lines, a new price typed in the grid cell and Enter, handed to the cell's
    ' editor as the message loop hands it a key: the price is taken and the sale stays open.
    <Fact>
    Public Sub PriceEditClosedWithEnterIsTaken()
        Dim f As frmMainRetail = RetailScreen()
        For Each szBarcode As String In {"9555001", "9555002"}
            f.txtBarcode.Text = szBarcode
            f.btFormReturn.PerformClick()
        Next
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {New KeyEventArgs(Keys.F6)})
        f.dgOrder.EditingControl.Text = "4.20"
        Dim lstMsg = PressEnterInEdit(f.dgOrder)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(2, f._dtOdrDtl.Rows.Count)
        Assert.Equal(4.2D, CDec(f._dtOdrDtl.Rows(0)("odrdtlPrice")))
        Assert.Equal(6.7D, f._decRoundAmount)
    End Sub

    ' The schedule's Simple Price lines: Mineral Water (2.00) at the fix price 1.50, Biscuit (5.00) 20% off.
    <Fact>
    Public Sub PromotionPricesTheScannedItems()
        Dim f As frmMainRetail = RetailScreen()
        For Each szScan As String In {"9555003", "9555004"}
            f.txtBarcode.Text = szScan
            f.btFormReturn.PerformClick()
        Next
        Assert.Equal({1.5D, 4D}, f._dtOdrDtl.AsEnumerable().Select(Function(r) CDec(r("odrdtlPrice"))))
        Assert.Equal(5.5D, f._decRoundAmount)
    End Sub

    ' Purchase History (btStoItmInfo) lists the sales of the selected item.
    <Fact>
    Public Sub PurchaseHistoryListsTheItemsSales()
        Dim f As frmMainRetail = RetailScreen()
        Assert.Empty(SellForCash(f, "9555001", "5"))
        f.txtBarcode.Text = "9555001"
        f.btFormReturn.PerformClick()
        Dim nRows As Integer = -1
        Dim lstMsg = RunJob(Sub() f.btStoItmInfo.PerformClick(),
                            Answer(Sub(d As dlgStoItmHistoryInfo)
                                       nRows = d.dgLV.Rows.Count
                                       d.btCancel.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(1, nRows)
    End Sub

End Class

' A sale on the F&B screen: menu buttons, and a promotion of the shop's schedule pricing a scanned item.
Public Class FnbSaleTests

    Private Shared _bStarted As Boolean = False

    ' The F&B screen on a new take-away order. The shop has Milo Ais (4.00, at 3.00 all day by a
    ' promotion) and, on the menu under Drinks, Teh O Ais at 2.50.
    Private Shared Function OrderScreen() As frmOrder_Main_1
        If Not _bStarted Then
            StartPos("mPosFnbSaleTest", enumStartUpType.POS_Barcode)
            Dim nid As Integer = AddStockItem("9555007", "Milo Ais", 4D)
            ' Every day of the week (bits 1-64), from yesterday for a year.
            mdSqlComm.mdSQLFillParam( _
                " INSERT INTO TPmtSchdHdr(pmtschdhdrid,pmtschdhdrActive,pmtschdhdrName,pmtschdhdrDateFrom,pmtschdhdrDateTo,pmtschdhdrTimeFrom,pmtschdhdrTimeTo,pmtschdhdrDOW,pmtschdhdrGender,pmtschdhdrIsMbrPmt,pmtschdrefid,bchid) " & _
                " VALUES(1,1,N'Happy hour',@p1,@p2,@p3,@p3,127,0,0,0,0); " & _
                " INSERT INTO TPmtSchdDtl(pmtschddtlid,pmtschdhdrid,stoitmid,pmtschdItmType,pmtschdItmPricingType,pmtschdItmSinglePrice,pmtschdItmSinglePriceUseDiscount,pmtschdItmPriceBookUseDiscount,bchid) " & _
                " VALUES(1,1,@p0,0,@p4,3,0,0,0); " & _
                " INSERT INTO TMnCat(mncatid,mncatName,mncatRcpName,mncatActive,mncatParentid,mncatIndex,ktnid,bchid) VALUES(1,N'Drinks',N'Drinks',1,0,1,1,0); " & _
                " INSERT INTO TMnItem(mnitmid,mnitmName,mnitmRcpName,mnitmKtnName,mnitmPLU,mnitmActive,mnitmHide,mnitmSortOrder,ktnid,bchid) VALUES(1,N'Teh O Ais',N'Teh O Ais',N'Teh O Ais',N'',1,0,1,1,0); " & _
                " INSERT INTO TMapItmCat(mnitmid,mncatid,ktnid,bchid) VALUES(1,1,1,0); " & _
                " INSERT INTO TMnPrice(mnPriceid,mnPriceName,mnPriceIndex,ktnid,bchid) VALUES(1,N'Normal',1,1,0); " & _
                " INSERT INTO TMapItmPrice(mnitmid,mnPriceid,mapItmPricePrice,mapItmPriceDefault,mapItmPriceType,mapItmPriceIndex,ktnid,bchid) VALUES(1,1,2.5,1,0,1,1,0); ", _
                nid, Today.AddDays(-1), Today.AddYears(1), New Date(1900, 1, 1), CInt(enumPmtPricingType.SinglePrice))
        End If
        Dim f As frmOrder_Main_1 = TakeAwayScreen(Not _bStarted)
        _bStarted = True
        Return f
    End Function

    <Fact>
    Public Sub MenuItemButtonAddsTheItemAtItsPrice()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim lstMsg = RunJob(Sub()
                                f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Drinks")._btBtn.PerformClick()
                                f.ctlBtnAryItm._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Teh O Ais")._btBtn.PerformClick()
                            End Sub)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(1, CInt(f._dtOdrDtl.Rows(0)("mnitmid")))
        Assert.Equal(2.5D, CDec(f._dtOdrDtl.Rows(0)("odrdtlLineAmt")))
    End Sub

    <Fact>
    Public Sub PromotionPricesTheScannedItem()
        Dim f As frmOrder_Main_1 = OrderScreen()
        f.txtBarcode.Text = "9555007+2"
        f.btFormReturn.PerformClick()
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(-1D, CDec(f._dtOdrDtl.Rows(0)("odrdtlPropMinusAmt")))
        Assert.Equal(6D, CDec(f._dtOdrDtl.Rows(0)("odrdtlLineAmt")))
    End Sub

    ' Teh O Ais made of one Susu Pekat (its stock mapping), an item the back office's Stock Items
    ' made at cost 2.00 and then received 10 at 20.00 and 10 at 10.00: the sale's line and its stock
    ' movement are costed at the moving average, 15.00.
    <Fact>
    Public Sub MappedMenuItemIsCostedAtTheMovingAverage()
        Dim f As frmOrder_Main_1 = OrderScreen()
        ' Stock Categories adds Drinks; New on Supplier adds Nestle, and on Stock Items Susu Pekat.
        AddStockCategory("Drinks")
        Dim nSprId, nStoId As Integer
        For Each it In {Tuple.Create(Of Form, [Delegate])(New Global.mPosBack.frmSprList, Answer(Sub(d As Global.mPosBack.dlgSprInfo)
                                                                                                   d.txtName.Text = "Nestle"
                                                                                                   d.btOK.PerformClick()
                                                                                                   nSprId = d._id
                                                                                               End Sub)),
                        Tuple.Create(Of Form, [Delegate])(New Global.mPosBack.frmStoItmList, Answer(Sub(d As Global.mPosBack.dlgStoItmInfo)
                                                                                                      d.txtName.Text = "Susu Pekat"
                                                                                                      d.cbCat.Text = "Drinks"
                                                                                                      d.txtCostPrice.Text = "2"
                                                                                                      d.txtSellPrice.Text = "3.50"
                                                                                                      d.OK_Button.PerformClick()
                                                                                                      nStoId = d._nId
                                                                                                  End Sub))}
            Using frm As Form = it.Item1
                frm.Show()
                Assert.Empty(RunJob(Sub() CType(frm.Controls.Find("btAdd", True)(0), Button).PerformClick(), it.Item2))
            End Using
        Next
        ' Menu Items' Stock button (dlgMapMnItmStoItm) is behind the FnbCondiment package check, shut for an F&B shop.
        Sql(" INSERT INTO TMapMnItmStoItm(mnitmid,stoitmid,mapMnItmStoItmQty,bchid) VALUES(1,@p0,1,0) ", nStoId)
        For Each szCost As String In {"20", "10"}
            Using frm As New Global.mPosBack.frmStoPurchaseInOutTransaction
                frm.Show()
                Assert.Empty(RunJob(Sub() frm.btAddRecv.PerformClick(),
                                    Answer(Sub(d As Global.mPosBack.dlgGdRcvInfo)
                                               d.sluSpr.EditValue = nSprId
                                               d.btItmAdd.PerformClick()
                                               For Each col In {Tuple.Create("gdRcvdtlQty", "10"), Tuple.Create("gdRcvdtlUnitAmt", szCost)}
                                                   d.dgLV.CurrentCell = d.dgLV.Rows(0).Cells(col.Item1)
                                                   d.dgLV.BeginEdit(True)
                                                   d.dgLV.EditingControl.Text = col.Item2
                                                   d.dgLV.EndEdit()
                                               Next
                                               d.OK_Button.PerformClick()
                                           End Sub),
                                    Answer(Sub(d As Global.mPosBack.dlgItmListSel)
                                               d.txtSearch.Text = "Susu"
                                               d.btSch.PerformClick()
                                               d.OK_Button.PerformClick()
                                           End Sub)))
            End Using
        Next
        Assert.Empty(RunJob(Sub()
                                f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Drinks")._btBtn.PerformClick()
                                f.ctlBtnAryItm._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Teh O Ais")._btBtn.PerformClick()
                            End Sub))
        Assert.Empty(BillAndPayCash(f, "5"))
        Assert.Equal(15D, CDec(SqlValue(" SELECT trndtlCost FROM TTrnDtl WHERE mnitmid=1 ")))
        Assert.Equal(15D, CDec(SqlValue(" SELECT StoTransCost FROM TStoTrans WHERE mnitmid=1 ")))
    End Sub

    ' The back office logged in on the test's database, its Stock Categories adds a category.
    Friend Shared Sub AddStockCategory(ByVal szName As String)
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Assert.True(Global.mPosBack.mdLogon.DoLogon("1234"))
        Using dlg As New Global.mPosBack.dlgEditList With {._DialogType = Global.mPosBack.dlgEditList.enumDialogType.TypeStoItmCat}
            Assert.Empty(RunJob(Sub() dlg.ShowDialog(), Answer(Sub(d As Global.mPosBack.dlgEditList)
                                                                   d.dgLV.Rows(d.dgLV.NewRowIndex).Cells("stoitmCatName").Selected = True
                                                                   d.btEdit.PerformClick()
                                                                   d.OK_Button.PerformClick()
                                                               End Sub),
                                Answer(Sub(d As Global.mPosBack.dlgCatInfo)
                                           d.txtName.Text = szName
                                           d.OK_Button.PerformClick()
                                       End Sub)))
        End Using
    End Sub

End Class

' A sale and its payment on the touch retail screen: an item button puts the item on the sale, which is paid.
Public Class TouchSaleTests

    <Fact>
    Public Sub ItemButtonAddsTheItemAndTheSaleIsPaid()
        StartPos("mPosTouchSaleTest", enumStartUpType.POS_RetailTouchScreen)
        AddStockItem("9555009", "Ais Kacang", 5.5D)
        Dim fLogin As frmOrder_Login = LogIn("1234")
        Dim f As frmMainRetailTouch = _fOrder_RtlTouch
        Assert.True(f IsNot Nothing, "no touch screen after log-in: " & fLogin.lbMsg.Text & " / " & gStartUpType.ToString)
        Dim bt As Button = f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Ais Kacang")._btBtn
        bt.PerformClick()
        bt.PerformClick()
        Assert.Equal(11D, f._decRoundAmount)

        Dim lstMsg = RunJob(Sub() f.btCash.PerformClick(),
                            Answer(Sub(d As dlgOrder_CashRecv)
                                       d.txtPaymentAmt.Text = "20"
                                       d.btOK.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(0, f._dtOdrDtl.Rows.Count)
        Assert.Equal(11D, CDec(SqlValue(" SELECT SUM(trndtlLineAmt) FROM TTrnDtl ")))
        Assert.Equal(2.0, CDbl(SqlValue(" SELECT SUM(trndtlQty) FROM TTrnDtl ")))
    End Sub

    ' Cash finds no group for the sale while the order table is held (PaymentTests): the sale stays
    ' on the screen and is paid after.
    <Fact>
    Public Sub SaleWhoseGroupIsNotReadStaysToBePaid()
        StartPos("mPosTouchHeldTest", enumStartUpType.POS_RetailTouchScreen)
        AddStockItem("9555009", "Ais Kacang", 5.5D)
        LogIn("1234")
        Dim f As frmMainRetailTouch = _fOrder_RtlTouch
        f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Ais Kacang")._btBtn.PerformClick()
        PaymentTests.WhileOrderTableIsHeld(Sub() RunJob(Sub() f.btCash.PerformClick()))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Dim lstMsg = RunJob(Sub() f.btCash.PerformClick(),
                            Answer(Sub(d As dlgOrder_CashRecv)
                                       d.txtPaymentAmt.Text = "10"
                                       d.btOK.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(5.5D, CDec(SqlValue(" SELECT SUM(trndtlLineAmt) FROM TTrnDtl ")))
    End Sub

    ' A quantity typed in the grid cell of the first of two lines, closed with Enter as the message loop
    ' hands it to the cell's editor: the quantity is taken and the sale stays open.
    <Fact>
    Public Sub QtyEditClosedWithEnterIsTaken()
        StartPos("mPosTouchEditTest", enumStartUpType.POS_RetailTouchScreen)
        AddStockItem("9555009", "Ais Kacang", 5.5D)
        AddStockItem("9555010", "Cendol", 4D)
        LogIn("1234")
        Dim f As frmMainRetailTouch = _fOrder_RtlTouch
        For Each szName As String In {"Ais Kacang", "Cendol"}
            f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = szName)._btBtn.PerformClick()
        Next
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlQty")
        f.dgOrder.BeginEdit(True)
        f.dgOrder.EditingControl.Text = "3"
        Dim lstMsg = PressEnterInEdit(f.dgOrder)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(2, f._dtOdrDtl.Rows.Count)
        Assert.Equal(20.5D, f._decRoundAmount)
    End Sub

    ' The x2 quantity button (shown while Advance Setting's Combine Order Item is ticked) on a new,
    ' empty bill: no line is selected, so the bill stays empty.
    <Fact>
    Public Sub QtyButtonOnAnEmptyBillChangesNothing()
        StartPos("mPosTouchQtyTest", enumStartUpType.POS_RetailTouchScreen)
        PrintingTests.SaveAdvSetting(Sub(d) d.ckCombineOrderItem.Checked = True)
        LogIn("1234")
        Dim f As frmMainRetailTouch = _fOrder_RtlTouch
        Dim lstMsg = RunJob(Sub() f.btQtyX2.PerformClick())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(0, f._dtOdrDtl.Rows.Count)
    End Sub

End Class

' A sale at a branch: a shop made a branch of its company in the back office's Company Information (README,
' HQ section) sells at its POS after the start.
Public Class BranchSaleTests
    Implements IDisposable

    ''' <summary>The other tests' shops are of no branch, as each start of the program reads it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        gnBchid = 0
        gszSyncMchtCode = ""
    End Sub

    <Fact>
    Public Sub RetailSaleAtTheBranchIsPaid()
        StartPos("mPosBranchSaleTest", enumStartUpType.POS_RetailBarcode)
        Assert.Equal(0, SaveCompanyInfo("mPosBranchSaleTest", "HQTEST", 1))
        ' The start reads the shop's branch before its log-in form.
        GetType(mdMain).GetMethod("GetBchID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        AddStockItem("9555011", "Kopi O", 2.5D)
        Assert.Empty(RunJob(Sub() LogIn("1234")))
        Assert.Empty(SellForCash(_fOrder_Retail, "9555011", "5"))
        Assert.Equal(2.5D, CDec(SqlValue(" SELECT SUM(trndtlLineAmt) FROM TTrnDtl WHERE bchid=1 ")))
    End Sub

End Class
