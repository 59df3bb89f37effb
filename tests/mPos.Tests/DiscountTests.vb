' Tests the retail screen's discount button against a POS started once per class: SaleOfOne builds
' the database, the preset discount and its permission on first call, then gives every test a
' cleared sale holding one 10.00 item. Discount drives the price-override path through
' dlgDiscountSelect into dlgOrder_Discount and returns the messages RunJob collects, and the tests
' check the line, the added discount row and the rounded total. One test creates a limited user
' through the back office's dialogs and restores the admin login afterwards, because later tests
' rely on it.
Imports Xunit

' The retail screen's discount button. With preset discounts (TDscntRef) it asks for a preset
' discount (dlgOrder_DiscountSelect) or a price override (dlgOrder_Discount).
Public Class DiscountTests

    ''' <summary>
    ''' Shared across the class's tests, so the database setup and first login run only once per
    ''' run.
    ''' </summary>
    Private Shared _bStarted As Boolean = False

    ' The retail screen with one item at 10.00 (least price 9.00) on a new sale.
    Private Shared Function SaleOfOne() As frmMainRetail
        If Not _bStarted Then
            StartPos("mPosDiscountTest", enumStartUpType.POS_RetailBarcode)
            Dim nid As Integer = AddStockItem("9555005", "Mee Goreng", 10D)
            ' A preset 5% off one item, which the admin user may give (as the back office keeps it).
            mdSqlComm.mdSQLFillParam(" UPDATE TStoItmAcc SET stoitmMinPrice=9 WHERE stoitmid=@p0; " & _
                " INSERT INTO TDscntRef(dscntrefid,dscntrefName,dscntrefPercent,dscntrefType,dscntrefVal,bchid) VALUES(1,N'Staff',1,@p1,5,0); " & _
                " INSERT INTO TDscntPermission(dscntpermissionid,dscntpermissionAllow,dscntRefid,usrid,bchid) VALUES(1,1,1,1,0); ", _
                nid, CInt(dlgOrder_DiscountSelect.enumDiscountType.OneItem))
            LogIn("1234")
            _bStarted = True
        End If
        Dim f As frmMainRetail = _fOrder_Retail
        ' Other > Clear empties whatever sale an earlier test left, so each test starts from this
        ' single line.
        RunJob(Sub() f.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
        f.txtBarcode.Text = "9555005"
        f.btFormReturn.PerformClick()
        ' Confirms that the cleared sale holds only the scanned item before any discount is
        ' applied.
        Assert.Equal(10D, f._decRoundAmount)
        Return f
    End Function

    Private Shared Function Discount(ByVal f As frmMainRetail, ByVal bt As Func(Of dlgOrder_Discount, Control), ByVal bAmount As Boolean, ByVal szAmt As String) As List(Of String)
        Return RunJob(Sub() f.btAddDiscount.PerformClick(),
                      Answer(Sub(d As dlgDiscountSelect) d.btPrcOverride.PerformClick()),
                      Answer(Sub(d As dlgOrder_Discount)
                                 ' bt picks the scope button, either the one-item button or the
                                 ' extra-discount button, before the amount mode and value are
                                 ' chosen.
                                 CType(bt(d), CButtonLib.CButton).PerformClick()
                                 If bAmount Then d.btAmount.PerformClick() Else d.btPercent.PerformClick()
                                 d.txtAmt.Text = szAmt
                                 d.btOK.PerformClick()
                                 ' A refused value leaves the dialog open after OK, so Cancel
                                 ' closes it and lets the job finish with only the refusal
                                 ' message.
                                 If d.DialogResult = DialogResult.None Then d.btCancel.PerformClick() ' refused
                             End Sub))
    End Function

    <Fact>
    Public Sub LineDiscountLowersTheTotal()
        Dim f As frmMainRetail = SaleOfOne()
        Dim lstMsg = Discount(f, Function(d) d.btOneItem, True, "1")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' 10.00 less 1.00 leaves 9.00, which equals the least price and is therefore accepted.
        Assert.Equal(-1D, CDec(f._dtOdrDtl.Rows(0)("odrdtlPropMinusAmt")))
        Assert.Equal(9D, f._decRoundAmount)
    End Sub

    <Fact>
    Public Sub LinePriceBelowTheLeastPriceIsRefused()
        Dim f As frmMainRetail = SaleOfOne()
        ' 10.00 less 2.00 would leave 8.00, below the 9.00 least price, so the line keeps 0 off.
        Dim lstMsg = Discount(f, Function(d) d.btOneItem, True, "2")
        Assert.Equal({mdTools.mdGetLangString("Global", "ErrorPriceTooLow", "")}, lstMsg)
        Assert.Equal(0D, CDec(f._dtOdrDtl.Rows(0)("odrdtlPropMinusAmt")))
        Assert.Equal(10D, f._decRoundAmount)
    End Sub

    <Fact>
    Public Sub BillDiscountInPercentAddsADiscountLine()
        Dim f As frmMainRetail = SaleOfOne()
        Dim lstMsg = Discount(f, Function(d) d.btExtraDiscount, False, "15")
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(2, f._dtOdrDtl.Rows.Count)
        Assert.Equal(CInt(enumTrnDtlLineType.LineDiscount), CInt(f._dtOdrDtl.Rows(1)("odrdtlLineType")))
        ' 15% of 10.00 is 1.50, added as a second row of the LineDiscount type rather than
        ' changing the item line; the total falls to 8.50.
        Assert.Equal(-1.5D, CDec(f._dtOdrDtl.Rows(1)("odrdtlPrice")))
        Assert.Equal(8.5D, f._decRoundAmount)
    End Sub

    ' siti, made in the back office with the price-override right and Discount Option's 5 % and
    ' RM 0.50, gives 8 % and RM 0.80 off the line (above the least price) and a bill discount typed
    ' "+50" (the "+" raises a line only): all refused with her limit, the price kept.
    <Fact>
    Public Sub DiscountAboveTheUsersLimitIsRefused()
        Dim f As frmMainRetail = SaleOfOne()
        RunJob(Sub() f.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
        ' Leaves the retail screen so that the back office dialogs below work alone.
        f.btExit.PerformClick()
        ' Points the back office at the POS's database, so that the user, level and limits it
        ' saves are the ones the POS reads.
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Assert.Empty(RunJob(Sub() Call New Global.mPosBack.dlgUserInfo().ShowDialog(),
                            Answer(Sub(d As Global.mPosBack.dlgUserInfo)
                                       d.txtName.Text = "siti" : d.txtPw.Text = "5678" : d.txtVerPw.Text = "5678"
                                       d.OK_Button.PerformClick()
                                   End Sub)))
        Assert.Empty(RunJob(Sub() Call New Global.mPosBack.dlgUserRptLevel().ShowDialog(),
                            Answer(Sub(d As Global.mPosBack.dlgUserRptLevel)
                                       d.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usrName").Value) = "siti").Selected = True
                                       ' Turns on the discount-override level for the selected
                                       ' user in the level list before the list is saved.
                                       d._dtListDtl.Select("Field='usrLevel' AND Level=" & CLng(enumUsrLevel.LevelCanDoDiscountOverride))(0)("Active") = True
                                       d.OK_Button.PerformClick()
                                   End Sub)))
        Assert.Empty(RunJob(Sub() Call New Global.mPosBack.dlgDiscountOption().ShowDialog(),
                            Answer(Sub(d As Global.mPosBack.dlgDiscountOption)
                                       Dim r As DataGridViewRow = d.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("usrName").Value) = "siti")
                                       r.Cells("dscntoptionMaxPercent").Value = 5D : r.Cells("dscntoptionMaxMoney").Value = 0.5D
                                       d.OK_Button.PerformClick()
                                   End Sub)))
        LogIn("5678")
        Try
            ' SaleOfOne skips setup here and only clears the sale and scans the item, now under
            ' siti's login.
            f = SaleOfOne()
            Dim szMsg As String = mdTools.mdGetLangString("Global", "DiscountCannotOver", "")
            Assert.Equal({szMsg & " 5.00"}, Discount(f, Function(d) d.btOneItem, False, "8"))
            Assert.Equal({szMsg & " 0.50"}, Discount(f, Function(d) d.btOneItem, True, "0.8"))
            Assert.Equal({szMsg & " 5.00"}, Discount(f, Function(d) d.btExtraDiscount, False, "+50"))
            Assert.Equal(10D, f._decRoundAmount)
        Finally
            ' Runs even when an assertion fails: it clears and exits the screen and logs the admin
            ' back in, so later tests' SaleOfOne finds the login it expects.
            RunJob(Sub() _fOrder_Retail.btOther.PerformClick(), Answer(Sub(d As dlgRetailOther) d.btClear.PerformClick()))
            _fOrder_Retail.btExit.PerformClick()
            LogIn("1234")
        End Try
    End Sub

    <Fact>
    Public Sub PresetDiscountTakesItsPercentOffTheLine()
        Dim f As frmMainRetail = SaleOfOne()
        Dim lstMsg = RunJob(Sub() f.btAddDiscount.PerformClick(),
                            Answer(Sub(d As dlgDiscountSelect) d.btDiscount.PerformClick()),
                            Answer(Sub(d As dlgOrder_DiscountSelect) d.btDiscount1.PerformClick()))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        ' The preset's value of 5 is stored as a percent off the line, not as an amount.
        Assert.Equal(-5.0, CDbl(f._dtOdrDtl.Rows(0)("odrdtlPropMinusPercent")))
        ' 5% of 10.00 is 0.50, which gives 9.50.
        Assert.Equal(9.5D, f._decRoundAmount)
    End Sub

End Class
