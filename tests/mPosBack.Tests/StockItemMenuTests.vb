' Adds an item through Stock Items, opened from the main window's menu in the retail-shop setup.
' It then right-clicks that item's row, checks that both context-menu entries are enabled and
' clicks Purchase History. The name the history dialog shows is copied to szShown inside the
' callback and checked once the main-window work has returned.
Imports Xunit

' The right-click menu of Stock Control > Stock Items (frmStoItmList), on an item its Add button adds.
Public Class StockItemMenuTests

    Public Sub New()
        UseDatabase("mPosBackStockItemMenuTest")
    End Sub

    <Fact>
    Public Sub PurchaseHistoryOpensForTheRightClickedItem()
        ' This stays Nothing if the history dialog never opens, so the last assert fails instead
        ' of passing on nothing.
        Dim szShown As String = Nothing
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(Sub(main)
                                                                Dim frm = MenuJobTests.Opened(Of frmStoItmList)(main, main.MnMainStockControlStockItems)
                                                                WhenShown(Of dlgStoItmInfo)(Sub(dlg)
                                                                                                dlg.txtName.Text = "Milo Tin"
                                                                                                dlg.txtSellPrice.Text = "4.20"
                                                                                                dlg.OK_Button.PerformClick()
                                                                                            End Sub, Sub() frm.btAdd.PerformClick())
                                                                ' The added row is found by name, not by position.
                                                                ' Single throws if the name is missing or listed
                                                                ' twice.
                                                                Dim nRow As Integer = frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("stoitmName").Value) = "Milo Tin").Index
                                                                RightClickCell(frm.dgLV, "stoitmName", nRow)
                                                                Assert.True(frm.cmsLV.Visible)
                                                                ' Both were greyed: Mono's grid raises no RowContextMenuStripNeeded.
                                                                Assert.True(frm.cmsPchHistory.Enabled)
                                                                Assert.True(frm.cmsAddImage.Enabled)
                                                                WhenShown(Of dlgStoItmHistoryInfo)(Sub(dlg) szShown = dlg.txtStoItmName.Text, Sub() frm.cmsPchHistory.PerformClick())
                                                                ' The menu is closed here so it does not stay open
                                                                ' when the main-window work ends.
                                                                frm.cmsLV.Close()
                                                            End Sub))
        Assert.Equal("Milo Tin", szShown)
    End Sub

End Class
