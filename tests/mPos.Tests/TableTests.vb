Imports Xunit
Imports mPos

' Table jobs of the F&B screen. Queue number (Pop-up btQueueNo → DoQueue): dlgOrder_Queue issues the
' next number of the business day (TCommon comidQNo), dine-in or take-away.
Public Class TableTests

    Private Shared _bDB As Boolean = False

    Public Sub New()
        If Not _bDB Then UseNewDatabase("TableTests")
        _bDB = True
    End Sub

    ' A new queue order: the dialog offers the next number; take-away or dine-in, then OK.
    Private Shared Function NewQueueNo(ByVal bTakeAway As Boolean) As String
        Using dlg As New dlgOrder_Queue With {._szTableNo = ""}
            RunJob(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog()),
                   Answer(Sub(d As dlgOrder_Queue)
                              If bTakeAway Then d.btTakeAway.PerformClick()
                              d.btOK.PerformClick()
                          End Sub))
            Return dlg._szTableNo
        End Using
    End Function

    <Fact>
    Public Sub QueueNumbersCountUpWithinTheDayAndRestartOnTheNext()
        mdConst.gnQueueNoType = mdConst.enumQueueNoType.Auto
        Assert.Equal("1", NewQueueNo(False))
        Assert.Equal("TA2", NewQueueNo(True))

        Sql("UPDATE TCommon SET comDateTime=@p0 WHERE comid=@p1", Today.AddDays(-2), CInt(mdConst.enumComID.comidQNo))
        Assert.Equal("1", NewQueueNo(False))
    End Sub

    ' Table 5 with two Nasi Lemak, billed; Table control > Split moves one to the empty table 8.
    Private Shared Function SplitOneToTable8(ByVal szDBName As String) As frmOrder_Main_1
        Dim f As frmOrder_Main_1 = TableWithTwoItems(szDBName, "5")
        SplitToTable8(f, 0)
        Return f
    End Function

    ' The order billed; Table control > Split moves one of line nRow's items to the empty table 8.
    Private Shared Sub SplitToTable8(ByVal f As frmOrder_Main_1, ByVal nRow As Integer)
        Assert.Empty(RunJob(Sub() f.btBill.PerformClick()))
        Dim acts As New List(Of [Delegate])(FaultPosFnbTests.OpenTable("8"))
        acts.Add(Answer(Sub(d As dlgSplitBillList)
                            d.dgLV.CurrentCell = d.dgLV.Rows(nRow).Cells("odrdtlDesp1")
                            d.btQtyPlus.PerformClick()
                            d.OK_Button.PerformClick()
                        End Sub))
        Assert.Empty(RunJob(Sub() f.DoSplitTable(), acts.ToArray()))
    End Sub

    ' The split moves the picked quantity; the screen stays on the order's own table.
    <Fact>
    Public Sub SplitTableMovesThePickedLinesAndKeepsTheTable()
        Dim f As frmOrder_Main_1 = SplitOneToTable8("mPosSplitTableTest")
        Assert.Equal(1D, CDec(SqlValue(" SELECT SUM(d.odrdtlQty) FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 ", "8")))
        Assert.Equal(1.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Assert.Equal("Table No: 5", f.lbTableNo.Text)
    End Sub

    ' After the split each table holds the amount of what it holds: Report > Order List totals
    ' the open tables at 13.00, as before the split.
    <Fact>
    Public Sub SplitTableKeepsTheOpenTotal()
        Dim f As frmOrder_Main_1 = SplitOneToTable8("mPosSplitAmountTest")
        Dim szTotal As String = ""
        Assert.Empty(RunJob(Sub() f.DoRptOrderList(), Answer(Sub(d As dlgRptOrderList)
                                                                szTotal = d.txtHdrTotal.Text
                                                                d.Close()
                                                            End Sub)))
        Assert.Equal("13.00", szTotal)
    End Sub

    ' Table 5 with two Nasi Lemak and two Roti, billed; one Roti is split to table 8. The Roti
    ' left on table 5 keeps its own line index, apart from the Nasi Lemak's.
    <Fact>
    Public Sub SplitTableLeavesTheRestOfTheLineWithItsOwnIndex()
        Dim f As frmOrder_Main_1 = TableWithTwoItems("mPosSplitIndexTest", "5")
        AddStockItem("9555005", "Roti", 2D)
        f.txtBarcode.Text = "9555005+2"
        f.btFormReturn.PerformClick()
        SplitToTable8(f, 1)
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT d.odrdtlIndex, d.odrdtlQty FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 ", "5").Tables(0)
        Assert.Equal({2.0, 1.0}, dt.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("odrdtlQty"))).OrderByDescending(Function(q) q).ToArray())
        Assert.Equal(2, dt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("odrdtlIndex"))).Distinct().Count())
    End Sub

End Class
