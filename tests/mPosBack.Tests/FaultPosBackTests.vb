Imports Xunit

' The back office's own starts of the kitchen display (mPosBack -kitchen) and the time clock
' (mPosBack -timeatt): mdMain makes the form and runs it as the program's main form.
Public Class FaultPosBackTests

    Public Sub New()
        UseDatabase("mPosFaultPosBack")
    End Sub

    ' Runs the start (a Private Sub of mdMain) as Main does for its argument.
    Private Shared Sub RunStart(ByVal szStart As String)
        GetType(mdMain).GetMethod(szStart, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub KitchenStartRunsTheKitchenDisplay()
        Dim nShown As Integer = 0
        WhenShown(Of frmKtnMain)(Sub(f)
                                     nShown += 1
                                     Assert.Same(mdMain.fMain, f)
                                     f.btNext.PerformClick()
                                 End Sub, Sub() RunStart("DoMainKitchen"))
        Assert.Equal(1, nShown)
    End Sub

    <Fact>
    Public Sub TimeAttStartClocksTheUserIn()
        Dim szMsg As String = Nothing
        WhenShown(Of dlgTimeAttSel)(Sub(d) d.btClockIn.PerformClick(),
                                    Sub() WhenShown(Of frmTimeAttLog)(Sub(f)
                                                                          For Each bt As Button In {f.CtlPadNum1.bt01, f.CtlPadNum1.bt02, f.CtlPadNum1.bt03, f.CtlPadNum1.bt04, f.CtlPadNum1.btDot}
                                                                              bt.PerformClick()
                                                                          Next
                                                                          szMsg = f.lbMsg.Text
                                                                      End Sub, Sub() RunStart("DoMainTimeAtt")))
        Assert.Equal("Successful: admin", szMsg)
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TTmAttLog WHERE tmattLogType=1").Rows(0)(0)))
    End Sub

End Class
