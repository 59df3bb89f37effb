' Clicks each frmMain menu item on a fresh main window, drives the form or dialog it opens through
' that form's own buttons, and checks the grid or the database afterwards. OnMain, Opened and
' AsRetailShop are also used by other test classes: OnMain builds the window around a job and
' closes it, Opened clicks an item and returns the one MDI child it opened, and AsRetailShop
' switches the start-up type for the length of a job. The constructor seeds a stock item and
' stored report layouts once per process, so the print tests can check exactly which layouts each
' report offers. The class at the end runs a cashier shift with one cash sale and reads back the
' accounting file the export writes.
Imports Xunit

' The frmMain menu items: each clicked on the main window, as the admin uses it,
' and its form driven through its own buttons.
Public Class MenuJobTests

    ''' <summary>
    ''' Separate database, so the seeded layouts and sales do not mix with the member tests.
    ''' </summary>
    Private Const DBName As String = "mPosBackMenuJobTest"
    ''' <summary>
    ''' Shared across the per-test instances, like the merchant code in the member tests, so seeding
    ''' happens once per process.
    ''' </summary>
    Private Shared _bMade As Boolean

    Public Sub New()
        UseDatabase(DBName)
        If _bMade Then Return
        ' Stock item 1 is the item that the sales and the delivery order below refer to.
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        ' The commission, deposit and barcode types get two layouts each, and the sales and stock
        ' list types one each. Each print test expects exactly the pair of its own type, so a
        ' report that offered another type's layouts would fail.
        For Each lay In {Tuple.Create("Commission by staff", clsXmlSto.enumXmlStoType.TypeRptCommission), Tuple.Create("Commission by item", clsXmlSto.enumXmlStoType.TypeRptCommission),
                         Tuple.Create("Sales analysis", clsXmlSto.enumXmlStoType.TypeRptSalesItemReport), Tuple.Create("Deposit slip", clsXmlSto.enumXmlStoType.TypeRptDepositDetails),
                         Tuple.Create("Deposit card", clsXmlSto.enumXmlStoType.TypeRptDepositDetails), Tuple.Create("Label 40x30", clsXmlSto.enumXmlStoType.TypeRptBarcode),
                         Tuple.Create("Label 60x40", clsXmlSto.enumXmlStoType.TypeRptBarcode), Tuple.Create("Stock list", clsXmlSto.enumXmlStoType.TypeRptStockItemsList)}
            ' Each layout body is an empty report; only the name and the type matter to these
            ' tests.
            clsXmlSto.Save(lay.Item1, True, 0, 1, lay.Item2, "<XtraReport/>")
        Next
        ' Set only after every save succeeds, so a failure while seeding leaves the flag False and
        ' the next test seeds again.
        _bMade = True
    End Sub

    ' Runs job on the main window as mdMain makes it after the login, then closes the window.
    Friend Shared Sub OnMain(ByVal job As Action(Of frmMain))
        Dim main As New frmMain
        ' The global is replaced for every job, so the forms a job opens are tied to that job's
        ' own window.
        mdMain.fMain = main
        main.Show()
        Try
            job(main)
        Finally
            ' Closing in Finally runs even when an assertion fails, and any message box raised by
            ' the close is answered so it cannot block the run.
            AnswerMessageBoxes(Sub() main.Close())
        End Try
    End Sub

    ' Clicks the menu item; returns the window it opened in the main window, with its caption checked.
    Friend Shared Function Opened(Of T As Form)(ByVal main As frmMain, ByVal item As ToolStripMenuItem) As T
        item.PerformClick()
        ' Single fails when the click opened no window or more than one.
        Dim frm As T = Assert.IsType(Of T)(Assert.Single(main.MdiChildren))
        ' The caption must equal the menu text, which shows the click opened the window meant for
        ' that item.
        Assert.Equal(item.Text, frm.Text)
        Return frm
    End Function

    ' Stock control is offered to the retail shop types only (clsPkgCtrl.GetPkgVal); runs job as one.
    Friend Shared Sub AsRetailShop(ByVal job As Action)
        ' The old type is restored in Finally, so tests that run later keep the configured
        ' start-up type even if the job throws.
        Dim nOld As enumStartUpType = mdConst.gStartUpType
        mdConst.gStartUpType = enumStartUpType.POS_RetailBarcode
        Try
            job()
        Finally
            mdConst.gStartUpType = nOld
        End Try
    End Sub

    ' Searches, then clicks Print; returns the stored layouts the report offers to print through.
    Private Shared Function LayoutsOffered(ByVal btSch As Button, ByVal btPrint As Button) As String()
        ' Starts empty, so the function returns an empty array if the dialog lists no stored
        ' layouts.
        Dim names As String() = {}
        ' Names are sorted, so expected arrays are written in alphabetical order, "Commission by
        ' item" before "Commission by staff".
        WhenShown(Of dlgRptSelect)(Sub(d) names = d._dsXmlSto.TXmlSto.Select(Function(r) r.xmlstoName).OrderBy(Function(s) s).ToArray(),
                                   Sub()
                                       ' Nothing skips the search and prints from the form as it
                                       ' stands.
                                       If btSch IsNot Nothing Then btSch.PerformClick()
                                       btPrint.PerformClick()
                                   End Sub)
        Return names
    End Function

    <Fact>
    Public Sub CommissionReportPrintsThroughTheCommissionLayouts()
        ' A sale of last month, which the day's receipts leave out.
        AddSale(2, 1, Today.AddMonths(-1), 1, 1, 2D, 3D, 1D, "SR", 0D, 0.5D, 1)
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmSalesItemReport)(main, main.CommissionReportToolStripMenuItem)
                   ' The start date is moved back a month so that the search covers last month's
                   ' sale.
                   frm.dpFrom.Value = Today.AddMonths(-1)
                   ' The report opened from the commission menu offers only the commission
                   ' layouts, not the sales analysis layout of the same form.
                   Assert.Equal({"Commission by item", "Commission by staff"}, LayoutsOffered(frm.btSch, frm.btReportPrint))
               End Sub)
    End Sub

    <Fact>
    Public Sub DepositDetailsPrintThroughTheDetailLayouts()
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmAxisDpstList)(main, main.AxisDepositDetailsToolStripMenuItem)
                   Assert.Equal({"Deposit card", "Deposit slip"}, LayoutsOffered(frm.btSch, frm.btReportPrint))
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintBarcodePrintsTheStockItemsThroughTheLabelLayouts()
        ' Print Barcode belongs to stock control, so it is clicked while running as a retail shop.
        AsRetailShop(Sub() OnMain(Sub(main)
                                      Dim frm = Opened(Of frmStockItemsReport)(main, main.MnMainStockControlPrintBarcode)
                                      Assert.Equal({"Label 40x30", "Label 60x40"}, LayoutsOffered(frm.btSch, frm.btReportPrint))
                                  End Sub))
    End Sub

    <Fact>
    Public Sub StockCardsSummaryOpensTheStockCards()
        ' Opened carries the whole check: one window opened, and its caption matches the menu
        ' text.
        AsRetailShop(Sub() OnMain(Sub(main) Opened(Of frmStockTransList)(main, main.StockCardsSummarryTransactionToolStripMenuItem)))
    End Sub

    <Fact>
    Public Sub OrderTransactionListsTheDaysReceipts()
        ' Header id 1 is the receipt whose lines the SQL below updates.
        AddSale(1, 1, Now, 1, 1, 2D, 3D, 1D, "SR", 0D, 0D, 1)
        ' The POS names a line's (empty) property list too, as it saves every name: TDocName.
        ExecSQL(" INSERT INTO TDocName(docnameid,docName,bchid) VALUES(900,N'',0); UPDATE TTrnDtl SET trndtlDesp2id=900 WHERE trnhdrid=1 ")
        Dim rcps As New List(Of String)
        ' The rows are read inside the dialog handler, while the dialog and its list still exist.
        OnMain(Sub(main) WhenShown(Of dlgOrder_RptTransList)(Sub(d) rcps.AddRange(d.lcdtList.AsEnumerable().Select(Function(r) CStr(r("trnhdrRcpStr")))),
                                                            Sub() main.MnMainOrderTransaction.PerformClick()))
        ' Exactly one receipt: the day's single sale.
        Assert.Equal({"R00001"}, rcps)
    End Sub

    <Fact>
    Public Sub MemberAdjustmentAddsADepositToTheMembersAccount()
        OnMain(Sub(main) WhenShown(Of dlgCstPym)(Sub(d)
                                                     d.txtCstId.Text = "2"
                                                     d.cbPymType.SelectedItem = "Deposit"
                                                     d.txtAmt.Text = "50"
                                                     d.OK_Button.PerformClick()
                                                     ' A DialogResult of OK shows the dialog accepted the
                                                     ' input and closed as saved.
                                                     Assert.Equal(DialogResult.OK, d.DialogResult)
                                                 End Sub, Sub() main.MemberAdjustmentToolStripMenuItem.PerformClick()))
        ' The type is compared as its integer value because the column stores the enum as a
        ' number.
        Assert.Equal(50D, CDec(ExecSQL(" SELECT SUM(cstpymDeposit) FROM TCstPym WHERE cstid=2 AND cstpymType=@p0 ", CInt(mdConst.enumCstPymType.Deposit))))
    End Sub

    <Fact>
    Public Sub KitchenCategorySortingKeepsTheOrderForTheKitchenDisplay()
        ' Grill starts first (index 1) and Drinks second (index 2).
        ExecSQL(" INSERT INTO TMnKtnDtlCat(mnktndtlcatid,mnktndtlcatName,mnktndtlcatIndex) VALUES(1,N'Grill',1),(2,N'Drinks',2) ")
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmSortOrder)(main, main.MnMainKtnCatSorting)
                   ' Row 1 is Drinks, so moving it up should swap the two indexes.
                   frm.dgLV.CurrentCell = frm.dgLV.Rows(1).Cells("mnktndtlcatName")
                   frm.btUp.PerformClick()
                   ' Closing asks whether to save the new order; Yes saves it.
                   Using tmrYes As New Timer With {.Interval = 200}
                       ' Close blocks while its prompt is modal, so a timer answers it: every 200
                       ' ms it sets Yes on each visible message box form, found by its type name.
                       AddHandler tmrYes.Tick, Sub()
                                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible).ToArray()
                                                       f.DialogResult = DialogResult.Yes
                                                   Next
                                               End Sub
                       tmrYes.Start()
                       ' Close runs inside the Using block so the timer is still alive while the
                       ' prompt is open; the timer is disposed once Close returns.
                       frm.Close()
                   End Using
               End Sub)
        ' Drinks is now 1 and Grill 2, read from the table, so the swap was saved and not only
        ' shown.
        Assert.Equal(1, CInt(ExecSQL(" SELECT mnktndtlcatIndex FROM TMnKtnDtlCat WHERE mnktndtlcatName=N'Drinks' ")))
        Assert.Equal(2, CInt(ExecSQL(" SELECT mnktndtlcatIndex FROM TMnKtnDtlCat WHERE mnktndtlcatName=N'Grill' ")))
    End Sub

    <Fact>
    Public Sub GSTCodeListingAddsACode()
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmGSTAccList)(main, main.GSTCodeListingToolStripMenuItem)
                   WhenShown(Of dlgGSTAccInfo)(Sub(d)
                                                   d.txtCode.Text = "SR"
                                                   d.txtPercentage.Text = "6"
                                                   d.btOK.PerformClick()
                                               End Sub, Sub() frm.btAdd.PerformClick())
                   ' The grid is bound to a DataTable, so the new code is read from the bound rows
                   ' rather than from the cells.
                   Dim r As DataRow = Assert.Single(CType(frm.dgLV.DataSource, DataTable).Rows.Cast(Of DataRow))
                   Assert.Equal("SR", r("gstaccCode"))
                   Assert.Equal(6.0, CDbl(r("gstaccPercent")))
               End Sub)
    End Sub

    <Fact>
    Public Sub RepaymentListingAddsARepaymentWithItsBalance()
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmCustRepaymentList)(main, main.RepaymentListingToolStripMenuItem)
                   WhenShown(Of dlgCustRepayment)(Sub(d)
                                                      d.txtCustomer.Text = "Alice"
                                                      d.txtRcpNo.Text = "R00009"
                                                      d.txTtlAmt.Text = "100"
                                                      d.txtRepayAmt.Text = "40"
                                                      d.btOK.PerformClick()
                                                  End Sub, Sub() frm.btAdd.PerformClick())
                   Dim r As DataRow = Assert.Single(CType(frm.dgLV.DataSource, DataTable).Rows.Cast(Of DataRow))
                   Assert.Equal("R00009", r("repymRcpStr"))
                   ' The balance is the total less the repayment: 100 - 40 = 60.
                   Assert.Equal(60D, CDec(r("repymBalAmt")))
               End Sub)
    End Sub

    <Fact>
    Public Sub DOTransferListingReceivesTheDeliveryOrder()
        ' A delivery order the head office (9999) issued to this branch (0), as the sync brings it; the
        ' head office is the branch's supplier of its goods.
        ExecSQL(" INSERT INTO TCstSpr(cstsprid,cstsprName,cstsprDisp,cstsprIsCst,cstsprActive,bchid) VALUES(9999,N'HQ',N'HQ',0,1,0) ")
        ' The header names the head office as dotrnhdrBchid and this branch as bchid, is not yet
        ' accepted (0), and totals 10.
        ExecSQL(" INSERT INTO TDOTrnHdr(dotrnhdrRefDocNo,dotrnhdrRefNo,dotrnhdrDocDate,dotrnhdrDateCreated,dotrnhdrBchid,bchid,dotrnhdrType,dotrnhdrAmt,dotrnhdrIsAccept,dotrnhdrMemo,dotrnhdrRounding) " &
                " VALUES(N'DO0001',N'',GETDATE(),GETDATE(),9999,0,1,10,0,N'',0) ")
        ' One line: 10 units of stock item 1 at 1 each, matching the header's total of 10.
        ExecSQL(" INSERT INTO TDOTrnDtl(dotrndtlid,dotrnhdrRefDocNo,dotrndtlIndex,stoitmid,dotrndtlItemName,dotrndtlQty,dotrndtlUnitAmt,dotrndtlLineAmt,dotrndtlOrgLineAmt,dotrndtlUomRate,dotrndtlUnitName,dotrndtlType,bchid) " &
                " VALUES(1,N'DO0001',1,1,N'Tea',10,1,10,10,1,N'',1,0) ")
        OnMain(Sub(main)
                   Dim frm = Opened(Of frmDOTrnList)(main, main.DOTransferListingToolStripMenuItem)
                   Assert.Equal("DO0001", Assert.Single(CType(frm.dgLV.DataSource, DataTable).Rows.Cast(Of DataRow))("dotrnhdrRefDocNo"))
                   frm.dgLV.CurrentCell = frm.dgLV.Rows(0).Cells("dotrnhdrRefDocNo")
                   ' View opens the goods receive dialog for the current order, and OK accepts it.
                   WhenShown(Of dlgGdRcvInfo)(Sub(d) d.OK_Button.PerformClick(), Sub() frm.btView.PerformClick())
               End Sub)
        ' Accepting sets the header's flag and records the 10 units as stock transactions for item
        ' 1.
        Assert.True(CBool(ExecSQL(" SELECT dotrnhdrIsAccept FROM TDOTrnHdr WHERE dotrnhdrRefDocNo=N'DO0001' ")))
        Assert.Equal(10.0, CDbl(ExecSQL(" SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=1 ")))
    End Sub

    <Fact>
    Public Sub ReportMaintenanceDeletesAStoredLayoutOfAnyReport()
        ' Counted before the dialog opens, so the check depends on the layouts actually present,
        ' not on a fixed number.
        Dim nCount As Integer = CInt(ExecSQL(" SELECT COUNT(*) FROM TXmlSto "))
        OnMain(Sub(main) WhenShown(Of dlgRptSelect)(Sub(d)
                                                        Assert.Equal(nCount, d.gvList.DataRowCount)
                                                        ' The handle is taken from the row's index in the
                                                        ' dataset table, which matches the grid row only
                                                        ' while the grid shows those rows in table order.
                                                        d.gvList.FocusedRowHandle = d._dsXmlSto.TXmlSto.Rows.IndexOf(d._dsXmlSto.TXmlSto.First(Function(r) r.xmlstoName = "Stock list"))
                                                        d.btDel.PerformClick()
                                                        d.OK_Button.PerformClick()
                                                    End Sub, Sub() main.ReportMaintainanceToolStripMenuItem.PerformClick()))
        ' Exactly one layout is gone, and it is the one named Stock list.
        Assert.Equal(nCount - 1, CInt(ExecSQL(" SELECT COUNT(*) FROM TXmlSto ")))
        Assert.Equal(0, CInt(ExecSQL(" SELECT COUNT(*) FROM TXmlSto WHERE xmlstoName=N'Stock list' ")))
    End Sub

    ' A customer as Customer Info adds one; returns its id.
    Friend Shared Function AddCustomer(ByVal szName As String) As Integer
        ' Using disposes the form once the customer is saved.
        Using frmCst As New frmCustInfo
            frmCst.Show()
            ' New clears the form for a new customer before the name is typed.
            frmCst.btNew.PerformClick()
            frmCst.ctlCustInfo.txtName.Text = szName
            AnswerMessageBoxes(Sub() frmCst.btSavePrint.PerformClick())
        End Using
        ' Looked up by name, so the name passed in must not already belong to another customer in
        ' this database.
        Return CInt(ExecSQL(" SELECT cstid FROM TCst WHERE cstName=@p0 ", szName))
    End Function

    <Fact>
    Public Sub MemberBalanceListsTheDepositUnderTheMembersName()
        Dim nCstid As Integer = AddCustomer("Mei Ling")
        Dim dt As DataTable = Nothing
        OnMain(Sub(main)
                   WhenShown(Of dlgCstPym)(Sub(d)
                                               d.txtCstId.Text = CStr(nCstid)
                                               d.cbPymType.SelectedItem = "Deposit"
                                               d.txtAmt.Text = "80"
                                               d.OK_Button.PerformClick()
                                               ' The first deposit of the shop too closes the dialog as saved.
                                               Assert.Equal(DialogResult.OK, d.DialogResult)
                                           End Sub, Sub() main.MemberAdjustmentToolStripMenuItem.PerformClick())
                   main.BalanceToolStripMenuItem.PerformClick()
                   Dim frm = Assert.IsType(Of frmMemberBalance)(main.ActiveMdiChild)
                   frm.btSch.PerformClick()
                   ' Copied so the rows can still be read after OnMain closes the window and its
                   ' grid.
                   dt = CType(frm.gcList.DataSource, DataTable).Copy()
               End Sub)
        ' Other customers may also have balances; only this customer's row is checked.
        Dim dr As DataRow = dt.AsEnumerable().Single(Function(r) CInt(r("cstid")) = nCstid)
        Assert.Equal("Mei Ling", dr("CstName").ToString)
        ' The balance is the single deposit of 80.
        Assert.Equal(80D, CDec(dr("Balance")))
    End Sub

    <Fact>
    Public Sub InvestorBonusIsAddedEditedThenGenerated()
        AddCustomer("Ong Investor")
        Dim szName As String = ""
        Dim dtBal As DataTable = Nothing
        OnMain(Sub(main)
                   main.IBInfoToolStripMenuItem.PerformClick()
                   Dim frm = Assert.IsType(Of frmC2B_IbInfoList)(Assert.Single(main.MdiChildren))
                   WhenShown(Of dlgC2B_IbInfo)(Sub(d)
                                                   ' The customer picker opens from inside the investor
                                                   ' dialog, so its WhenShown is nested in the outer
                                                   ' handler.
                                                   WhenShown(Of dlgCstListSel)(Sub(s)
                                                                                   s.txtSch.Text = "Ong Investor"
                                                                                   s.btSearch.PerformClick()
                                                                                   ' The search by name leaves the wanted customer as
                                                                                   ' the first row.
                                                                                   s.dgLV.Rows(0).Selected = True
                                                                                   s.OK_Button.PerformClick()
                                                                               End Sub, Sub() d.btSelCst.PerformClick())
                                                   d.txtShare.Text = "500"
                                                   d.btOK.PerformClick()
                                               End Sub, Sub() frm.btAdd.PerformClick())
                   frm.gvList.FocusedRowHandle = 0
                   Assert.Equal(0, WhenShown(Of dlgC2B_IbInfo)(Sub(d)
                                                                   ' Captured before editing, to prove the edit dialog
                                                                   ' loads the saved name and the share of 500.
                                                                   szName = d.txtName.Text & "|" & d.txtShare.Text
                                                                   d.txtShare.Text = "600"
                                                                   d.btOK.PerformClick()
                                                               End Sub, Sub() frm.btEdit.PerformClick()))
                   WhenShown(Of dlgC2B_IbGenBonus)(Sub(d) d.btGenPoint.PerformClick(), Sub() main.IBGenerateBonusToolStripMenuItem.PerformClick())
                   main.IBBalanceListToolStripMenuItem.PerformClick()
                   Dim frmBal = Assert.IsType(Of frmC2B_IbBalanceList)(main.ActiveMdiChild)
                   Assert.Equal(0, AnswerMessages(Sub() frmBal.btSch.PerformClick(), DialogResult.OK))
                   ' Copied for the same reason as the member balance rows: the window is closed
                   ' when OnMain returns.
                   dtBal = CType(frmBal.gcList.DataSource, DataTable).Copy()
               End Sub)
        Dim drBal As DataRow = Assert.Single(dtBal.Rows.Cast(Of DataRow))
        Assert.Equal("Ong Investor", drBal("cstName"))
        ' A balance of 600 matches the edited share, so the bonus was generated after the edit,
        ' from 600 and not 500.
        Assert.Equal(600D, CDec(drBal("Balance")))
        Assert.Equal("Ong Investor|500", szName)
        ' The join on both cstid and bchid ties the investor to its customer within the same
        ' branch.
        Assert.Equal(600D, CDec(ExecSQL(" SELECT i.ibinfoShare FROM TIbInfo i JOIN TCst c ON c.cstid=i.cstid AND c.bchid=i.bchid WHERE c.cstName=N'Ong Investor' ")))
    End Sub

End Class

' Account > Export To Auto Count: a day's cash sale, between the cashier's opening and closing,
' exported to the AutoCount file through the data file dsAutoCount.xsd the program ships.
Public Class AutoCountExportTests

    <Fact>
    Public Sub ExportWritesTheDaysCashSalesToTheFile()
        ' This test uses its own database, separate from the menu tests.
        UseDatabase("mPosBackAutoCountTest")
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        ' The branch's accounts, as the head office's branch list brings them.
        ExecSQL(" UPDATE TBchInfo SET bchinfoDebtorCode=N'300-C001', bchinfoAccNo=N'500-000', bchinfoProjNo=N'0' WHERE bchinfoid=0 ")
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        ' A shift is opened before the sale, so the close that follows covers it.
        Assert.True(cChr.SaveOpen(Nothing, 0D, "", Nothing, mdConst.enumChrType.TypeOpen))
        AddSale(1, 1, Now, 1, 1, 2D, 3D, 1D, "SR", 0D, 0D, 1)
        ' Closing with 6 counted must raise no message; 6 is also the amount the invoice and the
        ' payment must show.
        Assert.Empty(MessagesOf(Sub() Assert.True(cChr.SaveCloseChr(Nothing, 6D, "", Nothing, mdConst.enumChrType.TypeClose, False))))
        ' The payment methods file the program ships, in the work folder as start.sh puts it there.
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmPostAutoCount).Assembly.Location), "PaymentMethod.txt"), clsCommon.GetTmpFolder() & "PaymentMethod.txt", True)
        ' The program reads the data file from the folder it is started in, its own (start.sh).
        Dim szOldDir As String = Environment.CurrentDirectory
        ' The working folder is changed for the export only and set back right after.
        Environment.CurrentDirectory = IO.Path.GetDirectoryName(GetType(frmPostAutoCount).Assembly.Location)
        Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "AutoCountExportTest.xml")
        ' Deleted first, so the file loaded below can only be the one this export wrote.
        IO.File.Delete(szFile)

        ' The form type chooses this export format for the frmPostAutoCount form.
        Dim frm As New frmPostAutoCount With {._nFormType = frmPostAutoCount.enumFormType.AutoCount}
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btGenerate.PerformClick()
                                    frm.btExport.PerformClick()
                                    frm.Close()
                                End Sub, SaveAs(szFile)))
        Environment.CurrentDirectory = szOldDir
        Dim doc As XDocument = XDocument.Load(szFile)
        Assert.Equal("AutoCount", doc.Root.Name.LocalName)
        Assert.Empty(doc.Descendants("zAutoCountz"))
        Dim inv As XElement = Assert.Single(doc.Root.Elements("ARInvoice"))
        ' The invoice number is "SO0" followed by today's date as yyMMdd.
        Assert.Equal("SO0" & Today.ToString("yyMMdd"), inv.Element("DocNo").Value)
        Assert.Equal("300-C001", inv.Element("DebtorCode").Value)
        Dim dtl As XElement = Assert.Single(inv.Elements("Detail"))
        Assert.Equal("500-000", dtl.Element("AccNo").Value)
        ' The single detail line and the single cash payment both carry the whole 6 of the day.
        Assert.Equal(6D, CDec(dtl.Element("Amount").Value))
        Dim pym As XElement = Assert.Single(doc.Root.Element("ARPayment").Elements("Detail"))
        Assert.Equal("Cash", pym.Element("PaymentMethod").Value)
        Assert.Equal(6D, CDec(pym.Element("PaymentAmt").Value))
    End Sub

End Class
