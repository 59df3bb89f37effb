Imports Xunit
Imports mPosBack

' The shop's receipt printer and cash drawer, as a user sets them in Advance Setting (dlgAdvSetting):
' each grid shows its columns on its tab, and the rows entered in it (not the blank ones) are saved in
' TPntInfo for the PC, and listed when the dialog is opened again.
Public Class PrinterSettingTests

    <Fact>
    Public Sub PrinterAndDrawerTypedOnTheirTabsAreSavedAndListedAgain()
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
                                         End Sub)
    End Sub

End Class
