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

    <Fact>
    Public Sub MenuItemsSavedAndNewAreListedUnderTheirOwnNames()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnPrice}, Sub(dlg)
                                                                                                        dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells(dlg.dgLV.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index).Selected = True
                                                                                                        WhenShown(Of dlgMnPriceEdit)(Sub(d)
                                                                                                                                         d.txtName.Text = "Biasa"
                                                                                                                                         d.OK_Button.PerformClick()
                                                                                                                                     End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                        ShowBoundRows(dlg.dgLV)
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        Dim items = {Tuple.Create("Mee Rebus", 6D), Tuple.Create("Soto Ayam", 7D), Tuple.Create("Roti Jala", 5D)}
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        dlgMap.lcdtList.Select("mnPriceName='Biasa'")(0)("Active") = True
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                           For i As Integer = 0 To 2
                                               dlg.txtName.Text = items(i).Item1
                                               EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", items(i).Item2.ToString())
                                               If i < 2 Then AnswerMessageBoxes(Sub() dlg.btSaveAndNew.PerformClick()) Else dlg.OK_Button.PerformClick()
                                           Next
                                       End Sub, Sub() frm.btAdd.PerformClick())
            Dim lstShown = frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) Tuple.Create(CStr(r.Cells("mnitmName").Value), CStr(r.Cells("DefaultPrice").FormattedValue))).ToList()
            For Each it In items
                Assert.Contains(Tuple.Create(it.Item1, it.Item2.ToString("#,##0.00")), lstShown)
            Next
        End Using
        For Each it In items
            Assert.Equal(it.Item1, Query("SELECT mnitmRcpName FROM TMnItem WHERE mnitmName=@p0", it.Item1).Rows(0)(0))
        Next
    End Sub

End Class
