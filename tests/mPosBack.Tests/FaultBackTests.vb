Imports System.IO
Imports System.IO.Compression
Imports Xunit
Imports mPosBack

' Back-office jobs that failed on a new database, each through the
' screen or class its menu item opens, then read back.
Public Class FaultBackTests

    Private Shared _bMade As Boolean

    Public Sub New()
        UseDatabase("mPosFaultBackTest")
        If _bMade Then Return
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        _bMade = True
    End Sub

    <Fact>
    Public Sub DepositIsSavedWithItsCustomer()
        Assert.Equal(0, ShowAndAnswer(New dlgDpstInfo, Sub(dlg)
                                                           dlg.sluCust.EditValue = 1
                                                           dlg.txtDesp.Text = "Party"
                                                           dlg.txtAmt.Text = "50"
                                                           dlg.OK_Button.PerformClick()
                                                       End Sub))
        Dim nId As Integer = CInt(Query("SELECT dpsthdrid FROM TDpstHdr WHERE dpsthdrDescription=N'Party'").Rows(0)(0))
        ' Opened again, the deposit shows its customer.
        Dim oCst As Object = Nothing
        ShowAndAnswer(New dlgDpstInfo With {._dpsthdrid = nId, ._bchid = 0}, Sub(dlg) oCst = dlg.sluCust.EditValue)
        Assert.Equal(1, CInt(oCst))
    End Sub

    <Fact>
    Public Sub CategoryTypedInTheStockItemDialogIsMade()
        Using frm As New frmStoItmList
            frm.Show()
            WhenShown(Of dlgStoItmInfo)(Sub(dlg)
                                            dlg.txtName.Text = "Green Tea"
                                            dlg.cbCat.Focus()
                                            dlg.cbCat.Text = "Herbal"
                                            dlg.txtSellPrice.Focus()
                                            dlg.txtSellPrice.Text = "5"
                                            dlg.OK_Button.PerformClick()
                                        End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        ' The category is made active, with the colour the touch retail screen reads.
        Dim dr As DataRow = Query("SELECT c.stoitmCatActive, c.stoitmCatBackColor, c.stoitmCatForeColor FROM TStoItmAcc s JOIN TStoItmCat c ON c.stoitmCatid=s.stoitmCatid WHERE s.stoitmName=N'Green Tea' AND c.stoitmCatName=N'Herbal'").Rows(0)
        Assert.True(CBool(dr(0)))
        Assert.Equal(0, CInt(dr(1)))
        Assert.Equal(0, CInt(dr(2)))
    End Sub

    <Fact>
    Public Sub GivePointBringsEveryCustomerToTheDailyPoints()
        ' The point rate and the daily amount, as Advance Setting's Customer Point tab saves them (the tab is
        ' shown to a copy licensed with the Customer Point module, which the tests' unregistered copy is not).
        ExecSQL(" UPDATE TSyncCommon SET comMoney=2 WHERE comid=6; UPDATE TCommon SET comMoney=100 WHERE comid=149 ")
        Using frm As New frmCustInfo
            frm.Show()
            frm.btNew.PerformClick()
            frm.ctlCustInfo.txtName.Text = "Alice"
            Assert.Equal(0, AnswerMessageBoxes(Sub() frm.btSavePrint.PerformClick()))
        End Using
        Assert.Equal(0, ShowAndAnswer(New dlgCustPoint_GivePoint, Sub(dlg) dlg.btGenPoint.PerformClick()))
        Assert.Equal(50D, CDec(Query("SELECT SUM(p.cstpointDebit)-SUM(p.cstpointCredit) FROM TCstPoint p JOIN TCst c ON c.cstid=p.cstid WHERE c.cstName=N'Alice'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ExportToSQLAccountZipsTheDaysSales()
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        Assert.True(cChr.SaveOpen(Nothing, 0D, "", Nothing, mdConst.enumChrType.TypeOpen))
        AddSale(201, 1, Now, 1, 1, 2D, 3D, 1D, "SR", 0D, 0D, 1)
        Assert.Empty(MessagesOf(Sub() Assert.True(cChr.SaveCloseChr(Nothing, 6D, "", Nothing, mdConst.enumChrType.TypeClose, False))))
        ' The branch's accounts, as the head office's branch list brings them.
        ExecSQL(" UPDATE TBchInfo SET bchinfoDebtorCode=N'300-C001', bchinfoAccNo=N'500-000', bchinfoInvoiceAccNo=N'500-100', bchinfoPurchaseAccNo=N'600-000', bchinfoRndAdjCode=N'530-000', bchinfoProjNo=N'0' WHERE bchinfoid=0 ")
        PutPKZIPC() ' the export zips with it
        Dim szZip As String = Path.Combine(Path.GetTempPath(), "mPosFaultBackSQLACC.zip")
        File.Delete(szZip)

        Dim main As New frmMain
        mdMain.fMain = main
        main.Show()
        Dim lstMsg As List(Of String) = MessagesOf(Sub()
                                                       main.ExportToSQLAccountToolStripMenuItem.PerformClick()
                                                       Dim frm As frmPostAutoCount = Assert.IsType(Of frmPostAutoCount)(Assert.Single(main.MdiChildren))
                                                       frm.btGenerate.PerformClick()
                                                       frm.Close()
                                                   End Sub, SaveAs(szZip))
        AnswerMessageBoxes(Sub() main.Close())
        Assert.Equal({mdTools.mdGetLangString("Global", "GenerateCompleted", "")}, lstMsg)
        Using zip As ZipArchive = ZipFile.OpenRead(szZip)
            Dim xInv As XElement = XElement.Load(zip.Entries.Single(Function(e) e.Name.StartsWith("AR_IV.SO0" & Today.ToString("yyMMdd"))).Open())
            Assert.Equal(6D, CDec(xInv.<ROWDATA>.<ROW>.@DOCAMT))
            Assert.Equal("300-C001", xInv.<ROWDATA>.<ROW>.@CODE)
        End Using
    End Sub

    <Fact>
    Public Sub ChineseShowsTheLanguageStringsInChinese()
        ' Tools > Language > Chinese stores zh-CHS, which mdSetCulture makes the thread's culture; set here
        ' directly, as the stored choice is in the user's registry, which other programs here share.
        Dim oldCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("zh-CHS")
        Try
            Assert.Equal("找不到付款方式文件", mdTools.mdGetLangString("Global", "CannotFindPaymentMethodFile", ""))
            Assert.Equal("关闭", mdTools.mdGetLangString("resLang", "Close", ""))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
        Assert.Equal("Cannot find payment method file", mdTools.mdGetLangString("Global", "CannotFindPaymentMethodFile", ""))
    End Sub

End Class
