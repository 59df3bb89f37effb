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

    <Fact>
    Public Sub StockAdjustmentMenusOpenTheListsOfTheirDocuments()
        MenuJobTests.AsRetailShop(Sub()
                                      Dim nId As Integer = StockTests.NewStockItem("Milo Kotak", 12D)
                                      MenuJobTests.OnMain(Sub(main)
                                                              ' By Details lists the adjustments entered line by line.
                                                              MenuJobTests.Opened(Of frmStoAdjustList)(main, main.MnMainStockControlStockAdjustmentByDetails).Close()
                                                              WhenShown(Of dlgStoAdj)(Sub(dlg)
                                                                                          EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nId).Index, "QtyNew", "10")
                                                                                          dlg.btOK.PerformClick()
                                                                                      End Sub, Sub() main.MnMainStockControlStockAdjustment.PerformClick())
                                                              Dim frm = MenuJobTests.Opened(Of frmStoAdjList)(main, main.MnMainStockControlStockAdjustmentList)
                                                              ' The newest adjustment comes first, and its lines below it.
                                                              Assert.Equal("admin", frm.lcdtList.Rows(0)("Creator"))
                                                              Dim dr As DataRow = Assert.Single(frm._dtDtl.Rows.Cast(Of DataRow))
                                                              Assert.Equal({"Drinks", "Milo Kotak"}, {dr("stoitmCatName"), dr("stoitmName")})
                                                              Assert.Equal(-2D, CDec(dr("StoTransQty")))
                                                          End Sub)
                                  End Sub)
    End Sub

End Class
