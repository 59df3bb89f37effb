Imports Xunit
Imports mPos

' Deposits at the POS: the Deposit button (DoDeposit/DoNewDeposit) opens dlgCstDpstInfo for the
' customer of the order; OK takes the payment in dlgOrder_CashRecv and saves a deposit receipt.
Public Class DepositTests

    Private Shared _bDB As Boolean = False

    Public Sub New()
        If Not _bDB Then UseNewDatabase("DepositTests")
        _bDB = True
    End Sub

    ' The order's empty transaction header, as the order screen makes it.
    Private Shared Function NewTrnHdr() As DataTable
        Dim dtOdrDtl As New DataTable, dtRowVer As New DataTable, dtOdrHdr As New DataTable, dtTrnHdr As New DataTable
        clsMain.InitListItem(dtOdrDtl, dtRowVer, dtOdrHdr, dtTrnHdr)
        dtTrnHdr.Rows.Add(dtTrnHdr.NewRow())
        Return dtTrnHdr
    End Function

    <Fact>
    Public Sub DepositIsPaidAndSavedAsADepositReceipt()
        Sql("INSERT INTO TCst(cstid,cstName,cstActive,bchid) VALUES(2,N'Alice',1,0)")
        Dim dlg As New dlgCstDpstInfo With {._formType = dlgCstDpstInfo.enumFormType.DepositNoItem, ._dtTrnHdr = NewTrnHdr(), ._nCstid = 2}
        RunJob(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog()),
               Answer(Sub(d As dlgCstDpstInfo)
                          d.txtCstName.Text = "Alice"
                          d.txtAmt.Text = "80"
                          d.btOK.PerformClick()
                      End Sub),
               Answer(Sub(d As dlgOrder_PymChg) d.Close()),
               Answer(Sub(d As dlgOrder_CashRecv)
                          d.txtPaymentAmt.Text = "100"
                          d.btOK.PerformClick()
                      End Sub))

        Dim drHdr As DataRow = Sql("SELECT trnhdrid, trnhdrType, cstid, trnhdrRoundAmt, trnhdrPymRecvAmt, trnhdrPymChgAmt FROM TTrnHdr").Rows.Cast(Of DataRow).Single()
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineDpstRecv), CInt(drHdr("trnhdrType")))
        Assert.Equal(2, CInt(drHdr("cstid")))
        Assert.Equal(80D, CDec(drHdr("trnhdrRoundAmt")))
        Assert.Equal(20D, CDec(drHdr("trnhdrPymChgAmt")))
        Assert.Equal(CInt(enumTrnDtlLineType.LineDpstRecv), CInt(SqlValue("SELECT trndtlLineType FROM TTrnDtl WHERE trnhdrid=@p0", drHdr("trnhdrid"))))
        Assert.Equal(80D, CDec(SqlValue("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND trnpymType=1", drHdr("trnhdrid"))))
    End Sub

End Class

