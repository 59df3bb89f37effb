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

End Class
