Imports Xunit
Imports mPosBack

' The shop's receipt printer and cash drawer, as a user sets them in Advance Setting (dlgAdvSetting):
' each grid shows its columns on its tab, and the rows entered in it (not the blank ones) are saved in
' TPntInfo for the PC, and listed when the dialog is opened again, where a listed row edited and a row
' added, each ended with Enter or Tab, are saved too.
Public Class PrinterSettingTests

    <Fact>
    Public Sub PrinterAndDrawerTypedOnTheirTabsAreSavedListedAgainAndEdited()
        UseDatabase("mPosBackPrintSetting")
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             dlg.txtDocPrefixRcp.Text = "R"
                                             dlg.txtDocPrefixDeposit.Text = "D"
                                             dlg.txtDocPrefixReturnSales.Text = "C"
                                             For Each dg As DataGridView In {dlg.dgRcpPnt, dlg.dgDrw}
                                                 Dim ctl As Control = dg
                                                 Do Until TypeOf ctl Is TabPage
                                                     ctl = ctl.Parent
                                                 Loop
                                                 dlg.TabMain.SelectedTab = CType(ctl, TabPage)
                                                 Application.DoEvents()
                                                 Assert.True(dg.Columns.Contains("piDevName"), dg.Name)
                                             Next
                                             ' A blank row too, as Mono's grid adds one when typing starts in its new row.
                                             AddGridRow(dlg.dgRcpPnt, Nothing, Nothing, Nothing)
                                             AddGridRow(dlg.dgRcpPnt, Environment.MachineName, "PDF", "")
                                             AddGridRow(dlg.dgDrw, Environment.MachineName, "PDF", "27,112,0,25,250", False)
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        Dim dt As DataTable = Query("SELECT piType, piPCName, piDevName, piCmd FROM TPntInfo ORDER BY piType")
        Assert.Equal({"1 " & Environment.MachineName & " PDF", "2 " & Environment.MachineName & " PDF 27,112,0,25,250"},
                     dt.AsEnumerable().Select(Function(r) String.Join(" ", r.ItemArray.Where(Function(v) Not IsDBNull(v) AndAlso CStr(v) <> ""))))
        ' Opened again, each grid lists its row above the new one.
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             For Each dg As DataGridView In {dlg.dgRcpPnt, dlg.dgDrw}
                                                 Assert.Equal({Environment.MachineName & " PDF"}, dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("piPCName").Value & " " & r.Cells("piDevName").Value))
                                             Next
                                             ' The listed printer's card machine port typed and Enter, which moves into the new row, same column;
                                             ' a printer added there (Tab, Enter), then the listed one's printer name typed and Enter, and the
                                             ' added one's port typed and Enter, OK in the new row after it. Opened again, the grid lists both.
                                             dlg.TabMain.SelectedTab = CType(dlg.dgRcpPnt.Parent, TabPage)
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, 0, "piCCPort", "COM3")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Enter)
                                             Assert.Same(dlg.dgRcpPnt.Rows(dlg.dgRcpPnt.NewRowIndex).Cells("piCCPort"), dlg.dgRcpPnt.CurrentCell)
                                             SetupListTests.ClickCell(dlg.dgRcpPnt, dlg.dgRcpPnt.NewRowIndex, "piPCName")
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, dlg.dgRcpPnt.CurrentCell.RowIndex, "piPCName", "till2")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Tab)
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, dlg.dgRcpPnt.CurrentCell.RowIndex, dlg.dgRcpPnt.CurrentCell.OwningColumn.Name, "PDF")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Enter)
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, 0, "piDevName", "PDF2")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Enter)
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, 1, "piCCPort", "COM4")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Enter)
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             Assert.Equal({Environment.MachineName & " PDF2 COM3", "till2 PDF COM4"}, dlg.dgRcpPnt.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) (r.Cells("piPCName").Value & " " & r.Cells("piDevName").Value & " " & r.Cells("piCCPort").Value).Trim()))
                                         End Sub)
    End Sub

    <Fact>
    Public Sub LastOfTwoPrintersIsDeleted()
        UseDatabase("mPosBackPrintDelete")
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             dlg.txtDocPrefixRcp.Text = "R"
                                             dlg.txtDocPrefixDeposit.Text = "D"
                                             dlg.txtDocPrefixReturnSales.Text = "C"
                                             AddGridRow(dlg.dgRcpPnt, "vm", "PDF", "")
                                             AddGridRow(dlg.dgRcpPnt, "till2", "PDF", "")
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        ' Opened again, till2 clicked, Delete and OK.
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             dlg.TabMain.SelectedTab = CType(dlg.dgRcpPnt.Parent, TabPage)
                                             SetupListTests.ClickCell(dlg.dgRcpPnt, 1, "piPCName")
                                             dlg.btPntDel.PerformClick()
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        Assert.Equal({"vm"}, Query("SELECT piPCName FROM TPntInfo WHERE piType=1").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub PrinterTypedIntoTheFirstRowAfterItsComputerNameIsSavedWithIt()
        ' A new shop: vm typed into the clicked new row (Mono's grid makes it current under a blank row of its own),
        ' then the first row's printer cell clicked, PDF typed, Enter and OK: one printer, not vm and PDF apart.
        UseDatabase("mPosBackPrintFirstRow")
        ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                             dlg.txtDocPrefixRcp.Text = "R"
                                             dlg.txtDocPrefixDeposit.Text = "D"
                                             dlg.txtDocPrefixReturnSales.Text = "C"
                                             dlg.TabMain.SelectedTab = CType(dlg.dgRcpPnt.Parent, TabPage)
                                             SetupListTests.ClickCell(dlg.dgRcpPnt, dlg.dgRcpPnt.NewRowIndex, "piPCName")
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, dlg.dgRcpPnt.CurrentCell.RowIndex, "piPCName", "vm")
                                             SetupListTests.ClickCell(dlg.dgRcpPnt, 0, "piDevName")
                                             Application.DoEvents()
                                             SetupListTests.TypeInto(dlg.dgRcpPnt, dlg.dgRcpPnt.CurrentCell.RowIndex, "piDevName", "PDF")
                                             SetupListTests.PressKey(dlg.dgRcpPnt, Keys.Enter)
                                             dlg.OK_Button.PerformClick()
                                         End Sub)
        Assert.Equal({"vm PDF"}, Query("SELECT piPCName, piDevName FROM TPntInfo WHERE piType=1").AsEnumerable().Select(Function(r) r(0) & " " & r(1)))
    End Sub

End Class
