Imports Xunit

' Lists and report grids of the back office under Mono: what each window shows of the rows entered
' through its own screens, read from the grid the user sees.
Public Class ReportGridTests

    Public Sub New()
        UseDatabase("mPosBackGridsTest")
    End Sub

    <Fact>
    Public Sub SalesAnalysisShowsItsColumnsUnderCaptions()
        Dim frm As New frmSalesItemReport
        Dim lstCaption As New List(Of String)
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    lstCaption.AddRange(frm.gvList.VisibleColumns.Select(Function(c) c.Caption))
                                    frm.Close()
                                End Sub))
        Assert.Subset(New HashSet(Of String)(lstCaption), New HashSet(Of String)({"Date", "Receipt No", "Code", "Description", "Qty", "Price", "Net Amount", "Commission"}))
        Assert.DoesNotContain("trnhdrRcpStr", lstCaption)
        Assert.InRange(lstCaption.Count, 15, 25)
    End Sub

End Class
