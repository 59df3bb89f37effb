' Drives the cashier's cash flow on one database, end to end: open, movements, close, then end of
' day. The constructor empties the cash, payment and order tables before each test, so every test
' starts with no cashier record. OpenChr answers dlgChrOpen and CloseCash answers the count and
' summary dialogs. Both return the messages or texts they capture. CashSale writes a paid sale
' straight to the tables so that the close and the end of day have a sale to account for.
' OpenSellClose leaves an opened and closed cashier, which the end-of-day tests need first.
Imports Xunit
Imports mPos

' Cashier (till) control and end of day at the POS (Finance pop-up): open cash, additional cash,
' expenses and bank-in through clsChrCtrl.DoOpenChr and dlgChrOpen, close cash through
' dlgPopupMain.CashClose (dlgOrder_CashCount, dlgChrSumClose), end of day through dlgPopupMain.DoEOD.
Public Class TillTests

    ''' <summary>
    ''' Shared, so the database is built only once, though xUnit runs the constructor before each
    ''' test.
    ''' </summary>
    Private Shared _bDB As Boolean = False

    Public Sub New()
        If Not _bDB Then UseNewDatabase("TillTests")
        _bDB = True
        ' The flag is shared program state, so each test sets it again instead of inheriting
        ' another test's value.
        mdConst.gbAllowChrPendingClose = False
        Sql("DELETE FROM TChrTrn; DELETE FROM TTrnPym; DELETE FROM TTrnHdr; DELETE FROM TOdrHdr; DELETE FROM TOdrDtl")
    End Sub

    ' The cashier keys the amount and memo into dlgChrOpen and presses OK; returns the messages shown.
    Friend Shared Function OpenChr(ByVal nType As mdConst.enumChrType, ByVal szAmt As String, ByVal szMemo As String) As List(Of String)
        ' VB cannot start a statement with New, so Call is needed to invoke a method on a new
        ' instance.
        Return RunJob(Sub() Call New clsChrCtrl().DoOpenChr(nType),
                      Answer(Sub(dlg As dlgChrOpen)
                                 dlg.txtAmt.Text = szAmt
                                 dlg.txtMemo.Text = szMemo
                                 dlg.btOK.PerformClick()
                                 ' A refused save keeps the dialog open.
                                 If dlg.Visible Then dlg.btCancel.PerformClick()
                             End Sub))
    End Function

    ' Closes the cash (dlgPopupMain.CashClose), counting one note of each box given of dlgOrder_CashCount
    ' (0 to 11: 0.01 up to 100); returns the cash the count dialog expects and dlgChrSumClose's summary.
    Friend Shared Function CloseCash(ByVal fParent As Form, ByVal ParamArray aBox() As Integer) As String()
        ' The upper bound is 1, so the array has two slots: the expected cash and the summary
        ' text.
        Dim aRet(1) As String
        ' CashClose returns True only when the close went through; the answers below run as its
        ' dialogs appear.
        RunJob(Sub() Assert.True(dlgPopupMain.CashClose(fParent, False)),
               Answer(Sub(dlg As dlgOrder_CashCount)
                          aRet(0) = dlg.txtTtlCash.Text
                          ' The count boxes are the dialog's text boxes other than the total and
                          ' cash-received fields, in Controls order. With 11 for 100 and 9 for 20,
                          ' CloseCash(f, 11, 9) counts one of each note.
                          Dim lstTxt As List(Of TextBox) = dlg.Controls.OfType(Of TextBox).Where(Function(t) t IsNot dlg.txtTtlCash AndAlso t IsNot dlg.txtCashRcv).ToList()
                          For Each n As Integer In aBox
                              lstTxt(n).Text = "1"
                          Next
                          dlg.btOK.PerformClick()
                      End Sub),
               Answer(Sub(dlg As dlgChrSumClose)
                          aRet(1) = dlg.lbMsg.Text
                          dlg.Close()
                      End Sub))
        Return aRet
    End Function

    ' A paid sale of this machine: the header and its cash payment.
    Private Shared Sub CashSale(ByVal nTrnhdrid As Integer, ByVal decAmt As Decimal)
        ' The machine row is looked up by this machine's cashier name, so the sale counts toward
        ' this till's session.
        Dim nMachine As Integer = SqlValue("SELECT docnameid FROM TDocName WHERE docName=@p0", clsCommon.GetCashierMachineName())
        Sql("INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrMachineNameid,trnhdrCreateDate,bchid) VALUES(@p0,@p1,@p2,GETDATE(),0)", nTrnhdrid, mdConst.enumTrnType.TypeSales, nMachine)
        ' @p1 fills both pymtypeid and trnpymType with the cash type.
        Sql("INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymType,trnpymAmt,bchid) VALUES(@p0,@p1,@p1,@p2,0)", nTrnhdrid, mdConst.enumPymType.TypeCash, decAmt)
    End Sub

    <Fact>
    Public Sub OpenCashSavesTheFloatAndOpensTheCashier()
        ' The constructor emptied TChrTrn, so no cashier has been set up yet.
        Assert.Equal(clsChrCtrl.enumChrStatus.ChrNotInit, clsChrCtrl.GetCashierStatus())
        OpenChr(mdConst.enumChrType.TypeOpen, "150", "float")

        Dim dt As DataTable = Sql("SELECT chrtrnType, chrtrnAmount, chrtrnMemo, chrtrnBatch, chrtrnUserName FROM VChrTrn")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(mdConst.enumChrType.TypeOpen, CType(dt.Rows(0)("chrtrnType"), mdConst.enumChrType))
        Assert.Equal(150D, CDec(dt.Rows(0)("chrtrnAmount")))
        Assert.Equal("float", dt.Rows(0)("chrtrnMemo"))
        ' The row is recorded under the logged-in user, admin.
        Assert.Equal("admin", dt.Rows(0)("chrtrnUserName"))
        Assert.Equal(clsChrCtrl.enumChrStatus.ChrAlreadyOpen, clsChrCtrl.GetCashierStatus())
    End Sub

    <Fact>
    Public Sub DrawerMovementsCountInTheCashTheDrawerShouldHold()
        OpenChr(mdConst.enumChrType.TypeOpen, "100", "")
        OpenChr(mdConst.enumChrType.TypeAdditionalCash, "50", "coins")
        CashSale(1, 300D)
        OpenChr(mdConst.enumChrType.TypeExpenses, "20", "ice")
        OpenChr(mdConst.enumChrType.TypeBankIn, "80", "bank")

        ' Rows come back in insert order. Expenses and bank-in are stored as negatives, while the
        ' sale is not in TChrTrn at all.
        Assert.Equal({100D, 50D, -20D, -80D}, Sql("SELECT chrtrnAmount FROM TChrTrn ORDER BY chrtrndbid").Rows.Cast(Of DataRow).Select(Function(r) CDec(r(0))).ToArray())
        ' The drawer should hold 100 + 50 + 300 - 20 - 80 = 350.
        Assert.Equal(350D, New clsChrCtrl().GetCashierSales())
    End Sub

    <Fact>
    Public Sub CashCannotBeOpenedTwice()
        OpenChr(mdConst.enumChrType.TypeOpen, "100", "")
        Dim lstMsg = OpenChr(mdConst.enumChrType.TypeOpen, "70", "")
        ' The second open is refused, so only the first row exists.
        Assert.Equal(1, SqlValue("SELECT COUNT(*) FROM TChrTrn"))
        Assert.Equal(mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), lstMsg.Single())
    End Sub

    <Fact>
    Public Sub CloseCashSavesTheCountAndShowsTheDifference()
        OpenChr(mdConst.enumChrType.TypeOpen, "100", "")
        CashSale(1, 25.5D)
        Dim fParent As New Form
        Dim aClose() As String = CloseCash(fParent, 11, 9) ' one 100 and one 20 note
        Dim szSummary As String = aClose(1)

        ' The expected cash is the 100 float plus the 25.50 sale, 125.50.
        Assert.Equal("125.50", aClose(0))
        Dim dr As DataRow = Sql("SELECT chrtrnAmount, chrtrn100d00, chrtrn20d00, chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnType=2").Rows(0)
        ' The counted 100 + 20 is stored as -120.
        Assert.Equal(-120D, CDec(dr("chrtrnAmount")))
        Assert.Equal(1, dr("chrtrn100d00"))
        Assert.Equal(1, dr("chrtrn20d00"))
        ' The close records the last sale it covers, trnhdrid 1 from CashSale.
        Assert.Equal(1, dr("chrtrnLasttrnhdrid"))
        ' The counted 120 minus the expected 125.50 gives -5.50.
        Assert.Contains(mdTools.mdGetLangString("Global", "TotalDifferent") & "-5.50", szSummary)
        Assert.Equal(clsChrCtrl.enumChrStatus.ChrNotOpen, clsChrCtrl.GetCashierStatus())

        ' After the close, a second close is refused with a single message.
        Dim lstMsg = RunJob(Sub() Assert.False(dlgPopupMain.CashClose(fParent, False)))
        Assert.Equal(mdTools.mdGetLangString("Global", "CashAlreadyClose", ""), lstMsg.Single())
    End Sub

    ' Open, one sale, close: the cashier as the POS leaves it before the end of day.
    Private Shared Sub OpenSellClose()
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        Assert.True(cChr.SaveOpen(Nothing, 100D, "", Nothing, mdConst.enumChrType.TypeOpen))
        CashSale(1, 10D)
        ' Closing at 110, the float plus the 10 sale, makes the count match.
        Assert.True(cChr.SaveCloseChr(Nothing, 110D, "", Nothing, mdConst.enumChrType.TypeClose, False))
    End Sub

    <Fact>
    Public Sub EndOfDayEndsTheBatchAndClearsTheOrders()
        OpenSellClose()
        ' A finished order does not block the end of day, which then deletes it.
        Sql("INSERT INTO TOdrHdr(odrhdrFinish,bchid) VALUES(1,0)")
        Dim lstMsg = RunJob(Sub() dlgPopupMain.DoEOD(New Form))

        Assert.Equal(mdTools.mdGetLangString("Global", "SuccessfulEOD", ""), lstMsg.Last())
        ' The counted row carries batch 1 and last trnhdrid 1, the sale of OpenSellClose.
        Assert.Equal(1, SqlValue("SELECT COUNT(*) FROM TChrTrn WHERE chrtrnType=6 AND chrtrnBatch=1 AND chrtrnLasttrnhdrid=1"))
        Assert.Equal(0, SqlValue("SELECT COUNT(*) FROM TOdrHdr"))

        lstMsg = RunJob(Sub() dlgPopupMain.DoEOD(New Form))
        Assert.Equal(mdTools.mdGetLangString("Global", "EODAlreadyClose", ""), lstMsg.Single())
    End Sub

    <Fact>
    Public Sub EndOfDayIsRefusedForOpenBillsAndSalesAfterTheClose()
        OpenSellClose()
        ' An unfinished order makes SaveCloseEOD refuse with BillNotFinish.
        Sql("INSERT INTO TOdrHdr(odrhdrFinish,bchid) VALUES(0,0)")
        Dim szMsg As String = ""
        RunJob(Sub() Assert.False(clsChrCtrl.SaveCloseEOD(Nothing, szErrMsg:=szMsg)))
        Assert.Equal(mdTools.mdGetLangString("Global", "BillNotFinish"), szMsg)

        Sql("DELETE FROM TOdrHdr")
        ' A sale written after the cashier closed is the second reason for refusal.
        CashSale(2, 5D)
        RunJob(Sub() Assert.False(clsChrCtrl.SaveCloseEOD(Nothing, szErrMsg:=szMsg)))
        Assert.Equal(mdTools.mdGetLangString("Global", "TransactionAfterEODAndNotOpenCashPleaseOpenCashierAgain"), szMsg)
        ' Neither refusal writes anything to TChrTrn.
        Assert.Equal(0, SqlValue("SELECT COUNT(*) FROM TChrTrn WHERE chrtrnType=6"))
    End Sub

End Class
