' Drives the loyalty screens of the back office against the member web service and checks the
' effect on both sides. Members are made and act through MemberApp, the admin side is clicked
' through frmMain's menu items inside MenuJobTests.OnMain, and the outcome is read back from the
' grids, from the service's queued messages file, or from the service itself. The constructor
' creates one merchant code per test process, and every test joins its members under it. So rows
' from several tests share one merchant, and each test picks out its own rows by the values
' NewNumber returns. A dialog that a click opens is handled by WhenShown, which is given the code
' that answers the dialog and then the click that opens it.
Imports System.IO
Imports Xunit

' The Loyalty menu's jobs on the member web service (its stand-in, stubs/MemberWebSvc): the member list
' (list, blacklist, message), Send Message, Upload Redeem Item and the Redeem Menu List, the member
' transaction history of an uploaded receipt, and Activate Product, which the service refuses. The
' shop's loyalty merchant code is set in Advance Setting, as a user sets it.
Public Class MemberSvcTests

    ''' <summary>
    ''' Kept apart from the menu job tests, which select a database of their own.
    ''' </summary>
    Private Const DBName As String = "mPosBackMemberTest"
    ''' <summary>
    ''' Shared across instances: xUnit builds a new instance for each test, so this field is what
    ''' limits the Advance Setting step to the first test that runs.
    ''' </summary>
    Private Shared _szMcht As String

    Public Sub New()
        UseDatabase(DBName)
        ' Every test still selects the database; only the merchant setup is skipped once the code
        ' exists.
        If _szMcht IsNot Nothing Then Return
        _szMcht = NewNumber("M")
        ' The document prefixes are filled together with the merchant code so that the dialog is
        ' saved with complete settings.
        Assert.Equal(0, ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                                              dlg.txtDocPrefixRcp.Text = "R"
                                                              dlg.txtDocPrefixDeposit.Text = "D"
                                                              dlg.txtDocPrefixReturnSales.Text = "RS"
                                                              dlg.txtLoyaltyMerchantCode.Text = _szMcht
                                                              dlg.OK_Button.PerformClick()
                                                          End Sub))
        ' Reading the code back through clsCommon proves the dialog stored it where the rest of
        ' the program looks it up.
        Assert.Equal(_szMcht, clsCommon.GetMchtCode())
    End Sub

    ' The lines the service queued for the phone number (messages.txt of the stand-in's data).
    Private Shared Function MessagesTo(ByVal szPhone As String) As String()
        ' If the file does not exist, nothing has been queued yet, and the result is an empty
        ' array rather than an exception.
        Dim szFile As String = Path.Combine(DataFolder(), "messages.txt")
        ' The phone number is matched with a space on each side, so a search for 6011 does not
        ' pick up a line queued for 60112.
        Return If(File.Exists(szFile), File.ReadAllLines(szFile).Where(Function(s) s.Contains(" -> " & szPhone & " ")).ToArray(), {})
    End Function

    <Fact>
    Public Sub MemberListShowsBlacklistsAndMessagesTheMembers()
        Dim szAlice As String = NewNumber("601"), szBob As String = NewNumber("601")
        ' MemberApp gives one answer per command, in order, so the two joins must both answer OK.
        Assert.Equal({"OK", "OK"}, MemberApp("join," & _szMcht & "," & szAlice & ",Alice", "join," & _szMcht & "," & szBob & ",Bob"))
        MenuJobTests.OnMain(Sub(main)
                   main.mnMainLoyeltyMemberList.PerformClick()
                   Dim frm As frmMbInfoList = Assert.IsType(Of frmMbInfoList)(Assert.Single(main.MdiChildren))
                   Dim rows = frm.dgLV.Rows.Cast(Of DataGridViewRow).ToList()
                   ' Single fails if the phone number appears twice or not at all, so a doubled
                   ' join would also be caught.
                   Dim rowAlice As DataGridViewRow = rows.Single(Function(r) CStr(r.Cells("mbinfPhoneNumberDisp").Value) = szAlice)
                   Dim rowBob As DataGridViewRow = rows.Single(Function(r) CStr(r.Cells("mbinfPhoneNumberDisp").Value) = szBob)
                   Assert.Equal("Alice", rowAlice.Cells("mbinfNickNameDisp").Value)

                   ' Ticking Black List blocks her at the service: she can no longer reserve.
                   EditCell(frm.dgLV, rowAlice.Index, "mbptrecBlock", True)
                   ' The item name is not a real item, yet the answer is the block error and not
                   ' "no such item", so the block is checked before the item. The empty last field
                   ' is the reservation note.
                   Assert.Equal({"Error: member blocked"}, MemberApp("reserve," & _szMcht & "," & szAlice & ",Anything,1,"))

                   ' Message To Selection reaches the selected member only.
                   frm.dgLV.ClearSelection()
                   rowBob.Selected = True
                   ' The current cell is moved onto the same row so that the selection and the
                   ' current row both point at one member.
                   frm.dgLV.CurrentCell = rowBob.Cells("mbinfNickNameDisp")
                   WhenShown(Of dlgMbPushMsg)(Sub(dlg)
                                                  dlg.txtMsg.Text = "Happy hour at five"
                                                  dlg.OK_Button.PerformClick()
                                              End Sub, Sub() frm.btMsgToSel.PerformClick())
               End Sub)
        ' This is checked after OnMain has closed the window, from the lines the service wrote.
        Assert.Single(MessagesTo(szBob).Where(Function(s) s.EndsWith("Happy hour at five")))
        ' The blocked member received no message of any kind, not only none with this text.
        Assert.Empty(MessagesTo(szAlice))
    End Sub

    <Fact>
    Public Sub SendMessageReachesEveryMember()
        Dim szAlice As String = NewNumber("602"), szBob As String = NewNumber("602")
        MemberApp("join," & _szMcht & "," & szAlice & ",Alice", "join," & _szMcht & "," & szBob & ",Bob")
        ' The menu item sends to all members of the merchant, so each of the two members is
        ' checked for the text.
        MenuJobTests.OnMain(Sub(main) WhenShown(Of dlgMbPushMsg)(Sub(dlg)
                                                         dlg.txtMsg.Text = "New menu tomorrow"
                                                         dlg.OK_Button.PerformClick()
                                                     End Sub, Sub() main.mnMainLoyaltySendMsg.PerformClick()))
        ' Single on the filtered lines also fails if the message was queued twice.
        Assert.Single(MessagesTo(szAlice).Where(Function(s) s.EndsWith("New menu tomorrow")))
        Assert.Single(MessagesTo(szBob).Where(Function(s) s.EndsWith("New menu tomorrow")))
    End Sub

    <Fact>
    Public Sub UploadedRedeemItemIsOfferedToTheMembers()
        ' The item name carries a fresh number, so the lookups by name below find only this test's
        ' item.
        Dim szPhone As String = NewNumber("603"), szItem As String = NewNumber("Free coffee ")
        MenuJobTests.OnMain(Sub(main)
                   ' The item put up is the menu item selected in Catering > Menu Items.
                   main.MnMainMenuItems.PerformClick()
                   Dim frm As frmMnItmComList = Assert.IsType(Of frmMnItmComList)(Assert.Single(main.MdiChildren))
                   WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                                  dlg.txtName.Text = szItem
                                                  dlg.cbPriceType.SelectedIndex = 2 ' custom price, asked at the POS
                                                  dlg.OK_Button.PerformClick()
                                              End Sub, Sub() frm.btAdd.PerformClick())
                   ' The new row is found by name and made current, because the upload takes its
                   ' item from the current row.
                   frm.dgLV.CurrentCell = frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("mnitmName").Value) = szItem).Cells("mnitmName")
                   WhenShown(Of dlgMbPutRdmItem)(Sub(dlg)
                                                     ' The upload dialog opens already filled with the
                                                     ' current item's name.
                                                     Assert.Equal(szItem, dlg.txtItemName.Text)
                                                     ' A cost of zero points lets a member who has only
                                                     ' just joined reserve the item.
                                                     dlg.txtPoint.Text = "0"
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub, Sub() main.cmsUploadRedeemItem.PerformClick())
               End Sub)
        ' A member of the shop reserves it in the app and gets the code the cashier keys in, which
        ' brings the POS the menu item to add to the order.
        Dim aRes() As String = MemberApp("join," & _szMcht & "," & szPhone & ",Carol", "reserve," & _szMcht & "," & szPhone & "," & szItem & ",1,no sugar")
        ' The second answer is "code " followed by the redeem code; Substring(5) below cuts off
        ' exactly those five characters.
        Assert.StartsWith("code ", aRes(1))
        Dim ws As New MemberWebSvc.Service1
        ' The URL is resolved through mdConst so that the test calls the same service the program
        ' uses.
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        ' Looking up the reservation by its code returns the redeem item's row, which carries the
        ' menu item id the POS adds to the order.
        Dim dr As DataRow = ws.MMMchtGetRdmPsvListByCode("0.0.0.0", _szMcht, aRes(1).Substring(5)).Tables(0).Rows(0)
        ' The id must be the TMnItem row that the Menu Items dialog created under this name.
        Assert.Equal(Query("SELECT mnitmid FROM TMnItem WHERE mnitmName=@p0", szItem).Rows(0)(0), dr("mnitmid"))
    End Sub

    <Fact>
    Public Sub RedeemMenuListShowsTheItemsPutUpAndDeletesOne()
        Dim szTea As String = NewNumber("Free tea "), szCake As String = NewNumber("Free cake ")
        ' This puts an item up by typing its name, without any menu item being current in a list.
        Dim putUp = Sub(main As frmMain, szItem As String) WhenShown(Of dlgMbPutRdmItem)(Sub(dlg)
                                                                                          dlg.txtItemName.Text = szItem
                                                                                          dlg.txtPoint.Text = "0"
                                                                                          dlg.OK_Button.PerformClick()
                                                                                      End Sub, Sub() main.cmsUploadRedeemItem.PerformClick())
        ' Names are returned in grid order, so the comparisons below also check the listing order.
        Dim listed = Function(frm As frmMbRdmMenuList) frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("mchtrdminfItemName").Value)).ToArray()
        MenuJobTests.OnMain(Sub(main)
                   putUp(main, szTea)
                   Dim frm As frmMbRdmMenuList = MenuJobTests.Opened(Of frmMbRdmMenuList)(main, main.mnMainLoyeltyRedeemMenuList)
                   ' Only the first item appears, because the second is put up after the form has
                   ' loaded its list.
                   Assert.Equal({szTea}, listed(frm))
                   ' Search lists again what the service holds: the item put up since.
                   putUp(main, szCake)
                   frm.btGO.PerformClick()
                   Assert.Equal({szTea, szCake}, listed(frm))
                   ' Row 0 holds the first item, as the order check above shows, so that item is
                   ' the one deleted.
                   frm.dgLV.CurrentCell = frm.dgLV.Rows(0).Cells("mchtrdminfItemName")
                   ' Exactly one confirmation appears, and it is answered Yes before the delete
                   ' goes ahead.
                   Assert.Equal(1, AnswerMessages(Sub() frm.btDel.PerformClick(), DialogResult.Yes))
                   Assert.Equal({szCake}, listed(frm))
               End Sub)
        ' The members can no longer reserve the item taken off.
        Dim szPhone As String = NewNumber("605")
        ' The join must still answer OK, so the error can only come from the removed item.
        Assert.Equal({"OK", "Error: no such item"}, MemberApp("join," & _szMcht & "," & szPhone & ",Erin", "reserve," & _szMcht & "," & szPhone & "," & szTea & ",1,"))
    End Sub

    <Fact>
    Public Sub MemberTransactionHistoryShowsTheScannedReceipt()
        Dim szPhone As String = NewNumber("604"), szKey As String = NewNumber("")
        ' The receipt as the POS's upload queue (clsMbUploadRcpTrn) sends it; the member scans it.
        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        ' The last argument holds the receipt number, the amount and the points, separated by
        ' semicolons; the third field, 15, is what the scan reports and the history shows.
        Assert.Equal("OK", ws.MMMchtTrnRcp("0.0.0.0", _szMcht, "", szKey, "R000123;15.00;15"))
        Assert.Equal({"OK", "15 points"}, MemberApp("join," & _szMcht & "," & szPhone & ",Dave", "scan," & _szMcht & "," & szPhone & "," & szKey))

        MenuJobTests.OnMain(Sub(main)
                   main.mnMainLoyeltyMemberScanList.PerformClick()
                   Dim frm As frmMbMbTrnList = Assert.IsType(Of frmMbMbTrnList)(Assert.Single(main.MdiChildren))
                   ' Searching by phone narrows the history to this member, since other tests add
                   ' scans under the same merchant.
                   frm.txtSch.Text = szPhone
                   frm.btGO.PerformClick()
                   Dim row As DataGridViewRow = Assert.Single(frm.dgLV.Rows.Cast(Of DataGridViewRow))
                   Assert.Equal("R000123", row.Cells("mbpttrnRcpNum").Value)
                   Assert.Equal(15, CInt(row.Cells("mbpttrnPoint").Value))
                   ' The nickname given at join time is shown next to the transaction.
                   Assert.Equal("Dave", row.Cells("mbinfNickNameDisp").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub MemberScanListSearchedAgainListsTheReceiptOnce()
        Dim szPhone As String = NewNumber("606"), szKey As String = NewNumber("")
        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        Assert.Equal("OK", ws.MMMchtTrnRcp("0.0.0.0", _szMcht, "", szKey, "R000124;8.00;8"))
        MemberApp("join," & _szMcht & "," & szPhone & ",Faye", "scan," & _szMcht & "," & szPhone & "," & szKey)
        MenuJobTests.OnMain(Sub(main)
                   main.mnMainLoyeltyMemberScanList.PerformClick()
                   Dim frm As frmMbMbTrnList = Assert.IsType(Of frmMbMbTrnList)(Assert.Single(main.MdiChildren))
                   frm.txtSch.Text = szPhone
                   frm.btGO.PerformClick()
                   ' Searching a second time must replace the grid's rows, not add to them, so the
                   ' receipt still appears once.
                   frm.btGO.PerformClick()
                   Assert.Single(frm.dgLV.Rows.Cast(Of DataGridViewRow))
               End Sub)
    End Sub

    <Fact>
    Public Sub ActivateProductLeavesTheProductUnactivated()
        ' The request goes to the service, which refuses it: its one message, and no key is kept.
        Dim lstMsg As List(Of String) = Nothing
        ' MessagesOf collects the message boxes shown during the click; the refusal must be the
        ' only one.
        MenuJobTests.OnMain(Sub(main) lstMsg = MessagesOf(Sub() main.mnMainLoyaltyActivateProduct.PerformClick()))
        Assert.StartsWith("Error: Activation refused", Assert.Single(lstMsg))
        ' An empty hardware key shows that nothing was stored after the refusal.
        Assert.Equal("", clsMbCom.GetHWKey())
    End Sub

End Class
