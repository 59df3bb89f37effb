Imports Xunit
Imports Newtonsoft.Json.Linq

' The POS's e-order jobs against the e-order stand-in (stubs/EOrderApi), on the F&B screen (start-up
' type POS_Barcode): the new-order notice of the table plan, the e-order list (an order loaded into
' its table, sent to the kitchen and so referenced on the server, printed, deleted), the auto-send
' window that mPos -eorderautosend opens, and the order's end date set when the POS is paid.
Public Class EOrderPosTests
    Implements IDisposable

    Private Shared _lItem As Long
    Private Shared _nMnItm As Integer

    Public Sub New()
        If _lItem <> 0 Then Return
        StartPos("mPosEOrderTest", enumStartUpType.POS_Barcode)
        UseEOrderMerchant("PS")
        ' A menu item of the kitchen, as the back office's Menu Items screen saves it, published
        ' on the e-order menu as its Web Info dialog (dlgEOrder_ItemInfo) sends it.
        _nMnItm = CInt(SqlValue(" DECLARE @id int = ISNULL((SELECT MAX(mnitmid) FROM TMnItem),0)+1; " &
            " IF NOT EXISTS(SELECT * FROM TMnPrice WHERE mnPriceid=900) INSERT INTO TMnPrice(mnPriceid,ktnid,mnPriceName,mnPriceDespKtn,mnPriceDespRcp,mnPriceIndex,bchid) VALUES(900,1,N'Regular',N'Regular',N'Regular',1,0); " &
            " INSERT INTO TMnItem(mnitmid,ktnid,mnitmName,mnitmRcpName,mnitmKtnName,mnitmPLU,mnitmActive,mnitmHide,mnitmSvcChg,mnitmGovTax,mnitmSortOrder,mnitmSortKtn,mnitmSortRcp,bchid) VALUES(@id,1,@p0,@p0,@p0,N'',1,0,1,1,@id,@id,@id,0); " &
            " INSERT INTO TMapItmPrice(mnitmid,mnPriceid,mapItmPricePrice,mapItmPriceDefault,mapItmPriceType,mapItmPriceIndex,ktnid,bchid) VALUES(@id,900,@p1,1,0,1,1,0); SELECT @id; ", "Mee Goreng", 7D))
        Dim jo As New JObject From {{"av", "5000"}, {"kp", gszEOderMchtCode}, {"f", 40000}, {"kt", 0}, {"ku", "Fried Noodles"}, {"kv", ""}, {"mr", "Noodles"}, {"lu", _nMnItm}, {"lv", 0},
                                    {"lc", True}, {"oc", False}, {"of", True}, {"ow", ""}, {"od", 0}, {"sq", False},
                                    {"ListOfItemPrice", New JArray(New JObject From {{"Name", "Regular"}, {"Price", 7.5}, {"PriceName", "Regular"}, {"PriceDefault", True}}).ToString}}
        _lItem = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddEditItem", jo)("kt")
    End Sub

    ''' <summary>A customer's scan-and-order at the table: its QR code scanned, two of the item ordered; returns the order's id.</summary>
    Private Shared Function OrderAtTable(ByVal szTable As String) As Long
        Dim szQR As String = ""
        If Not clsApiSvc.GetTableQRCode(szTable, szQR) OrElse szQR = "" Then clsApiSvc.GenTableQRCode(szTable, szQR)
        Return PlaceOrder(New JObject From {{"co", szQR}, {"ot", 2}, {"ez", "Ali"}, {"ListOfTrnDtl", New JArray(New JObject From {{"kt", _lItem}, {"lo", 2}})}})("lf")
    End Function

    Private Shared Function ServerOrder(ByVal lOrder As Long) As DataSet
        Return clsApiSvc.GetOrderList(lOrder, 0, 0, enumEOrder_TranHdrSchType.ViewOrder)
    End Function

    <Fact>
    Public Sub TablePlanShowsANewOrderWaiting()
        OrderAtTable("11")
        Sql(" UPDATE TCommon SET comInt32=0 WHERE comid=26 ")
        Using d As New frmOrder_TableCreate With {._bCreate = False, ._TableSelType = frmOrder_TableCreate.enumTableSelType.TypeOpenTble}
            d.Show()
            Dim dtEnd As Date = Now.AddSeconds(5)
            Do While CInt(SqlValue(" SELECT comInt32 FROM TCommon WHERE comid=26 ")) = 0 AndAlso Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            Assert.True(d.btEOrderList.Visible)
            Assert.Equal(1, CInt(SqlValue(" SELECT comInt32 FROM TCommon WHERE comid=26 ")))
        End Using
    End Sub

    <Fact>
    Public Sub AutoSendMakesTheOrderOfItsTableWithTheKitchenTicket()
        Dim lOrder As Long = OrderAtTable("12")
        Using frm As New frmEOrder_AutoSend
            frm.Show()
            Dim dtEnd As Date = Now.AddSeconds(30)
            Do While Not CBool(ServerOrder(lOrder).Tables("ListOfTrnDtl").Rows(0)("ib")) AndAlso Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(200)
            Loop
            frm.btExit.PerformClick()
        End Using
        Dim dt As DataTable = Sql(" SELECT h.odrhdrid, h.odrhdrEodrRefid, d.odrdtlQty, d.mnitmid, (SELECT COUNT(*) FROM TPntDtl p WHERE p.pnthdrid=d.pnthdrid) AS nTicketLines " &
                                  " FROM TOdrHdr h JOIN TOdrDtl d ON d.odrhdrid=h.odrhdrid WHERE h.odrhdrOrderNo=@p0 ", "12")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(CStr(lOrder), dt.Rows(0)("odrhdrEodrRefid"))
        Assert.Equal(2D, CDec(dt.Rows(0)("odrdtlQty")))
        Assert.Equal(_nMnItm, CInt(dt.Rows(0)("mnitmid")))
        Assert.Equal(1, CInt(dt.Rows(0)("nTicketLines")))
        ' The save referenced the POS order on the server.
        Assert.Equal(CInt(dt.Rows(0)("odrhdrid")), CInt(ServerOrder(lOrder).Tables("ListOfTrnHdr").Rows(0)("ma")))
    End Sub

    ' clsEOrder's send of a scan-and-order to its table answers True when the order is saved.
    <Fact>
    Public Sub SendOrderAnswersTrueWhenTheOrderIsSaved()
        Dim lOrder As Long = OrderAtTable("17")
        Assert.True(New clsEOrder().DoSendOrder(ServerOrder(lOrder), enumEOrder_Setting.ScanAndOrderSentToKtn))
        Assert.Equal(CStr(lOrder), SqlValue(" SELECT odrhdrEodrRefid FROM TOdrHdr WHERE odrhdrOrderNo=@p0 ", "17"))
    End Sub

    <Fact>
    Public Sub EOrderListLoadsTheOrderIntoItsTableAndThePaidOrderEndsOnTheServer()
        Dim lOrder As Long = OrderAtTable("13")
        Dim f As frmOrder_Main_1 = _fOrder_Main
        If f Is Nothing OrElse f.IsDisposed Then
            Assert.Empty(RunJob(Sub() LogIn("1234"), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d))))
            f = _fOrder_Main
        End If
        ' Table plan > E-Order: the order picked and sent to its table.
        Dim lstMsg = RunJob(Sub() f.btTableSel.PerformClick(),
                            Answer(Sub(d As frmOrder_TableCreate) d.btEOrderList.PerformClick()),
                            Answer(Sub(d As dlgEOrder_TransList)
                                       d.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells("lf").Value) = lOrder).Selected = True
                                       d.btSendToOrder.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal("13", f._dtOdrHdr.Rows(0)("TableNo"))
        Assert.Equal(CStr(lOrder), f._dtOdrHdr.Rows(0)("odrhdrEodrRefid"))
        Assert.Equal(2D, CDec(f._dtOdrDtl.Rows(0)("odrdtlQty")))
        Assert.True(CBool(ServerOrder(lOrder).Tables("ListOfTrnDtl").Rows(0)("ib")))

        ' Paid in cash: the order is finished at the POS and ended on the server.
        lstMsg = BillAndPayCash(f, "50")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.NotEqual(0L, CLng(ServerOrder(lOrder).Tables("ListOfTrnHdr").Rows(0)("lx")))
    End Sub

    <Fact>
    Public Sub EOrderListPrintsAndDeletesAnOrderAfterConfirmation()
        Dim lOrder As Long = OrderAtTable("14")
        Using dlg As New dlgEOrder_TransList
            Dim lstMsg = RunJob(Sub() dlg.ShowDialog(),
                                Answer(Sub(d As dlgEOrder_TransList)
                                           Dim row As DataGridViewRow = d.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells("lf").Value) = lOrder)
                                           row.Selected = True
                                           Assert.Equal("Ali", d.txtName.Text)
                                           d.btPrintOrderList.PerformClick()
                                           d.btDelete.PerformClick()
                                           Assert.DoesNotContain(d.dgLVHdr.Rows.Cast(Of DataGridViewRow), Function(r) CLng(r.Cells("lf").Value) = lOrder)
                                           d.btExit.PerformClick()
                                       End Sub))
            Assert.Equal({"Are you sure to Delete this transaction?"}, lstMsg)
        End Using
        Assert.DoesNotContain(clsApiSvc.GetOrderList(0, 0, 0, enumEOrder_TranHdrSchType.ScheduleDate).Tables("ListOfTrnHdr").Rows.Cast(Of DataRow), Function(r) CLng(r("lf")) = lOrder)
    End Sub

    ' The F&B screen starts lanlaTor beside the POS (its lanlaTor.exe stands beside the tests too): each
    ' test ends it, as the POS's exit does.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In clsCommon.GetProcessesByName("lanlaTor")
            p.Kill()
        Next
    End Sub

    ' lanlaTor, which the POS starts beside itself: each round tells the server that the shop listens,
    ' writes "Connected" where the F&B screen reads the link's state, and prints a new order once.
    <Fact>
    Public Sub LanlaTorKeepsTheLinkAndPrintsANewOrderOnce()
        PrintingTests.SetReceiptPrinter()
        lanlaTor.mdConst.gszDBName = mdConst.gszDBName
        lanlaTor.mdMain.KeepLink()
        Assert.Equal("Connected", clsCommon.SignalrStatus())
        Assert.Equal(1, CInt(clsApiSvc.GetShopStatus()("ti")))

        OrderAtTable("15")
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        lanlaTor.mdMain.KeepLink()
        lanlaTor.mdMain.KeepLink()
        Assert.Equal(1, PrintedTexts(dtFrom, 3).Where(Function(t) t.Contains("Table : 15")).Count())
    End Sub

    ' lanlaTor's round keeps current the new-order flag (TCommon 26) that the open table plan reads every 5 s.
    <Fact>
    Public Sub LanlaTorFlagsANewOrderForTheOpenTablePlan()
        Sql(" UPDATE TCommon SET comInt32=0 WHERE comid=26 ")
        OrderAtTable("16")
        lanlaTor.mdConst.gszDBName = mdConst.gszDBName
        lanlaTor.mdMain.KeepLink()
        Assert.Equal(1, CInt(SqlValue(" SELECT comInt32 FROM TCommon WHERE comid=26 ")))
    End Sub

End Class
