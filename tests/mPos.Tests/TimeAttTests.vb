Imports Xunit
Imports mPos

' Time attendance (mPos -timeatt): frmTimeAttLog clocks the employee whose password is keyed on its
' number pad in or out (TTmAttLog), once per 12 hours for the same direction.
Public Class TimeAttTests

    Private Shared _bDB As Boolean = False

    Public Sub New()
        If Not _bDB Then UseNewDatabase("TimeAttTests")
        _bDB = True
    End Sub

    ' Shows the clock in or out screen and keys 1234 and enter on its pad; returns its message.
    Private Shared Function Punch(ByVal nType As clsTimeAtt.enumType) As String
        Using frm As New frmTimeAttLog With {._enumType = nType}
            frm.Show()
            For Each bt As Button In {frm.CtlPadNum1.bt01, frm.CtlPadNum1.bt02, frm.CtlPadNum1.bt03, frm.CtlPadNum1.bt04, frm.CtlPadNum1.btDot}
                bt.PerformClick()
            Next
            Return frm.lbMsg.Text
        End Using
    End Function

    <Fact>
    Public Sub PasswordClocksTheUserInOnceAndThenOut()
        Assert.Equal("Successful: admin", Punch(clsTimeAtt.enumType.TimeAttnClockIn))
        Assert.Equal("Error: Already Clock In", Punch(clsTimeAtt.enumType.TimeAttnClockIn))
        Assert.Equal("Successful: admin", Punch(clsTimeAtt.enumType.TimeAttnClockOut))

        Dim dt As DataTable = Sql("SELECT tmattLogType, tmattlogPunchType FROM VTmAttLog WHERE UserName=@p0 ORDER BY tmattlogid", "admin")
        Assert.Equal({1, 2}, dt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray())
        Assert.Equal(CInt(enumTmAttLogPunchType.TypePassword), CInt(dt.Rows(0)(1)))
    End Sub

End Class