' Deposits of the eyewear shop (start-up type POS_Eyewear): Other > New Deposit opens dlgAxisDeposit,
' whose OK takes the deposit in dlgOrder_CashRecv, saves it and prints its receipt (previewed, then
' printed from the preview); Other > Deposit List (frmAxisDpstList, also the back office's Deposit
' Summary and Deposit Details) lists the open deposits and opens one for a top-up or a refund.
Public Class EyewearDepositTests

    Private Shared _bShop As Boolean = False

    Public Sub New()
        If _bShop Then Return
        StartPos("mPosEyewearDepositTest", enumStartUpType.POS_Eyewear)
        AddStockItem("FR01", "Frame", 250D)
        AddStockItem("LS01", "Lens", 80D)
        ' The item Convert to Sales sells the deposit as.
        AddStockItem("VOIDCODE", "Deposit", 0D)
        Sql("INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,bchid) VALUES(2,N'Alice',N'Alice',1,0)")
        ' The salesperson the deposit asks for, from the users other than admin.
        Sql("INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(60,N'Ben',N'x',N'',1,0,0,0,0,0)")
        ' The receipt layouts the update pass imports from beside the program.
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        ' The back office's Advance Setting: tab Document Prefix, each prefix its own; and this PC's receipt printer.
        PrintingTests.SaveAdvSetting(Sub(d) d.txtDocPrefixRefundDpst.Text = "RD")
        PrintingTests.SetReceiptPrinter()
        LogIn("1234")
        _bShop = True
    End Sub

    Private Shared ReadOnly _lstShown As New List(Of Form)

    ' An action on a dialog, as Answer, that keeps the dialog to be disposed after the job: Mono's
    ' finalizer fails on closed dialogs that still have an owner.
    Private Shared Function Shown(Of T As Form)(ByVal act As Action(Of T)) As [Delegate]
        Return Answer(Sub(d As T)
                          _lstShown.Add(d)
                          act(d)
                      End Sub)
    End Function

    ' Other on the retail screen, with its dialogs answered; returns the messages shown.
    Private Shared Function OnOther(ByVal acts As [Delegate]()) As List(Of String)
        Try
            Return RunJob(Sub() _fOrder_Retail.btOther.PerformClick(), acts)
        Finally
            _lstShown.ForEach(Sub(f) f.Dispose())
            _lstShown.Clear()
        End Try
    End Function

    ' Keyed in on the keyboard, one character a key.
    Private Shared Sub KeyIn(ByVal txt As TextBox, ByVal szKeys As String)
        For Each ch As Char In szKeys
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txt, {Message.Create(txt.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)})
        Next
    End Sub

    ' The salesperson picked, then the deposit paid in cash with the amount tendered; lstDue gets
    ' the amount the payment dialog asks.
    Private Shared Function PayAs(ByVal szTender As String, Optional ByVal lstDue As List(Of Decimal) = Nothing) As [Delegate]()
        Return {Shown(Sub(d As dlgVoidReason)
                          d.dgLV.Rows(0).Selected = True
                          d.btOK.PerformClick()
                      End Sub),
                Shown(Sub(d As dlgOrder_CashRecv)
                          If lstDue IsNot Nothing Then lstDue.Add(d._decRoundAmt)
                          d.txtPaymentAmt.Text = szTender
                          d.btOK.PerformClick()
                      End Sub)}
    End Function

    ' The last receipt's preview, printed from its Print button; returns the text printed after
    ' dtFrom that holds szHas. The previews are closed.
    Private Shared Function PrintPreview(ByVal dtFrom As DateTime, ByVal szHas As String) As String
        Dim lstPreview As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "Preview").ToList()
        lstPreview.Last().Controls.OfType(Of ToolStrip).Single().Items(0).PerformClick()
        lstPreview.ForEach(Sub(f) f.Close())
        Return PrintedTexts(dtFrom, 1, szHas).DefaultIfEmpty("").First()
    End Function

    ' Other > New Deposit for Alice: FR01 keyed in by its code, the lens added from Add's list, a new
    ' eye record, the deposit typed and OK; returns the messages shown.
    Private Shared Function NewDeposit(ByVal szDeposit As String, ByVal szRxRef As String) As List(Of String)
        Dim lstAct As New List(Of [Delegate]) From {
            Shown(Sub(d As dlgRetailOther) d.btNewDeposit.PerformClick()),
            Shown(Sub(d As dlgAxisDeposit)
                      d.sluCst.EditValue = 2
                      KeyIn(d.txtItmCode, "FR01" & vbCr)
                      KeyIn(d.txtQty, vbCr)
                      d.btItmAdd.PerformClick()
                      d.btAddEyesInfo.PerformClick()
                      d.txtDepositAmt.Text = szDeposit
                      d.OK_Button.PerformClick()
                  End Sub),
            Shown(Sub(d As dlgItmListSel)
                      d.txtSearch.Text = "Lens"
                      d.btSch.PerformClick()
                      d.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("stoitmName").Value) = "Lens").Selected = True
                      d.OK_Button.PerformClick()
                  End Sub),
            Shown(Sub(d As dlgAxisCustEyeInfo)
                      d.txtRxRef.Text = szRxRef
                      d.btOK.PerformClick()
                  End Sub)}
        lstAct.AddRange(PayAs(szDeposit))
        Return OnOther(lstAct.ToArray())
    End Function

    ' Other > Deposit List's view searched: the listed deposits (receipt, deposit, balance); the
    ' deposit of receipt szRcp, when listed, is opened (View) and the dialog answered with acts.
    Private Shared Function DepositList(ByRef lstMsg As List(Of String), ByVal szView As String, Optional ByVal szRcp As String = "", Optional ByVal acts As [Delegate]() = Nothing) As List(Of Tuple(Of String, Decimal, Decimal))
        Dim lstRow As New List(Of Tuple(Of String, Decimal, Decimal))
        Dim lstAct As New List(Of [Delegate]) From {
            Shown(Sub(d As dlgRetailOther) d.btDepositList.PerformClick()),
            Shown(Sub(d As frmAxisDpstList)
                      d.cbView.SelectedItem = szView
                      d.btSch.PerformClick()
                      For i As Integer = 0 To d.gvList.RowCount - 1
                          Dim dr As DataRow = d.gvList.GetDataRow(i)
                          lstRow.Add(Tuple.Create(CStr(dr("trnhdrRcpStr")), CDec(dr("trnhdrRoundAmt")), CDec(dr("trnhdrTotalAmt"))))
                      Next
                      Dim n As Integer = lstRow.FindIndex(Function(t) t.Item1 = szRcp)
                      If acts Is Nothing OrElse n < 0 Then
                          d.Close()
                      Else
                          d.gvList.FocusedRowHandle = n
                          d.btView.PerformClick()
                          ' A refund or conversion leaves the list open, as the user then closes it.
                          If d.DialogResult = DialogResult.None Then d.Close()
                      End If
                  End Sub)}
        If acts IsNot Nothing Then lstAct.AddRange(acts)
        lstMsg = OnOther(lstAct.ToArray())
        Return lstRow
    End Function

    ' The newest deposit header: id, receipt, deposit, balance, customer.
    Private Shared Function LastDeposit() As DataRow
        Return Sql("SELECT TOP 1 trnhdrid, trnhdrRcpStr, trnhdrRoundAmt, trnhdrTotalAmt, cstid FROM TTrnHdr WHERE trnhdrType=@p0 ORDER BY trnhdrid DESC", CInt(enumTrnHdrType.Deposit)).Rows.Cast(Of DataRow).SingleOrDefault()
    End Function

    ' A new deposit made as NewDeposit makes it, without a message, and its receipt printed (the
    ' text in szPrinted): its header.
    Private Shared Function PaidDeposit(ByVal szDeposit As String, ByVal szRxRef As String, Optional ByRef szPrinted As String = "") As DataRow
        Dim dtFrom As DateTime = Now
        Dim lstMsg = NewDeposit(szDeposit, szRxRef)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim drHdr As DataRow = LastDeposit()
        Assert.NotNull(drHdr)
        szPrinted = PrintPreview(dtFrom, "Lens")
        Return drHdr
    End Function

    <Fact>
    Public Sub ItemDeletedFromANewDepositLeavesItsListAndTotal()
        ' Two items keyed in, the first deleted; the deposit is then cancelled.
        Dim szCodes As String() = Nothing, szTotal As String = ""
        OnOther({Shown(Sub(d As dlgRetailOther) d.btNewDeposit.PerformClick()),
                 Shown(Sub(d As dlgAxisDeposit)
                           For Each szCode As String In {"FR01", "LS01"}
                               KeyIn(d.txtItmCode, szCode & vbCr)
                               KeyIn(d.txtQty, vbCr)
                           Next
                           d.dgLV.ClearSelection()
                           d.dgLV.Rows(0).Selected = True
                           d.btItmDelete.PerformClick()
                           szCodes = d.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("stoitmCode").Value)).ToArray()
                           szTotal = d.txtTotalAmt.Text
                           d.Cancel_Button.PerformClick()
                       End Sub)})
        Assert.Equal({"LS01"}, szCodes)
        Assert.Equal("80.00", szTotal)
    End Sub

    <Fact>
    Public Sub NewDepositIsPaidSavedListedAndPrinted()
        Dim szText As String = ""
        Dim drHdr As DataRow = PaidDeposit("100", "RX-NEW", szText)
        Dim nId As Integer = CInt(drHdr("trnhdrid"))
        Assert.Equal(2, CInt(drHdr("cstid")))
        ' Frame 250 and Lens 80: 100 paid, 230 to pay at collection.
        Assert.Equal(100D, CDec(drHdr("trnhdrRoundAmt")))
        Assert.Equal(230D, CDec(drHdr("trnhdrTotalAmt")))
        Assert.Equal({"Frame 250", "Lens 80"}, Sql("SELECT Desp1, trndtlRcpLineAmt FROM VTrnDtl WHERE trnhdrid=@p0 ORDER BY trndtlIndex", nId).Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDec(r(1)).ToString("0.##")).ToArray())
        Assert.Equal(100D, CDec(SqlValue("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND trnpymType=1", nId)))
        Assert.Equal(nId, CInt(SqlValue("SELECT dpsthdrid FROM TAxisCstEye WHERE axiscsteyeRxRef=N'RX-NEW'")))
        Assert.Contains(CStr(drHdr("trnhdrRcpStr")), szText)
        Assert.Contains("Frame", szText)
        Assert.Contains("100.00", szText)

        Dim lstMsg As List(Of String) = Nothing
        Dim lstRow = DepositList(lstMsg, "Bal. Deposit")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Contains(Tuple.Create(CStr(drHdr("trnhdrRcpStr")), 100D, 230D), lstRow)

        ' The back office, logged in on the shop's database: Deposit Summary and Deposit Details list it.
        OnBackOfficeMain(Sub(main)
                             For Each item As ToolStripMenuItem In {main.AxisDepositSummaryToolStripMenuItem, main.AxisDepositDetailsToolStripMenuItem}
                                 item.PerformClick()
                                 Dim frm As Global.mPosBack.frmAxisDpstList = main.MdiChildren.OfType(Of Global.mPosBack.frmAxisDpstList).Single()
                                 Assert.Equal(item.Text, frm.Text)
                                 frm.btSch.PerformClick()
                                 Dim lstListed As New List(Of Tuple(Of String, Decimal, Decimal))
                                 For i As Integer = 0 To frm.gvList.RowCount - 1
                                     Dim dr As DataRow = frm.gvList.GetDataRow(i)
                                     lstListed.Add(Tuple.Create(CStr(dr("trnhdrRcpStr")), CDec(dr("trnhdrRoundAmt")), CDec(dr("trnhdrTotalAmt"))))
                                 Next
                                 Assert.Contains(Tuple.Create(CStr(drHdr("trnhdrRcpStr")), 100D, 230D), lstListed)
                                 frm.Close()
                             Next
                         End Sub)
    End Sub

    <Fact>
    Public Sub TopUpClosesTheOldDepositAndTakesWhatItGrowsBy()
        Dim drOld As DataRow = PaidDeposit("100", "RX-TOPUP")
        Dim lstMsg As List(Of String) = Nothing
        Dim dtFrom As DateTime = Now ' after the deposit's own receipt

        ' Opened from the list: Top Up, the deposit raised to szDeposit, OK; szPaid is paid.
        Dim fnTopUp = Function(szDeposit As String, szPaid As String, lstPaidDue As List(Of Decimal)) As [Delegate]()
                          Dim lstAct As New List(Of [Delegate]) From {
                              Shown(Sub(d As dlgAxisDeposit)
                                        d.btTopUp.PerformClick()
                                        d.txtDepositAmt.Text = szDeposit
                                        d.OK_Button.PerformClick()
                                    End Sub)}
                          lstAct.AddRange(PayAs(szPaid, lstPaidDue))
                          Return lstAct.ToArray()
                      End Function
        Dim lstDue As New List(Of Decimal)
        DepositList(lstMsg, "Bal. Deposit", CStr(drOld("trnhdrRcpStr")), fnTopUp("150", "50", lstDue))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal({50D}, lstDue)

        ' The old deposit is closed by a top-up header that pays its 100 back; the new one holds 150,
        ' the old 100 carried and the 50 paid, with 180 to pay.
        Dim drNew As DataRow = LastDeposit()
        Dim nNew As Integer = CInt(drNew("trnhdrid"))
        Assert.NotEqual(CInt(drOld("trnhdrid")), nNew)
        Assert.Equal(150D, CDec(drNew("trnhdrRoundAmt")))
        Assert.Equal(180D, CDec(drNew("trnhdrTotalAmt")))
        Assert.Equal({100D, 50D}, Sql("SELECT trnpymAmt FROM TTrnPym WHERE trnhdrid=@p0 ORDER BY trnpymid", nNew).Rows.Cast(Of DataRow).Select(Function(r) CDec(r(0))).ToArray())
        Dim drClose As DataRow = Sql("SELECT h.trnhdrType, h.trnhdrRoundAmt, h.trnhdrDpstRefid FROM TTrnHdr o JOIN TTrnHdr h ON h.trnhdrid=o.trnhdrDpstRefid WHERE o.trnhdrid=@p0", drOld("trnhdrid")).Rows(0)
        Assert.Equal(CInt(enumTrnHdrType.VoidDeposit), CInt(drClose("trnhdrType")))
        Assert.Equal(-100D, CDec(drClose("trnhdrRoundAmt")))
        Assert.Equal(CInt(drOld("trnhdrid")), CInt(drClose("trnhdrDpstRefid")))
        Assert.Equal(nNew, CInt(SqlValue("SELECT dpsthdrid FROM TAxisCstEye WHERE axiscsteyeRxRef=N'RX-TOPUP'")))
        ' The lines reloaded for the top-up keep their unit.
        Dim fnUom As Func(Of Object, String()) = Function(id) Sql("SELECT trndtlUOM FROM VTrnDtl WHERE trnhdrid=@p0 ORDER BY trndtlIndex", id).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToArray()
        Assert.DoesNotContain("", fnUom(drOld("trnhdrid")))
        Assert.Equal(fnUom(drOld("trnhdrid")), fnUom(nNew))
        ' The list hands the retail screen the deposit the top-up made, not the closed one.
        Assert.Equal(nNew, CInt(_fOrder_Retail._dtTrnHdr.Rows(0)("trnhdrDpstRefid")))
        Assert.Equal(150D, _fOrder_Retail._decDepositAmt)

        Dim szText As String = PrintPreview(dtFrom, "Lens")
        Assert.Contains(CStr(drNew("trnhdrRcpStr")), szText)
        Assert.Contains("150.00", szText)
        Dim lstRcp = DepositList(lstMsg, "Bal. Deposit").Select(Function(t) t.Item1).ToList()
        Assert.Contains(CStr(drNew("trnhdrRcpStr")), lstRcp)
        Assert.DoesNotContain(CStr(drOld("trnhdrRcpStr")), lstRcp)

        ' Topped up again, 150 to 170: the second closing header gets the next receipt number.
        DepositList(lstMsg, "Bal. Deposit", CStr(drNew("trnhdrRcpStr")), fnTopUp("170", "20", Nothing))
        Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "Preview").ToList().ForEach(Sub(f) f.Close())
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim lstClose = Sql("SELECT h.trnhdrRcpid FROM TTrnHdr o JOIN TTrnHdr h ON h.trnhdrid=o.trnhdrDpstRefid WHERE o.trnhdrid IN (@p0,@p1) ORDER BY h.trnhdrid", drOld("trnhdrid"), nNew).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
        Assert.Equal({lstClose(0), lstClose(0) + 1}, lstClose)
    End Sub

    <Fact>
    Public Sub RefundPaysTheDepositBackAndClosesIt()
        Dim drHdr As DataRow = PaidDeposit("120", "RX-REFUND")
        Dim lstMsg As List(Of String) = Nothing
        Dim dtFrom As DateTime = Now ' after the deposit's own receipt

        ' Opened from the list: Refund, its reason, the 120 paid out in cash.
        Dim fnScreen As Func(Of String) = Function() _fOrder_Retail._dtOdrDtl.Rows.Count & " " & _fOrder_Retail._decDepositAmt
        Dim szScreen As String = fnScreen()
        Dim lstDue As New List(Of Decimal)
        DepositList(lstMsg, "Bal. Deposit", CStr(drHdr("trnhdrRcpStr")), {
            Shown(Sub(d As dlgAxisDeposit) d.btRefund.PerformClick()),
            Shown(Sub(d As dlgVoidReasonInput)
                      d.txtReason.Text = "Changed mind"
                      d.btOK.PerformClick()
                  End Sub),
            PayAs("120", lstDue)(1)})
        Assert.Equal({"Are you sure to Refund this deposit?"}, lstMsg)
        Assert.Equal({120D}, lstDue)

        Dim drRefund As DataRow = Sql("SELECT h.trnhdrid, h.trnhdrType, h.trnhdrRcpStr, h.trnhdrRoundAmt, h.trnhdrVoidReasonStr FROM TTrnHdr o JOIN TTrnHdr h ON h.trnhdrid=o.trnhdrDpstRefid WHERE o.trnhdrid=@p0", drHdr("trnhdrid")).Rows(0)
        Assert.Equal(CInt(enumTrnHdrType.VoidDeposit), CInt(drRefund("trnhdrType")))
        Assert.Equal(-120D, CDec(drRefund("trnhdrRoundAmt")))
        ' Numbered under the Refund Deposit prefix; the sale screen stays as it was, not loaded with the refund.
        Assert.StartsWith("RD", CStr(drRefund("trnhdrRcpStr")))
        Assert.Equal(szScreen, fnScreen())
        Assert.Equal("Changed mind", CStr(drRefund("trnhdrVoidReasonStr")))
        Assert.Equal(-120D, CDec(SqlValue("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND trnpymType=1", drRefund("trnhdrid"))))
        Assert.Contains("-120.00", PrintPreview(dtFrom, "Lens"))

        ' Off the open deposits, listed with the voids and refunds.
        Assert.DoesNotContain(CStr(drHdr("trnhdrRcpStr")), DepositList(lstMsg, "Bal. Deposit").Select(Function(t) t.Item1))
        Assert.Contains(Tuple.Create(CStr(drRefund("trnhdrRcpStr")), -120D, CDec(SqlValue("SELECT trnhdrTotalAmt FROM TTrnHdr WHERE trnhdrid=@p0", drRefund("trnhdrid")))), DepositList(lstMsg, "Void & Refund"))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
    End Sub

    ' Convert to Sales sells the deposit as a sale, whose receipt prints whole, and which the list
    ' shows under Claim Deposit.
    <Fact>
    Public Sub ConvertedDepositIsListedUnderClaimDeposit()
        Dim drHdr As DataRow = PaidDeposit("90", "RX-CLAIM")
        Dim lstMsg As List(Of String) = Nothing
        Dim dtFrom As DateTime = Now
        DepositList(lstMsg, "Bal. Deposit", CStr(drHdr("trnhdrRcpStr")), {
            Shown(Sub(d As dlgAxisDeposit)
                      Assert.Equal("Convert Sales", d.btVoid.Text)
                      d.btVoid.PerformClick()
                  End Sub),
            Shown(Sub(d As dlgVoidReasonInput)
                      d.txtReason.Text = "Collected"
                      d.btOK.PerformClick()
                  End Sub)})
        Assert.Equal({"Are you sure to Convert this deposit to Sales?"}, lstMsg)
        ' The sale's receipt, paid by the deposit.
        Dim szText As String = PrintedTexts(dtFrom, 1, "Deposit : " & CStr(drHdr("trnhdrRcpStr"))).DefaultIfEmpty("").First()
        Assert.Contains("Grand Total (RM): 90.00", szText)
        Assert.Contains("Deposit : " & CStr(drHdr("trnhdrRcpStr")) & " : 90.00", szText)
        Assert.Equal(CInt(enumTrnHdrLineType.HdrLineSales), CInt(SqlValue("SELECT h.trnhdrType FROM TTrnHdr o JOIN TTrnHdr h ON h.trnhdrid=o.trnhdrDpstRefid WHERE o.trnhdrid=@p0", drHdr("trnhdrid"))))
        Assert.Contains(CStr(drHdr("trnhdrRcpStr")), DepositList(lstMsg, "Claim Deposit").Select(Function(t) t.Item1))
        Assert.DoesNotContain(CStr(drHdr("trnhdrRcpStr")), DepositList(lstMsg, "Bal. Deposit").Select(Function(t) t.Item1))
    End Sub

    ' OK on a deposit without items says so and leaves the dialog open; nothing is saved.
    <Fact>
    Public Sub DepositWithoutItemsIsNotSaved()
        Dim nHdr As Integer = CInt(SqlValue("SELECT COUNT(*) FROM TTrnHdr"))
        Dim nResult As DialogResult = DialogResult.OK
        Dim lstMsg = OnOther({Shown(Sub(d As dlgRetailOther) d.btNewDeposit.PerformClick()),
                              Shown(Sub(d As dlgAxisDeposit)
                                        d.sluCst.EditValue = 2
                                        d.txtDepositAmt.Text = "50"
                                        d.OK_Button.PerformClick()
                                        nResult = d.DialogResult
                                        d.Cancel_Button.PerformClick()
                                    End Sub)})
        Assert.Equal({"Item cannot empty", "Are You Sure to Cancel? "}, lstMsg)
        Assert.Equal(DialogResult.None, nResult)
        Assert.Equal(nHdr, CInt(SqlValue("SELECT COUNT(*) FROM TTrnHdr")))
    End Sub

End Class
