' Drives the back office's master data dialogs and lists the way frmMain's menu opens them: each
' test fills controls, presses OK or Add, and reads the tables back through Query. ShowAndAnswer
' and WhenShown show a dialog and act on it once it is shown; the tests read their returned count,
' like AnswerMessageBoxes's around a single click, as the number of messages the step raised.
' Every test shares one database selected in the constructor, so users, branches and customers
' added by one test stay for the others; each test therefore uses its own ids and names and finds
' rows by them, not by position.
Imports Xunit

' Administration > master data of the back office: each dialog is opened as frmMain's menu opens
' it, filled, confirmed, and the database read back.
Public Class MasterDataTests

    Public Sub New()
        ' The database is not recreated here, so tests must not rely on a table being empty beyond
        ' the rows they add themselves.
        UseDatabase("mPosBackMasterDataTest")
    End Sub

    <Fact>
    Public Sub CompanyInformationIsSaved()
        ' A count of 0 means the details were accepted without a message.
        Dim nAsked As Integer = ShowAndAnswer(New dlgCompInfo, Sub(dlg)
                                                                  dlg.txtName.Text = "Kedai Runcit"
                                                                  dlg.txtFullAddr.Text = "1 Jalan Besar"
                                                                  dlg.txtCmpRegNo.Text = "REG-77"
                                                                  dlg.OK_Button.PerformClick()
                                                              End Sub)
        Assert.Equal(0, nAsked)
        ' Rows(0) takes the single company row; the Cast to String fails if any of the three
        ' fields comes back null.
        Dim dr As DataRow = Query("SELECT cmpName, cmpFullAddr, cmpRegNo FROM TCompany").Rows(0)
        Assert.Equal({"Kedai Runcit", "1 Jalan Besar", "REG-77"}, dr.ItemArray.Cast(Of String))
    End Sub

    <Fact>
    Public Sub BranchNameIsRenamed()
        ' A branch of the list as HQ keeps it (price group 0): frmMain's start reads the price groups as numbers.
        Query("INSERT INTO TBchInfo(bchinfoid,bchinfoCode,bchinfoName,bchinfoActive,bchinfoPriceGroup,bchid) VALUES(@p0,N'B7',N'Old Town',1,0,0)", 7)
        ' The row is found by its id, 7, because other tests add branches to the same list;
        ' EditCell writes the new name into that row's bchinfoName cell before OK saves the grid.
        ShowAndAnswer(New dlgBranchNameEdit, Sub(dlg)
                                                 EditCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("bchinfoid").Value) = 7).Index, "bchinfoName", "New Town")
                                                 dlg.OK_Button.PerformClick()
                                             End Sub)
        ' Reads the stored name back by the same id to confirm OK wrote the grid edit.
        Assert.Equal("New Town", Query("SELECT bchinfoName FROM TBchInfo WHERE bchinfoid=@p0", 7).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ChangedPasswordLogsOn()
        ' The Finally block puts the admin password back to 1234, in the same encrypted form, so
        ' later tests that log on with it still pass even if an assertion here fails.
        Try
            ShowAndAnswer(New dlgChangePassword, Sub(dlg)
                                                     dlg.txtPw.Text = "4321"
                                                     dlg.txtVerPw.Text = "4321"
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub)
            ' DoLogon takes only the password, so the old one failing and the new one passing show
            ' that the change was stored for the admin account.
            Assert.False(mdLogon.DoLogon("1234"))
            Assert.True(mdLogon.DoLogon("4321"))
        Finally
            Query("UPDATE TUser SET usrPassword=@p0 WHERE usrName=N'admin'", clsKeyCode.GetPasswordEncrypt("1234"))
        End Try
    End Sub

    <Fact>
    Public Sub UserAccountIsAddedAndNameMustBeUnique()
        ' Using disposes the list window once the checks inside are done.
        Using frm As New frmUserList
            frm.Show()
            ' WhenShown sets the action for the next dlgUserInfo and then runs the trigger, here
            ' Add, that opens it.
            WhenShown(Of dlgUserInfo)(Sub(dlg)
                                          dlg.txtName.Text = "cashier1"
                                          dlg.txtPw.Text = "5678"
                                          dlg.txtVerPw.Text = "5678"
                                          dlg.OK_Button.PerformClick()
                                      End Sub, Sub() frm.btAdd.PerformClick())
            ' The new user must appear in the list as soon as the dialog closes, without another
            ' search.
            Assert.Contains(frm.dgLV.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("usrName").Value) = "cashier1")
            ' The same name again is refused and nothing is added.
            Dim nAsked As Integer = WhenShown(Of dlgUserInfo)(Sub(dlg)
                                                                  dlg.txtName.Text = "cashier1"
                                                                  dlg.txtPw.Text = "9999"
                                                                  dlg.txtVerPw.Text = "9999"
                                                                  dlg.OK_Button.PerformClick()
                                                              End Sub, Sub() frm.btAdd.PerformClick())
            ' One message for the taken name; the count query below confirms that no second row
            ' was written.
            Assert.Equal(1, nAsked)
        End Using
        Assert.Equal(1, Query("SELECT COUNT(*) FROM TUser WHERE usrName=@p0", "cashier1").Rows(0)(0))
        ' Logging on with the new user's password must make that user the current one, read back
        ' through glUsrName.
        Assert.True(mdLogon.DoLogon("5678"))
        Assert.Equal("cashier1", glUsrName)
    End Sub

    <Fact>
    Public Sub UserLevelPermissionIsSaved()
        ' Every level field starts at 0, so any bit found set afterwards was set by the dialog.
        Query("INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(@p0,N'waiter',N'x',N'',1,0,0,0,0,0)", 50)
        Dim nLevel As Long
        ShowAndAnswer(New dlgUserRptLevel, Sub(dlg)
                                               ' Selecting the user's row loads that user's
                                               ' permission list into _dtListDtl, whose first row
                                               ' belongs to the usrLevel field.
                                               dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usrName").Value) = "waiter").Selected = True
                                               Dim drFirst As DataRow = dlg._dtListDtl.Rows(0)
                                               ' Level is the bit mask this permission sets within
                                               ' its Field.
                                               nLevel = CLng(drFirst("Level"))
                                               Assert.Equal("usrLevel", drFirst("Field"))
                                               ' Ticking Active on that row alone should set only
                                               ' its bit when OK saves.
                                               drFirst("Active") = True
                                               dlg.OK_Button.PerformClick()
                                           End Sub)
        Dim nSaved As Long = CLng(Query("SELECT usrLevel FROM TUser WHERE usrid=@p0", 50).Rows(0)(0))
        ' The bit of the ticked permission must be set: for example with a Level of 1, usrLevel
        ' And 1 is not 0.
        Assert.NotEqual(0L, nSaved And nLevel)
        ' The next bit up must stay clear: with a Level of 1, usrLevel And 2 must be 0, so one
        ' tick sets one bit only.
        Assert.Equal(0L, nSaved And (nLevel << 1))
    End Sub

    <Fact>
    Public Sub UserLevelConfirmedUnchangedGrantsNothing()
        Query("INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(@p0,N'runner',N'x',N'',1,0,0,0,0,0)", 53)
        ShowAndAnswer(New dlgUserRptLevel, Sub(dlg)
                                               dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usrName").Value) = "runner").Selected = True
                                               ' The user's row is selected but nothing is ticked
                                               ' before OK, so all four level fields must stay 0.
                                               dlg.OK_Button.PerformClick()
                                           End Sub)
        ' Bits the list does not show (no name, or not in this edition) keep their stored 0.
        Assert.Equal({0L, 0L, 0L, 0L}, Query("SELECT usrLevel,usrRptLevel,usrLevel2,usrRptLevel2 FROM TUser WHERE usrid=@p0", 53).Rows(0).ItemArray.Select(Function(o) CLng(o)))
    End Sub

    <Fact>
    Public Sub UserLevelIsSetFromATemplate()
        Query("INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(@p0,N'cook',N'x',N'',1,0,0,0,0,0)", 51)
        ' A template row of type 1 named for the group, holding four values; the test checks only
        ' that the first, 5, ends up in the user's usrLevel.
        Query("INSERT INTO TRefLocal(RefLocalName,RefLocalType,RefLocalValUInt641,RefLocalValUInt642,RefLocalValUInt643,RefLocalValUInt644,bchid) VALUES(N'Kitchen staff',1,5,6,7,8,0)")
        ShowAndAnswer(New dlgUserRptLevel, Sub(dlg)
                                               dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usrName").Value) = "cook").Selected = True
                                               ' The template picker opens from btSetFromTemplate
                                               ' and takes the first template listed.
                                               WhenShown(Of dlgUsrAccessTemplateSel)(Sub(dlgSel)
                                                                                         dlgSel.dgLV.Rows(0).Selected = True
                                                                                         dlgSel.OK_Button.PerformClick()
                                                                                     End Sub, Sub() dlg.btSetFromTemplate.PerformClick())
                                               ' OK on the level dialog must save both the
                                               ' template's bits and the template's name.
                                               dlg.OK_Button.PerformClick()
                                           End Sub)
        Dim dr As DataRow = Query("SELECT usrLevel, usrLevelTemplateName FROM TUser WHERE usrid=@p0", 51).Rows(0)
        ' The template's level 5 (bits 0 and 2) is what the permission list now holds for its first bits.
        Assert.Equal(5L, CLng(dr(0)) And 7L)
        ' The template's name is kept on the user alongside the bits it set.
        Assert.Equal("Kitchen staff", dr(1))
    End Sub

    <Fact>
    Public Sub UnitIsAdded()
        ' The dialog type chooses which list dlgEditList edits, units here; AddGridRow leaves the
        ' first two cells empty and fills the name.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeUnit}, Sub(dlg)
                                                                                                     AddGridRow(dlg.dgLV, Nothing, Nothing, "Box")
                                                                                                     dlg.OK_Button.PerformClick()
                                                                                                 End Sub)
        ' Ordered by unitIndex, the existing Unit row comes first and the new Box follows it, so
        ' the added row is placed after those already there.
        Assert.Equal({"Unit", "Box"}, Query("SELECT unitName FROM TUnit WHERE bchid=0 ORDER BY unitIndex").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DepartmentIsAdded()
        ' The kitchen type of the same dialog edits the department list; the trailing empty value
        ' fills the row's last cell.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen}, Sub(dlg)
                                                                                                        AddGridRow(dlg.dgLV, Nothing, Nothing, "Bar", "")
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        ' Exactly one Bar row must exist for branch 0 after OK.
        Assert.Equal(1, Query("SELECT COUNT(*) FROM TKitchen WHERE ktnName=N'Bar' AND bchid=0").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub PaymentTypeIsAdded()
        ' The new payment type is added from the list's own Add, then the list is cancelled.
        ShowAndAnswer(New dlgPymTypeList, Sub(dlg)
                                              WhenShown(Of dlgPymTypeInfo)(Sub(dlgInfo)
                                                                               dlgInfo.txtName.Text = "E-Wallet"
                                                                               dlgInfo.OK_Button.PerformClick()
                                                                           End Sub, Sub() dlg.btAdd.PerformClick())
                                              dlg.Cancel_Button.PerformClick()
                                          End Sub)
        ' A new payment type must be saved active and not for internal use.
        Dim dr As DataRow = Query("SELECT pymtypeActive, pymtypeInternalUse FROM TPymType WHERE pymtypeName=N'E-Wallet'").Rows(0)
        Assert.True(CBool(dr(0)))
        Assert.False(CBool(dr(1)))
    End Sub

    <Fact>
    Public Sub AdvanceSettingIsSavedOnlyWithDocumentPrefixes()
        ' The receipt, deposit and return prefixes must be given.
        Dim nAsked As Integer = ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                                                     ' The tax rate is given but the receipt prefix is
                                                                     ' emptied, so the save must be refused as a whole.
                                                                     dlg.txtGovTax.Text = "6"
                                                                     dlg.txtDocPrefixRcp.Text = ""
                                                                     dlg.OK_Button.PerformClick()
                                                                 End Sub)
        ' One message for the missing prefix, and comid 2's float must remain 0, so the tax rate
        ' was not saved either.
        Assert.Equal(1, nAsked)
        Assert.Equal(0.0, CDbl(Query("SELECT comFloat FROM TCommon WHERE comid=2").Rows(0)(0)))

        ' The same tax rate, now with all three prefixes filled, must save without any message.
        nAsked = ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                                      dlg.txtGovTax.Text = "6"
                                                      dlg.txtDocPrefixRcp.Text = "R"
                                                      dlg.txtDocPrefixDeposit.Text = "D"
                                                      dlg.txtDocPrefixReturnSales.Text = "RS"
                                                      dlg.OK_Button.PerformClick()
                                                  End Sub)
        Assert.Equal(0, nAsked)
        Assert.Equal(6.0, CDbl(Query("SELECT comFloat FROM TCommon WHERE comid=2").Rows(0)(0)))
        ' comid 80 holds the receipt prefix just entered.
        Assert.Equal("R", Query("SELECT comString FROM TCommon WHERE comid=80").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TransactionLockDateIsSavedUnderADayFirstCulture()
        ' A machine whose dates read day first, as en-GB's: the 13th must not be taken for a month.
        Dim ciPrev As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The day-first culture is set only for the dialog, and the Finally block restores the
        ' previous one even when the test fails.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim nAsked As Integer = ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                                                         dlg.txtDocPrefixRcp.Text = "R"
                                                                         dlg.txtDocPrefixDeposit.Text = "D"
                                                                         dlg.txtDocPrefixReturnSales.Text = "RS"
                                                                         ' The 13th is chosen because, read month first, 13
                                                                         ' is no valid month, so a wrong parse would fail or
                                                                         ' shift the date.
                                                                         dlg.dpTransDateLock.Value = New Date(2026, 1, 13)
                                                                         dlg.OK_Button.PerformClick()
                                                                     End Sub)
            Assert.Equal(0, nAsked)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = ciPrev
        End Try
        ' Read after the culture is restored and compared by its Date part only, so the stored
        ' time of day does not matter.
        Assert.Equal(New Date(2026, 1, 13), CDate(Query("SELECT comDateTime FROM TCommon WHERE comid=141").Rows(0)(0)).Date)
    End Sub

    <Fact>
    Public Sub CustomerPasswordIsResetOnlyForAPickedCustomer()
        ' The customer is first created through the customer window, as the picker later searches
        ' for it by name.
        Using frm As New frmCustInfo
            frm.Show()
            frm.btNew.PerformClick()
            frm.ctlCustInfo.txtName.Text = "Siti Aminah"
            ' A count of 0 means the new customer was saved without a message.
            Assert.Equal(0, AnswerMessageBoxes(Sub() frm.btSavePrint.PerformClick()))
        End Using
        ' OK before a customer is picked saves no password, so the dialog must not close as done.
        Dim dlgNone As New dlgCstResetPwd
        ' This dialog is confirmed with passwords but no customer picked.
        ShowAndAnswer(dlgNone, Sub(d)
                                   d.txtPw.Text = "5678"
                                   d.txtVerPw.Text = "5678"
                                   d.OK_Button.PerformClick()
                               End Sub)
        ' Without a picked customer the dialog must not close with OK, so no password is taken as
        ' saved.
        Assert.NotEqual(DialogResult.OK, dlgNone.DialogResult)
        Dim dlg As New dlgCstResetPwd
        ShowAndAnswer(dlg, Sub(d)
                               ' The customer picker opens from btCstSel; searching the name and
                               ' taking the first row picks the customer just created.
                               WhenShown(Of dlgCstListSel)(Sub(s)
                                                               s.txtSch.Text = "Siti Aminah"
                                                               s.btSearch.PerformClick()
                                                               s.dgLV.Rows(0).Selected = True
                                                               s.OK_Button.PerformClick()
                                                           End Sub, Sub() d.btCstSel.PerformClick())
                               d.txtPw.Text = "5678"
                               d.txtVerPw.Text = "5678"
                               d.OK_Button.PerformClick()
                           End Sub)
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        ' The password is stored in the form GetPasswordEncrypt gives, so it is compared with
        ' that, not with the plain text.
        Assert.Equal(clsKeyCode.GetPasswordEncrypt("5678"), Query("SELECT cstPassword FROM TCst WHERE cstName=N'Siti Aminah'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub DiscountsAreSetUpPermittedAndLimited()
        ' Only the first slot's name and value are filled; the rest keep whatever the dialog
        ' shows.
        ShowAndAnswer(New dlgDiscountInfo, Sub(dlg)
                                               dlg.txtName1.Text = "Staff"
                                               dlg.txtValue1.Text = "10"
                                               dlg.OK_Button.PerformClick()
                                           End Sub)
        Dim dr As DataRow = Query("SELECT dscntrefName, dscntrefVal, dscntrefPercent FROM TDscntRef WHERE dscntrefid=1").Rows(0)
        Assert.Equal("Staff", dr(0))
        Assert.Equal(10D, CDec(dr(1)))
        ' A new discount value is saved as a percentage unless changed, so 10 means 10 percent.
        Assert.True(CBool(dr(2)))

        ' User 60 is added so its permission and option rows can be found by id.
        Query("INSERT INTO TUser(usrid,usrName,usrPassword,usrMegnaticCard,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,bchid) VALUES(@p0,N'supervisor',N'y',N'',1,0,0,0,0,0)", 60)
        ShowAndAnswer(New dlgDiscountPermission, Sub(dlg)
                                                     Dim nRow As Integer = dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("usrid").Value) = 60).Index
                                                     ' The DscntName1 column holds the permission check
                                                     ' box for discount slot 1, which is dscntRefid 1 in
                                                     ' TDscntPermission.
                                                     EditCell(dlg.dgLVHdr, nRow, "DscntName1", True)
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub)
        Assert.True(CBool(Query("SELECT dscntpermissionAllow FROM TDscntPermission WHERE usrid=@p0 AND dscntRefid=1", 60).Rows(0)(0)))

        ShowAndAnswer(New dlgDiscountOption, Sub(dlg)
                                                 Dim nRow As Integer = dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("usrid").Value) = 60).Index
                                                 ' The limit is typed as text and must be saved as
                                                 ' the decimal 15.
                                                 EditCell(dlg.dgLVHdr, nRow, "dscntoptionMaxPercent", "15")
                                                 dlg.OK_Button.PerformClick()
                                             End Sub)
        Assert.Equal(15D, CDec(Query("SELECT dscntoptionMaxPercent FROM TDscntOption WHERE usrid=@p0", 60).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub GroupedDiscountIsSavedOnceABranchAndHQClearsOnlyItsOwn()
        ' HQ's branch list (9999) holds branches 8 and 9; slot 2 saved twice there, then set and cleared at the head office.
        Query("INSERT INTO TBchInfo(bchinfoid,bchinfoCode,bchinfoName,bchinfoActive,bchinfoPriceGroup,bchid) VALUES(8,N'B8',N'Ipoh',1,0,9999),(9,N'B9',N'Klang',1,0,9999)")
        ' Two passes at HQ's branch list, 9999, then two at the head office itself, 0, share slot
        ' 2 of the discount list.
        For Each nBch As Integer In {9999, 9999, 0, 0}
            ' gnBchid decides which branch the dialog reads and saves, so setting it before each
            ' dialog switches between HQ and the head office.
            gnBchid = nBch
            ShowAndAnswer(New dlgDiscountInfo, Sub(dlg)
                                                   ' At 9999 the name is always Member. At 0 a blank
                                                   ' name is set to Member and a filled one cleared, so
                                                   ' the head office's first pass sets it and its
                                                   ' second clears it.
                                                   dlg.txtName2.Text = If(nBch = 9999 OrElse dlg.txtName2.Text = "", "Member", "")
                                                   dlg.OK_Button.PerformClick()
                                               End Sub)
        Next
        ' Saving twice from 9999 leaves one row for each listed branch, 8 and 9, not two, and
        ' clearing at 0 removes only the head office's own row.
        Assert.Equal({8, 9}, Query("SELECT bchid FROM TDscntRef WHERE dscntrefid=2 ORDER BY bchid").AsEnumerable().Select(Function(r) CInt(r(0))))
    End Sub

    <Fact>
    Public Sub DiscountOptionRefusesLettersAndSavesTheOtherValues()
        ' User siti added; in Discount Option her percent 10, Enter, her ringgit 5, Enter, xyz, Enter (5 kept), emptied,
        ' Enter, OK: no message, 10 saved and the emptied ringgit as null.
        ShowAndAnswer(New dlgUserInfo, Sub(dlg)
                                           ' The user is added through the user dialog so that
                                           ' Discount Option lists her.
                                           dlg.txtName.Text = "siti"
                                           dlg.txtPw.Text = "8642"
                                           dlg.txtVerPw.Text = "8642"
                                           dlg.OK_Button.PerformClick()
                                       End Sub)
        ' The count must be 0: refusing the letters happens in the grid without a message.
        Assert.Equal(0, ShowAndAnswer(New dlgDiscountOption, Sub(dlg)
                                                                 Dim nRow As Integer = dlg.dgLVHdr.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usrName").Value) = "siti").Index
                                                                 ' TypeInto and PressKey type into the cell and press
                                                                 ' Enter as a user would, so the grid's own
                                                                 ' validation runs.
                                                                 SetupListTests.TypeInto(dlg.dgLVHdr, nRow, "dscntoptionMaxPercent", "10")
                                                                 SetupListTests.PressKey(dlg.dgLVHdr, Keys.Enter)
                                                                 For Each szText As String In {"5", "xyz", ""}
                                                                     SetupListTests.TypeInto(dlg.dgLVHdr, nRow, "dscntoptionMaxMoney", szText)
                                                                     SetupListTests.PressKey(dlg.dgLVHdr, Keys.Enter)
                                                                     ' After xyz the cell must still hold the last valid
                                                                     ' value, 5, so letters are refused rather than
                                                                     ' stored.
                                                                     If szText = "xyz" Then Assert.Equal(5D, dlg.dgLVHdr.Rows(nRow).Cells("dscntoptionMaxMoney").Value)
                                                                 Next
                                                                 dlg.OK_Button.PerformClick()
                                                                 ' The dialog must still close with OK after the
                                                                 ' refused entry.
                                                                 Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                                             End Sub))
        Dim dr As DataRow = Query("SELECT dscntoptionMaxPercent, dscntoptionMaxMoney FROM TDscntOption JOIN TUser ON TUser.usrid=TDscntOption.usrid WHERE usrName=N'siti'").Rows(0)
        Assert.Equal(10D, CDec(dr(0)))
        ' The emptied cell is saved as null, not as 0 or as the earlier 5.
        Assert.True(IsDBNull(dr(1)))
    End Sub

    <Fact>
    Public Sub SalesPersonAndTargetAreSaved()
        ShowAndAnswer(New dlgSalesPerson, Sub(dlg)
                                              ' The new row's first cell is left empty and the
                                              ' second holds the sales person's name.
                                              CType(dlg.gcList.DataSource, DataTable).Rows.Add(Nothing, "Aminah")
                                              dlg.OK_Button.PerformClick()
                                          End Sub)
        ' Sales persons are stored as TRefVal rows under the name SalesPerson.
        Assert.Equal("Aminah", Query("SELECT refvalValue FROM TRefVal WHERE refvalName=N'SalesPerson'").Rows(0)(0))

        ShowAndAnswer(New dlgSalesTarget, Sub(dlg)
                                              ' The three values fill the target amount, the
                                              ' normal rate and the promotion rate, in that order.
                                              AddGridRow(dlg.dgLV, 5000D, 1.5D, 2D)
                                              dlg.OK_Button.PerformClick()
                                          End Sub)
        Dim dr As DataRow = Query("SELECT salestrgAmount, salestrgNormalRate, salestrgPromotionRate FROM TSalesTrg WHERE bchid=0").Rows(0)
        ' Compared as decimals, so 1.5 and 2 must come back exactly.
        Assert.Equal({5000D, 1.5D, 2D}, dr.ItemArray.Select(Function(v) CDec(v)))
    End Sub

    <Fact>
    Public Sub CustomerIsAddedAndIcMustBeUnique()
        Using frm As New frmCustInfo
            frm.Show()
            ' Both customers get the same IC, so only the first can be saved.
            For Each szName As String In {"Tan Ah Kow", "Lim Ah Lian"}
                frm.btNew.PerformClick()
                frm.ctlCustInfo.txtName.Text = szName
                frm.ctlCustInfo.txtIC.Text = "800101-14-5555"
                Dim nAsked As Integer = AnswerMessageBoxes(Sub() frm.btSavePrint.PerformClick())
                ' The first save raises no message, the second one message for the taken IC.
                Assert.Equal(If(szName = "Tan Ah Kow", 0, 1), nAsked)
            Next
        End Using
        ' Only the first customer holds that IC afterwards.
        Assert.Equal({"Tan Ah Kow"}, Query("SELECT cstName FROM TCst WHERE cstIC=@p0", "800101-14-5555").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub SupplierIsAdded()
        Using frm As New frmSprList
            frm.Show()
            WhenShown(Of dlgSprInfo)(Sub(dlg)
                                         dlg.txtName.Text = "Borong Sdn Bhd"
                                         dlg.txtTel.Text = "03-1234"
                                         ' The supplier dialog confirms with btOK rather than
                                         ' OK_Button.
                                         dlg.btOK.PerformClick()
                                     End Sub, Sub() frm.btAdd.PerformClick())
            ' The list, bound before its first fill gives the table its fields, shows the row under its captions.
            Dim nRow As Integer = Array.IndexOf(ShownTexts(frm.gcList, "Name"), "Borong Sdn Bhd")
            ' The row is found by its shown name, and its Tel cell read from the same row index.
            Assert.Equal("03-1234", ShownTexts(frm.gcList, "Tel")(nRow))
        End Using
        Dim dr As DataRow = Query("SELECT cstsprDisp, cstsprTel, cstsprActive FROM TCstSpr WHERE cstsprName=N'Borong Sdn Bhd'").Rows(0)
        Assert.Equal("Borong Sdn Bhd", dr(0))
        ' The display name defaults to the name given, and the phone number is stored as typed.
        Assert.Equal("03-1234", dr(1))
    End Sub

    <Fact>
    Public Sub TableGroupIsAdded()
        Using frm As New frmTableGroup
            frm.Show()
            WhenShown(Of dlgEditInfo)(Sub(dlg)
                                          dlg.txtName.Text = "Patio"
                                          dlg.OK_Button.PerformClick()
                                      End Sub, Sub() frm.btAdd.PerformClick())
            ' The new group must show in the list's bound table straight after the dialog closes.
            Assert.Contains("Patio", CType(frm.gcList.DataSource, DataTable).AsEnumerable().Select(Function(r) CStr(r("tblgrpName"))))
        End Using
        ' Exactly one Patio row for branch 0 must be saved.
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TTblGrp WHERE bchid=0 AND tblgrpName=N'Patio'").Rows(0)(0)))
    End Sub

    ' A name already taken is refused with the program's duplicate-name message; the list heads the names Name.
    <Fact>
    Public Sub TableGroupRefusesATakenNameWithItsMessage()
        Using frm As New frmTableGroup
            frm.Show()
            Dim lstMsg As New List(Of String)
            For i As Integer = 1 To 2
                ' MessagesOf runs Add and answers the dialog it opens with the same name on both
                ' passes.
                lstMsg.AddRange(MessagesOf(Sub() frm.btAdd.PerformClick(), Sub(f)
                                                                               CType(f, dlgEditInfo).txtName.Text = "Indoor"
                                                                               CType(f, dlgEditInfo).OK_Button.PerformClick()
                                                                           End Sub))
            Next
            ' Only the second pass raises a message, and exactly this text.
            Assert.Equal({"Table group already exists"}, lstMsg)
            ' The list shows the name once, under the caption Name, so the refused second entry
            ' was not added.
            Assert.Equal({"Indoor"}, ShownTexts(frm.gcList, "Name").Where(Function(sz) sz = "Indoor"))
        End Using
    End Sub

    <Fact>
    Public Sub TablePlanIsSaved()
        ' With _bCreate set, the window starts a new table plan; each menu item adds one table and
        ' btExit saves the plan.
        ShowAndAnswer(New frmOrder_TableCreate With {._bCreate = True}, Sub(frm)
                                                                           frm.NewRoundTableToolStripMenuItem.PerformClick()
                                                                           frm.NewRectangleTableToolStripMenuItem.PerformClick()
                                                                           frm.btExit.PerformClick()
                                                                       End Sub)
        ' The two tables are numbered in the order they were added, 1 then 2.
        Assert.Equal({"1", "2"}, Query("SELECT tblposNum FROM TTblPos ORDER BY tblposid").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    ' Administration > Promotion > Promotion Setup: a quantity and a price promotion added through its
    ' dialog are listed with their buy and free types in words.
    <Fact>
    Public Sub PromotionSetupListsItsTypesInWords()
        ' Opened from the menu of a retail shop, as its edition offers it.
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                ' Opened clicks the menu item and returns the form it opened.
                Dim frm As frmPmtSchdSetupList = MenuJobTests.Opened(Of frmPmtSchdSetupList)(main, main.PromotionSetupToolStripMenuItem)
                ' Each array holds the promotion name, buy condition, buy type, free condition and
                ' free type, in that order.
                For Each aVal() As String In {({"Buy 3 Free 1", "3", "Quantity", "1", "Quantity"}), ({"Spend 20 get 10pct", "20", "Price", "10", "Discount(%)"})}
                    ' A count of 0 means each promotion was saved without a message.
                    Assert.Equal(0, WhenShown(Of dlgPmtSchdSetup)(Sub(dlg)
                                                                       dlg.txtPmtName.Text = aVal(0)
                                                                       dlg.txtBuyCond.Text = aVal(1)
                                                                       dlg.cbBuyType.Text = aVal(2)
                                                                       dlg.txtFreeCond.Text = aVal(3)
                                                                       dlg.cbFreeType.Text = aVal(4)
                                                                       dlg.OK_Button.PerformClick()
                                                                   End Sub, Sub() frm.btAdd.PerformClick()))
                Next
                ' The list shows the buy and free types as words under their captions, in the
                ' order the promotions were added.
                Assert.Equal({"Quantity", "Price"}, ShownTexts(frm.gcList, "Buy type"))
                Assert.Equal({"Quantity", "Discount(%)"}, ShownTexts(frm.gcList, "Free type"))
            End Sub))
    End Sub

End Class
