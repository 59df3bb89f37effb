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

    ' Table control > Split Table moves the picked quantity to an empty table; the screen stays on
    ' the order's own table.
    <Fact>
    Public Sub SplitTableMovesThePickedLinesAndKeepsTheTable()
        Dim f As frmOrder_Main_1 = TableWithTwoItems("mPosSplitTableTest", "5")
        Assert.Empty(RunJob(Sub() f.btBill.PerformClick()))
        Dim acts As New List(Of [Delegate])(FaultPosFnbTests.OpenTable("8"))
        acts.Add(Answer(Sub(d As dlgSplitBillList)
                            d.dgLV.CurrentCell = d.dgLV.Rows(0).Cells("odrdtlDesp1")
                            d.btQtyPlus.PerformClick()
                            d.OK_Button.PerformClick()
                        End Sub))
        Assert.Empty(RunJob(Sub() f.DoSplitTable(), acts.ToArray()))
        Assert.Equal(1D, CDec(SqlValue(" SELECT SUM(d.odrdtlQty) FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 ", "8")))
        Assert.Equal(1.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Assert.Equal("Table No: 5", f.lbTableNo.Text)
    End Sub

End Class
