Imports System.IO
Imports Xunit

' mPoint at the F&B screen, on the member web service stand-in (stubs/MemberWebSvc): a member's
' reserved points item redeemed into the order (More..., Redeem: dlgMbRdmPsvSel), the last redemptions
' and their reset (More..., Last Redeem: frmMbRdmPsvLastTns), and the receipt upload queue
' (clsMbUploadRcpTrn). The item is put up on the service as the back office's Upload Redeem Item sends
' it, for the menu item Teh O Ais. The pop-up lists the two buttons for a shop with a loyalty merchant code.
Public Class PointRedeemTests

    Private Shared _bStarted As Boolean = False
    Private Shared _szMcht As String
    Private Const ItemName As String = "Free Teh O Ais"

    Private Shared Function OrderScreen() As frmOrder_Main_1
        If Not _bStarted Then
            StartPos("mPosMemberRedeemTest", enumStartUpType.POS_Barcode)
            _szMcht = NewNumber("P")
            ' The loyalty merchant code (TCommon 62), as the back office's Advance Setting saves it.
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comString=@p0 WHERE comid=62 ", _szMcht)
            mdSqlComm.mdSQLFillParam( _
                " INSERT INTO TMnCat(mncatid,mncatName,mncatRcpName,mncatActive,mncatParentid,mncatIndex,ktnid,bchid) VALUES(1,N'Drinks',N'Drinks',1,0,1,1,0); " & _
                " INSERT INTO TMnItem(mnitmid,mnitmName,mnitmRcpName,mnitmKtnName,mnitmPLU,mnitmActive,mnitmHide,mnitmSortOrder,ktnid,bchid) VALUES(1,N'Teh O Ais',N'Teh O Ais',N'Teh O Ais',N'',1,0,1,1,0); " & _
                " INSERT INTO TMapItmCat(mnitmid,mncatid,ktnid,bchid) VALUES(1,1,1,0); " & _
                " INSERT INTO TMnPrice(mnPriceid,mnPriceName,mnPriceIndex,ktnid,bchid) VALUES(1,N'Normal',1,1,0); " & _
                " INSERT INTO TMapItmPrice(mnitmid,mnPriceid,mapItmPricePrice,mapItmPriceDefault,mapItmPriceType,mapItmPriceIndex,ktnid,bchid) VALUES(1,1,2.5,1,0,1,1,0); ")
            ' dlgMbPutRdmItem's XML: one TMchtRdmInfo row, with its schema.
            Dim ds As New DataSet
            Dim dt As DataTable = ds.Tables.Add("TMchtRdmInfo")
            For Each szCol As String In {"mnitmid", "stoitmid", "mchtrdminfPoint", "mchtrdminfMaxQtyRedim", "mchtrdminfType"}
                dt.Columns.Add(szCol, GetType(Integer))
            Next
            dt.Columns.Add("mchtrdminfItemName") : dt.Columns.Add("mchtrdminfDesp")
            dt.Rows.Add(1, 0, 10, 5, 1, ItemName, "One iced tea")
            Dim sw As New StringWriter
            ds.WriteXml(sw, XmlWriteMode.WriteSchema)
            Dim ws As New MemberWebSvc.Service1
            ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
            Assert.DoesNotContain("Error", ws.MMMchtRdmInfoSet("0.0.0.0", clsCommon.GetMchtCode(), sw.ToString()))
        End If
        Dim f As frmOrder_Main_1 = TakeAwayScreen(Not _bStarted)
        _bStarted = True
        Return f
    End Function

    ' A new member with 12 points from a scanned receipt, who reserves the item; returns the code.
    Private Shared Function Reserve(ByVal szPhone As String) As String
        Dim szKey As String = NewNumber("")
        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        Assert.Equal("OK", ws.MMMchtTrnRcp("0.0.0.0", _szMcht, "", szKey, "R000777;12.00;12"))
        Dim aRes() As String = MemberApp("join," & _szMcht & "," & szPhone & ",Eve", "scan," & _szMcht & "," & szPhone & "," & szKey,
                                         "reserve," & _szMcht & "," & szPhone & "," & ItemName & ",1,less ice")
        Assert.StartsWith("code ", aRes(2))
        Return aRes(2).Substring(5)
    End Function

    ' The button of the F&B screen's More... pop-up, opened as the cashier opens it, once it is listed.
    Private Shared Function MoreButton(ByVal f As frmOrder_Main_1, ByVal fnButton As Func(Of dlgPopupMain, CButtonLib.CButton)) As CButtonLib.CButton
        f.btMore.PerformClick()
        Dim bt As CButtonLib.CButton = fnButton(f.OwnedForms.OfType(Of dlgPopupMain)().Single())
        Assert.True(bt.Visible)
        Return bt
    End Function

    ' The code keyed in on the keyboard, one character a key (the Code box takes its MaxLength).
    Private Shared Sub KeyIn(ByVal d As dlgMbRdmPsvSel, ByVal szCode As String)
        For Each ch As Char In szCode
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.txtRdmCode, {Message.Create(d.txtRdmCode.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)})
        Next
    End Sub

    Private Shared Function RedeemByCode(ByVal f As frmOrder_Main_1, ByVal szCode As String) As List(Of String)
        Return RunJob(Sub() MoreButton(f, Function(p) p.btRdmPsv).PerformClick(), Answer(Sub(d As dlgMbRdmPsvSel)
                                                     KeyIn(d, szCode)
                                                     d.btOK.PerformClick() ' looks the code up
                                                     d.btOK.PerformClick() ' takes it
                                                 End Sub))
    End Function

    Private Shared Function PointsOf(ByVal szPhone As String) As Integer
        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        Return CInt(ws.MMMchtGetMbList("0.0.0.0", _szMcht).Tables(0).Select("mbinfPhoneNumberDisp='" & szPhone & "'")(0)("mbptrecPoint"))
    End Function

    <Fact>
    Public Sub ReservedItemIsRedeemedIntoTheOrderOnce()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim szPhone As String = NewNumber("605")
        Dim szCode As String = Reserve(szPhone)
        Dim lstMsg = RedeemByCode(f, szCode)
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Dim dr As DataRow = Assert.Single(f._dtOdrDtl.Rows.Cast(Of DataRow))
        Assert.Equal(1, CInt(dr("mnitmid")))
        Assert.Equal(10, CInt(dr("odrdtlRdmPoint")))
        Assert.Equal(szPhone, dr("odrdtlRdmPhoneNumber"))
        Assert.Equal(2, PointsOf(szPhone))

        ' The same code again: the service says it is used, and nothing is added.
        Dim lstText As New List(Of String)
        RunJob(Sub() MoreButton(f, Function(p) p.btRdmPsv).PerformClick(), Answer(Sub(d As dlgMbRdmPsvSel)
                                              KeyIn(d, szCode)
                                              d.btOK.PerformClick()
                                              lstText.Add(d.txtItem.Text)
                                              d.btCancel.PerformClick()
                                          End Sub))
        Assert.Equal({"Already redeemed."}, lstText)
        Assert.Single(f._dtOdrDtl.Rows.Cast(Of DataRow))
    End Sub

    <Fact>
    Public Sub LastRedemptionIsListedAndResetGivesThePointsBack()
        Dim f As frmOrder_Main_1 = OrderScreen()
        Dim szPhone As String = NewNumber("606")
        ' Another member's redemption, listed after this one.
        Assert.Empty(RedeemByCode(f, Reserve(NewNumber("607"))))
        Assert.Empty(RedeemByCode(f, Reserve(szPhone)))
        Dim nRows As Integer = -1, szPhones As String() = Nothing
        Dim lstMsg = RunJob(Sub() MoreButton(f, Function(p) p.btLastTnsRdmPsv).PerformClick(), Answer(Sub(d As frmMbRdmPsvLastTns)
                                                                  Dim row As DataGridViewRow = d.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("mbinfPhoneNumber").Value) = szPhone)
                                                                  Assert.Equal(ItemName, row.Cells("mchtrdmpsvItemName").Value)
                                                                  Assert.Equal("admin", row.Cells("mchtrdmpsvTrnUserName").Value)
                                                                  d.dgLV.ClearSelection()
                                                                  row.Selected = True
                                                                  nRows = d.dgLV.Rows.Count
                                                                  d.btReset.PerformClick() ' asks first; the driver answers OK
                                                                  nRows -= d.dgLV.Rows.Count
                                                                  szPhones = d.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("mbinfPhoneNumber").Value)).ToArray()
                                                                  d.btExit.PerformClick()
                                                              End Sub))
        Assert.Equal({"Are you sure to Reset this item?"}, lstMsg)
        Assert.Equal(1, nRows)
        Assert.DoesNotContain(szPhone, szPhones)
        Assert.Equal(12, PointsOf(szPhone))
    End Sub

    <Fact>
    Public Sub QueuedReceiptReachesTheMemberService()
        ' The clock timer's upload (clsMbUploadRcpTrn.Run): the queue becomes one batch, sent with this
        ' PC's hardware key and deleted once the service takes it; the member then scans the receipt.
        OrderScreen()
        Dim szMb As String = Path.Combine(clsCommon.GetTmpFolder().Replace("\", "/"), "mb")
        ' A new work folder has no queue folder: the first receipt queued makes it.
        If Directory.Exists(szMb) Then Directory.Delete(szMb, True)
        clsMbUploadRcpTrn.SaveMbRcpTrn(_szMcht, 7001, "R000801;5.00;5")
        ' The worker takes the queue once the connection test page answers.
        Dim dtEnd As Date = Now.AddSeconds(10)
        While Directory.GetFiles(szMb).Length > 0 AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Assert.Empty(Directory.GetFiles(szMb))
        Dim szPhone As String = NewNumber("607")
        Assert.Equal({"OK", "5 points"}, MemberApp("join," & _szMcht & "," & szPhone & ",Fay", "scan," & _szMcht & "," & szPhone & ",7001"))
    End Sub

End Class
