Imports Xunit

' Jobs of the F&B order screen (start-up type POS_Barcode) on tables opened through the table
' plan's Special table: menu item buttons, deleting order lines before and after they are sent,
' the Finance pop-up's Open Cash behind the shop's edition.
Public Class FaultPosFnbTests

    Private Shared _bStarted As Boolean = False

    ' The table plan's Special table with the table number keyed into its pad.
    Friend Shared Function OpenTable(ByVal szTable As String) As [Delegate]()
        Return {Answer(Sub(d As frmOrder_TableCreate)
                   Cursor.Position = New Point(d.Left + d.ClientSize.Width - 110, 95)
                   d.GetType().GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
               End Sub),
        Answer(Sub(d As dlgOrder_SpTable)
                   d.txtTblNum.Text = szTable
                   d.btOK.PerformClick()
               End Sub)}
    End Function

    ' The order screen on a new table with a new line of each item.
    Private Shared Function OrderScreen(ByVal szTable As String) As frmOrder_Main_1
        If Not _bStarted Then
            StartPos("mPosFaultPosFnb", enumStartUpType.POS_Barcode)
            AddStockItem("9555004", "Nasi Lemak", 6.5D)
            AddStockItem("9555005", "Roti", 2D)
            ' Two menu items under Drinks, priced as the back office's menu item dialog saves them:
            ' Teh O at a normal price (Multiple Price), Air Sirap at the price keyed in (Custom Price).
            mdSqlComm.mdSQLFillParam( _
                " INSERT INTO TMnCat(mncatid,mncatName,mncatRcpName,mncatActive,mncatParentid,mncatIndex,ktnid,bchid) VALUES(1,N'Drinks',N'Drinks',1,0,1,1,0); " & _
                " INSERT INTO TMnPrice(mnPriceid,mnPriceName,mnPriceIndex,ktnid,bchid) VALUES(1,N'Normal',1,1,0); " & _
                " INSERT INTO TMnItem(mnitmid,mnitmName,mnitmRcpName,mnitmKtnName,mnitmPLU,mnitmActive,mnitmHide,mnitmSortOrder,ktnid,bchid) VALUES(1,N'Teh O',N'Teh O',N'Teh O',N'',1,0,1,1,0),(2,N'Air Sirap',N'Air Sirap',N'Air Sirap',N'',1,0,2,1,0); " & _
                " INSERT INTO TMapItmCat(mnitmid,mncatid,ktnid,bchid) VALUES(1,1,1,0),(2,1,1,0); " & _
                " INSERT INTO TMapItmPrice(mnitmid,mnPriceid,mapItmPricePrice,mapItmPriceDefault,mapItmPriceCatName,mapItmPriceType,mapItmPriceIndex,ktnid,bchid) VALUES(1,1,2.5,1,N'Normal',@p0,1,1,0),(2,0,0,1,N'-',@p1,1,1,0); ", _
                CInt(enumMnItmPriceType.MultiplePrice), CInt(enumMnItmPriceType.CustomPrice))
            Assert.Empty(RunJob(Sub() LogIn("1234"), OpenTable(szTable)))
            _bStarted = True
        End If
        Dim f As frmOrder_Main_1 = _fOrder_Main
        If f._dtOdrHdr.Rows.Count = 0 OrElse f._dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString <> szTable Then Assert.Empty(RunJob(Sub() f.btTableSel.PerformClick(), OpenTable(szTable)))
        For Each szCode As String In {"9555004", "9555005"}
            f.txtBarcode.Text = szCode
            f.btFormReturn.PerformClick()
        Next
        Return f
    End Function

    <Fact>
    Public Sub MenuItemButtonTakesItsPriceOrAsksTheCustomOne()
        Dim f As frmOrder_Main_1 = OrderScreen("4")
        f.ctlBtnAryCat._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Drinks")._btBtn.PerformClick()
        Dim lstMsg = RunJob(Sub()
                                f.ctlBtnAryItm._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Teh O")._btBtn.PerformClick()
                                f.ctlBtnAryItm._cParentBtItm._lstBtItm.First(Function(b) b._szText = "Air Sirap")._btBtn.PerformClick()
                            End Sub,
                            Answer(Sub(d As dlgOrder_Number)
                                       d.txtPrice.Text = "1.80"
                                       d.btOK.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal({6.5D, 2D, 2.5D, 1.8D}, f._dtOdrDtl.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("odrdtlLineAmt"))).ToArray())
    End Sub

    ' The cashier picks the first of two unsent lines and deletes it.
    <Fact>
    Public Sub DeletedNewLineLeavesTheOrder()
        Dim f As frmOrder_Main_1 = OrderScreen("5")
        Assert.Equal(2, f.dgOrder.Rows.Count)
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        Dim lstMsg = RunJob(Sub() f.btDelRow.PerformClick())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(1, f.dgOrder.Rows.Count)
        Assert.Equal(2D, CDec(f._dtOdrDtl.Rows(0)("odrdtlLineAmt")))
        ' The screen goes on: the next item is added.
        f.txtBarcode.Text = "9555004"
        f.btFormReturn.PerformClick()
        Assert.Equal(2, f.dgOrder.Rows.Count)
    End Sub

    ' A sent line is deleted after its confirmation; the order keeps the other lines.
    <Fact>
    Public Sub DeletedSentLineLeavesTheOrder()
        Dim f As frmOrder_Main_1 = OrderScreen("6")
        Dim lstMsg = RunJob(Sub() f.btSendToKtn.PerformClick(), OpenTable("6"))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim nCount As Integer = f._dtOdrDtl.Rows.Count
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        lstMsg = RunJob(Sub() f.btDelRow.PerformClick())
        Assert.Equal(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), lstMsg.Single())
        Assert.Equal(nCount - 1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(nCount - 1, CInt(SqlValue(" SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=@p0 ", f._dtOdrHdr.Rows(0)("odrhdrid"))))
    End Sub

    ' A sent line with RM1 off each unit gets a new price through Property (Item_Edit): the saved
    ' line keeps the discount, as the screen does.
    <Fact>
    Public Sub NewPriceOfASentDiscountedLineKeepsItsDiscount()
        Dim f As frmOrder_Main_1 = OrderScreen("8")
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        Assert.Empty(RunJob(Sub() f.DoPriceOverride(), Answer(Sub(d As dlgOrder_Discount)
                                                                  d.btOneItem.PerformClick()
                                                                  d.btAmount.PerformClick()
                                                                  d.txtAmt.Text = "1"
                                                                  d.btOK.PerformClick()
                                                              End Sub)))
        Assert.Empty(RunJob(Sub() f.btBill.PerformClick()))
        f.dgOrder.CurrentCell = f.dgOrder.Rows(0).Cells("odrdtlDisp")
        Assert.Empty(RunJob(Sub() f.btEdit.PerformClick(), Answer(Sub(d As dlgOrder_Price)
                                                                      d.txtPrice.Text = "7"
                                                                      d.btOK.PerformClick()
                                                                  End Sub)))
        Assert.Equal(6D, CDec(SqlValue(" SELECT odrdtlLineAmt FROM TOdrDtl WHERE odrhdrid=@p0 AND odrdtlPrice=7 ", f._dtOdrHdr.Rows(0)("odrhdrid"))))
    End Sub

    ' Multi-table cash (the tables the table plan hands on) saves the sale with the pax the sales
    ' reports sum: 0 where the order has none.
    <Fact>
    Public Sub MultiTableCashSaleCountsInTheHourlySales()
        Dim f As frmOrder_Main_1 = OrderScreen("7")
        Assert.Empty(RunJob(Sub() f.btSendToKtn.PerformClick(), OpenTable("7")))
        Dim lstHdrid As New List(Of Integer) From {CInt(f._dtOdrHdr.Rows(0)("odrhdrid"))}
        Dim lstMsg = RunJob(Sub() f.GetType().GetMethod("subSaveMultiTbl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {lstHdrid}),
                            Answer(Sub(d As dlgOrder_CashRecv)
                                       d.txtPaymentAmt.Text = "10"
                                       d.btOK.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim ds As DataSet = Nothing
        Assert.Empty(RunJob(Sub() ds = clsPrintPOS.GetSalesItemTrans(11, 0, 0, Today, Today, "", False, False)))
        Assert.Equal(0D, CDec(ds.Tables("OnHour").AsEnumerable().Sum(Function(r) CDec(r("Pax")))))
    End Sub

    ' Finance > Open Cash on a POS screen with the amount keyed; returns the messages shown.
    Friend Shared Function OpenCash(ByVal btFinance As CButtonLib.CButton, ByVal szAmt As String) As List(Of String)
        btFinance.PerformClick()
        Dim dlgPopup As dlgPopupMain = Application.OpenForms.OfType(Of dlgPopupMain).First(Function(d) d.Visible)
        Return RunJob(Sub() dlgPopup.btCashOpen.PerformClick(),
                      Answer(Sub(d As dlgChrOpen)
                                 d.txtAmt.Text = szAmt
                                 d.btOK.PerformClick()
                             End Sub))
    End Function

    ' Advance Setting's scale label (flag 2, item code from 1 for 5 digits, price from 6 for 5): a
    ' scanned code that begins with 2 but is shorter than a label is the item of that barcode.
    <Fact>
    Public Sub ShortCodeWithTheScaleFlagIsItsItem()
        _bStarted = False ' a database of its own; the order screen above starts its own again
        StartPos("mPosFaultPosScale", enumStartUpType.POS_Barcode)
        AddStockItem("2001", "Kuih", 1.2D)
        PrintingTests.SaveAdvSetting(Sub(d)
                                         d.ckScaleActive.Checked = True
                                         d.txtScaleFlagDigit.Text = "2"
                                         d.txtScaleItemCodeStart.Value = 1
                                         d.txtScaleItemCodeLen.Value = 5
                                         d.txtScalePriceStart.Value = 6
                                         d.txtScalePriceLen.Value = 5
                                         d.txtScalePriceDecimal.Value = 2
                                     End Sub)
        Assert.Empty(RunJob(Sub() LogIn("1234"), OpenTable("3")))
        Dim f As frmOrder_Main_1 = _fOrder_Main
        f.txtBarcode.Text = "2001"
        f.btFormReturn.PerformClick()
        Assert.Equal("Kuih", f._dtOdrDtl.Rows.Cast(Of DataRow).Single()("odrdtlDesp1"))
    End Sub

    ' Advance Setting's Combine Order Item: a stock item scanned again with its quantity ("code+qty")
    ' adds that quantity to its unsent line.
    <Fact>
    Public Sub ScannedQuantityIsAddedToTheCombinedLine()
        _bStarted = False ' a database of its own; the order screen above starts its own again
        StartPos("mPosFaultPosCombine", enumStartUpType.POS_Barcode)
        AddStockItem("9555004", "Nasi Lemak", 6.5D)
        PrintingTests.SaveAdvSetting(Sub(d) d.ckCombineOrderItem.Checked = True)
        Assert.Empty(RunJob(Sub() LogIn("1234"), OpenTable("3")))
        Dim f As frmOrder_Main_1 = _fOrder_Main
        For i As Integer = 1 To 2
            f.txtBarcode.Text = "9555004+2"
            f.btFormReturn.PerformClick()
        Next
        Dim row As DataRow = f._dtOdrDtl.Rows.Cast(Of DataRow).Single()
        Assert.Equal(4D, CDec(row("odrdtlQty")))
        Assert.Equal(26D, CDec(row("odrdtlLineAmt")))
    End Sub

    ' The edition (TCommon 206, as a registration sets it) gates Open Cash: Offline Lite lacks it
    ' and says which editions have it; the new database's trial (Offline Pro) opens the cash.
    <Fact>
    Public Sub OpenCashFollowsTheEdition()
        Dim f As frmOrder_Main_1 = OrderScreen("8")
        Try
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=@p0 WHERE comid=@p1 ", CInt(enumModuleType.PkgOfflineLite), CInt(enumComID.comidPkgModule))
            clsPkgCtrl.SetModuleStartupType()
            Assert.Equal("This feature is only available in Cloud Standard/Cloud Pro/Offline Standard/Offline Pro version.", OpenCash(f.btFinance, "100").Single())
            Assert.Equal(0, CInt(SqlValue(" SELECT COUNT(*) FROM TChrTrn ")))
        Finally
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=0 WHERE comid=@p0 ", CInt(enumComID.comidPkgModule))
            clsPkgCtrl.SetModuleStartupType()
        End Try
        Assert.Empty(OpenCash(f.btFinance, "100"))
        Assert.Equal(100D, CDec(SqlValue(" SELECT chrtrnAmount FROM TChrTrn WHERE chrtrnType=@p0 ", CInt(enumChrType.TypeOpen))))
    End Sub

End Class

' The retail screen (start-up type POS_RetailBarcode): its currency symbol, and the line's quantity
' and price keyed in the grid's editor that F5 and F6 open on the current line.
Public Class FaultPosRetailTests

    ' Presses the key on the screen (KeyPreview) and keys the text into the editor it opens.
    Private Shared Function KeyIn(ByVal f As frmMainRetail, ByVal nKey As Keys, ByVal szText As String) As List(Of String)
        f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {New KeyEventArgs(nKey)})
        Assert.True(f.dgOrder.IsCurrentCellInEditMode, nKey.ToString & " opened no editor")
        f.dgOrder.EditingControl.Text = szText
        Return RunJob(Sub() f.dgOrder.EndEdit())
    End Function

    Private Shared _bStarted As Boolean = False

    Private Shared Function RetailScreen() As frmMainRetail
        If Not _bStarted Then
            StartPos("mPosFaultPosRetail", enumStartUpType.POS_RetailBarcode)
            AddStockItem("9555001", "Milo Tin", 12.5D)
            LogIn("1234")
            _bStarted = True
        End If
        Return _fOrder_Retail
    End Function

    ' A new database's currency symbol is the one the login takes for none.
    <Fact>
    Public Sub TotalShowsTheCurrencySymbol()
        Assert.Equal("Total (RM)", RetailScreen().lbTotalTitle.Text)
    End Sub

    <Fact>
    Public Sub KeyedQuantityAndPriceRepriceTheLine()
        Dim f As frmMainRetail = RetailScreen()
        RunJob(Sub() f.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
        f.txtBarcode.Text = "9555001"
        RunJob(Sub() f.btFormReturn.PerformClick())
        KeyIn(f, Keys.F5, "3")
        Assert.Equal(3D, CDec(f._dtOdrDtl.Rows(0)("odrdtlQty")))
        Assert.Equal(37.5D, f._decRoundAmount)
        KeyIn(f, Keys.F6, "10")
        Assert.Equal(10D, CDec(f._dtOdrDtl.Rows(0)("odrdtlPrice")))
        Assert.Equal(30D, f._decRoundAmount)
    End Sub

End Class

' The kitchen display (mPos -kitchen, frmKtnMain) on an order sent from the F&B screen: the
' department picked, Next shows the order, the Status button marks a line prepared, then done.
Public Class FaultPosKitchenDisplayTests

    <Fact>
    Public Sub SentOrderShowsAndItsLineIsMarkedDone()
        Dim f As frmOrder_Main_1 = TableWithTwoItems("mPosFaultPosKtn", "5")
        Assert.Empty(RunJob(Sub() f.btSendToKtn.PerformClick(), FaultPosFnbTests.OpenTable("6")))

        Using fKtn As New frmKtnMain
            fKtn.Show()
            Assert.Empty(RunJob(Sub() fKtn.btDeptSel.PerformClick(), Answer(Sub(d As dlgPCKtnDeptSel) d.btOK.PerformClick())))
            Assert.Empty(RunJob(Sub() fKtn.btNext.PerformClick()))
            Assert.Equal(1, fKtn.dgLV1.Rows.Count)
            Assert.Equal(2.0, CDbl(fKtn.dgLV1.Rows(0).Cells("odrdtlQty").Value))
            Dim nOdrDtlid As Integer = fKtn.dgLV1.Rows(0).Cells("odrdtlid").Value
            Dim nStatusCol As Integer = fKtn.dgLV1.Columns("ktndtlStatusStrButton").Index
            For n As Integer = 1 To 2
                fKtn.GetType().GetMethod("grdData_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fKtn, New Object() {fKtn.dgLV1, New DataGridViewCellEventArgs(nStatusCol, 0)})
            Next
            Assert.True(CBool(SqlValue(" SELECT odrdtlKtnEnd FROM TOdrDtl WHERE odrdtlid=@p0 ", nOdrDtlid)))
        End Using
    End Sub

End Class

' Finance > Cash List on the touch retail screen (start-up type POS_RetailTouchScreen): the cash
' opened through the same pop-up is listed.
Public Class FaultPosTouchRetailTests

    <Fact>
    Public Sub CashListShowsTheOpenedCash()
        StartPos("mPosFaultPosTouch", enumStartUpType.POS_RetailTouchScreen)
        LogIn("1234")
        Dim f As frmMainRetailTouch = _fOrder_RtlTouch
        Assert.Empty(FaultPosFnbTests.OpenCash(f.btFinance, "80"))
        Dim decListed As Decimal = 0
        f.btFinance.PerformClick()
        Dim dlgPopup As dlgPopupMain = Application.OpenForms.OfType(Of dlgPopupMain).First(Function(d) d.Visible)
        Dim lstMsg = RunJob(Sub() dlgPopup.btCashList.PerformClick(),
                        Answer(Sub(d As dlgChsList)
                                   decListed = CDec(d.dgLVCashIn.Rows(0).Cells("chrtrnAmount").Value)
                                   d.btOK.PerformClick()
                               End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(80D, decListed)
        ' Mono's finalizer fails on a form that still owns the hidden pop-up.
        dlgPopup.Owner = Nothing
    End Sub

End Class

' Other > New Deposit on the eyewear screen (start-up type POS_Eyewear): the deposit dialog opens
' and takes an item from the item list.
Public Class FaultPosEyewearTests

    <Fact>
    Public Sub NewDepositTakesAnItem()
        StartPos("mPosFaultPosEyewear", enumStartUpType.POS_Eyewear)
        AddStockItem("9555009", "Frame", 120D)
        LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        Dim nLines As Integer = -1
        Dim lstShown As New List(Of Form)
        Dim lstMsg = RunJob(Sub() f.btOther.PerformClick(),
                            Answer(Sub(d As dlgRetailOther)
                                       lstShown.Add(d)
                                       d.btNewDeposit.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgAxisDeposit)
                                       lstShown.Add(d)
                                       d.btItmAdd.PerformClick()
                                       nLines = d.dgLV.Rows.Count
                                       d.Cancel_Button.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgItmListSel)
                                       lstShown.Add(d)
                                       d.txtSearch.Text = "Frame"
                                       d.btSch.PerformClick()
                                       d.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("stoitmName").Value) = "Frame").Selected = True
                                       d.OK_Button.PerformClick()
                                   End Sub))
        Assert.Equal("Are You Sure to Cancel? ", lstMsg.Single())
        Assert.Equal(1, nLines)
        ' Mono's finalizer fails on closed dialogs that still have an owner: they go now.
        lstShown.ForEach(Sub(fShown) fShown.Dispose())
    End Sub

    ' An item that the back office's eyewear item dialog saves with no Brand picked (a new shop's
    ' Brand list is empty: stoitmCatid NULL), scanned at the eyewear screen: the sale takes its line.
    <Fact>
    Public Sub ItemSavedWithoutABrandIsScanned()
        StartPos("mPosFaultPosEyewearNoBrand", enumStartUpType.POS_Eyewear)
        OnBackOfficeMain(Sub(main)
                             Using frm As New Global.mPosBack.frmStoItmList
                                 frm.Show()
                                 Assert.Empty(RunJob(Sub() frm.btAdd.PerformClick(), Answer(Sub(d As Global.mPosBack.dlgAxisStoItmInfo)
                                                                                                d.txtName.Text = "Lens Cloth"
                                                                                                d.txtBarcode1.Text = "9555010"
                                                                                                d.txtSellPrice.Text = "8"
                                                                                                d.OK_Button.PerformClick()
                                                                                            End Sub)))
                             End Using
                         End Sub)
        LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        f.txtBarcode.Text = "9555010"
        RunJob(Sub() f.btFormReturn.PerformClick()) ' OK on the warning of a zero stock balance
        Assert.Equal(8D, CDec(f._dtOdrDtl.Rows.Cast(Of DataRow).Single()("odrdtlLineAmt")))
    End Sub

End Class
