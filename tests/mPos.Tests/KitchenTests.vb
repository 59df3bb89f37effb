Imports Xunit

' Sending an F&B order to the kitchen and printing its bill, on a take-away order of the table
' plan (start-up type POS_Barcode: the F&B screen with tables and a barcode box).
Public Class KitchenTests

    Private Shared _bStarted As Boolean = False

    ' The F&B screen with a new take-away order holding two of one item.
    Private Shared Function OrderScreen() As frmOrder_Main_1
        If Not _bStarted Then
            StartPos("mPosKitchenTest", enumStartUpType.POS_Barcode)
            AddStockItem("9555004", "Nasi Lemak", 6.5D)
        End If
        Dim f As frmOrder_Main_1 = TakeAwayScreen(Not _bStarted)
        _bStarted = True
        Assert.StartsWith("TA", f._dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString)
        f.txtBarcode.Text = "9555004+2"
        f.btFormReturn.PerformClick()
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Return f
    End Function

    <Fact>
    Public Sub SentOrderIsSavedWithItsKitchenTicket()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim szOrderNo As String = f._dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString
        ' After sending, the screen goes back to the table plan; a new take-away is opened there.
        Dim lstMsg = RunJob(Sub() f.btSendToKtn.PerformClick(), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d)))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.NotEqual(szOrderNo, f._dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString)

        Dim dt As DataTable = mdSqlComm.mdSQLFillParam( _
            " SELECT d.odrdtlQty, d.odrdtlKtnTime, (SELECT COUNT(*) FROM TPntDtl p WHERE p.pnthdrid=d.pnthdrid) AS nTicketLines " & _
            " FROM TOdrHdr h JOIN TOdrDtl d ON d.odrhdrid=h.odrhdrid WHERE h.odrhdrOrderNo=@p0 ", szOrderNo).Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(2.0, CDbl(dt.Rows(0)("odrdtlQty")))
        Assert.False(IsDBNull(dt.Rows(0)("odrdtlKtnTime")))
        Assert.Equal(1, CInt(dt.Rows(0)("nTicketLines")))
    End Sub

    <Fact>
    Public Sub BillSendsTheOrderAndMarksItBilled()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim lstMsg = RunJob(Sub() f.btBill.PerformClick())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim nOdrHdrid As Integer = f._dtOdrHdr.Rows(0)("odrhdrid")
        Assert.NotEqual(0, nOdrHdrid)
        Assert.Equal(1, CInt(SqlValue(" SELECT odrhdrPntBill FROM TOdrHdr WHERE odrhdrid=@p0 ", nOdrHdrid)))
        Assert.Equal(1, CInt(SqlValue(" SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=@p0 ", nOdrHdrid)))
    End Sub

    ' The bill sends the order and reads it back (VOdrHdr, with its bill user); the cash then saves it.
    <Fact>
    Public Sub PaidOrderIsFinishedWithItsReceipt()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim szOrderNo As String = f._dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString
        Dim lstMsg = BillAndPayCash(f, "20")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam( _
            " SELECT h.odrhdrFinish, t.trnhdrRoundAmt, t.trnhdrPymRecvAmt FROM TOdrHdr h JOIN TTrnDtl d ON d.odrhdrid=h.odrhdrid JOIN TTrnHdr t ON t.trnhdrid=d.trnhdrid " & _
            " WHERE h.odrhdrOrderNo=@p0 ", szOrderNo).Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.True(CBool(dt.Rows(0)("odrhdrFinish")))
        Assert.Equal(13D, CDec(dt.Rows(0)("trnhdrRoundAmt")))
        Assert.Equal(20D, CDec(dt.Rows(0)("trnhdrPymRecvAmt")))
    End Sub

End Class