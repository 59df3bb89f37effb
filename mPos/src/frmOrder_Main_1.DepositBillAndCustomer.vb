' Loads a saved deposit transaction into the open order, adds redeemed member items and discount
' or charge lines, and handles customer selection along with several button and timer handlers.
' The order lives in shared tables: row 0 of _dtOdrHdr and _dtTrnHdr holds the header, and
' _dtOdrDtl holds the lines. Methods write into these tables and then call LVRefresh to redraw the
' list. Most entry points need an open order, meaning _dtOdrHdr has a row, and exit early without
' one. A customer change is accepted into the header and, when the order already has a positive
' odrhdrid, saved through Save.
Imports System.Threading
Imports Newtonsoft.Json

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the header of deposit transaction id into the open order. Unless the module is
    ''' deposit-without-items, it also re-creates each of the deposit's detail lines as new order
    ''' lines. One batch runs three queries, so ds.Tables(0) is the transaction header, Tables(1)
    ''' its details and Tables(2) the SR GST percent.
    ''' </summary>
    Private Sub DoLoadDepositBill(ByVal id As Integer)
        Dim szSQL As String = ""
        Dim ds As New DataSet
        Dim nCnt As Integer


        If _dtOdrHdr.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PleaseSelectTableFirst", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        szSQL &= " Select * from VTrnHdr" & _
                 " where trnhdrid=" & id & ";"
        szSQL &= " Select * from VTrnDtl" & _
                 " where trnhdrid=" & id & ";"
        szSQL &= " Select gstaccPercent from TGSTAcc where  gstaccCode='SR' ; "


        ' Every header value below is read from the first row of Tables(0).
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        _dtOdrHdr.Rows(0)("cstid") = ds.Tables(0)(0)("cstid")
        _dtOdrHdr.Rows(0)("cstDispName") = ds.Tables(0)(0)("cstDispName")
        _dtOdrHdr.Rows(0)("BillUserName") = ds.Tables(0)(0)("BillUserName")
        ' Both odrhdrDpstRefid and trnhdrDpstRefid take the deposit's trnhdrid, which links the
        ' current order and transaction to that deposit.
        _dtOdrHdr.Rows(0)("odrhdrDpstRefid") = ds.Tables(0)(0)("trnhdrid")

        _dtTrnHdr.Rows(0)("trnhdrRefNo") = ds.Tables(0)(0)("trnhdrRefNo")
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = ds.Tables(0)(0)("trnhdrid")

        ' The deposit's rounded amount and receipt string go into form-level fields, not into the
        ' order tables.
        _decDepositAmt = ds.Tables(0)(0)("trnhdrRoundAmt")
        _szDepositRcpStr = ds.Tables(0)(0)("trnhdrRcpStr")

        ' gModuleType is a set of bit flags. And-ing it with DepositNoItem is nonzero when that
        ' flag is set, and in that case no detail lines are copied.
        If gModuleType And enumModuleType.DepositNoItem Then 'no item purchased for this type
        Else
            For nCnt = 0 To ds.Tables(1).Rows.Count - 1
                Dim drNew As DataRow

                ' Each copied line keeps the source item, price, quantity, kitchen and stock ids,
                ' and tax and service values. Ids, indexes, bill number, paid quantity and row
                ' version are reset to 0, so the line is not tied to any existing order detail
                ' record.
                drNew = _dtOdrDtl.NewRow
                drNew("odrdtlDesp1") = ds.Tables(1)(nCnt)("Desp1")
                drNew("odrdtlDesp2") = ds.Tables(1)(nCnt)("Desp2")
                drNew("odrdtlDesp3") = ds.Tables(1)(nCnt)("Desp3")
                drNew("odrdtlDisp") = GenDisp(drNew("odrdtlDesp1"), drNew("odrdtlDesp2"), drNew("odrdtlDesp3"))

                drNew("odrdtlPrice") = ds.Tables(1)(nCnt)("trndtlPrice")
                drNew("odrdtlQty") = ds.Tables(1)(nCnt)("trndtlQty")
                drNew("odrdtlTakeAway") = 0
                drNew("TakeAway") = ""
                drNew("odrdtlcatMaxPrice") = 0
                drNew("mnitmid") = ds.Tables(1)(nCnt)("mnitmid")
                drNew("catitmid") = ds.Tables(1)(nCnt)("catitmid")
                drNew("odrdtlSpCat") = 0
                drNew("odrdtlBillNo") = 0
                drNew("odrdtlid") = 0
                drNew("odrdtlQtyPaid") = 0
                drNew("pnthdrid") = 0
                drNew("pntdtlIndex") = 0
                drNew("odrdtlIndex") = 0
                drNew("odrdtlRowVer64") = 0


                drNew("ktnid") = ds.Tables(1)(nCnt)("ktnid")
                drNew("stoitmid") = ds.Tables(1)(nCnt)("stoitmid")
                drNew("odrdtlKtnTime") = DBNull.Value
                drNew("odrdtlCreateTime") = DBNull.Value
                ' Always True here, whereas InsertItemDiscount derives the same flag from
                ' stoitmCanPrint.
                drNew("odrdtlKtnEnd") = True
                drNew("odrdtlKtnPrepared") = 0
                drNew("odrdtlCreateUserDocid") = 0
                drNew("odrdtlPropAddAmt") = 0
                drNew("odrdtlPropMinusAmt") = 0
                drNew("odrdtlPropMinusPercent") = 0
                drNew("odrdtlLineType") = enumTrnDtlLineType.LineSto
                drNew("odrdtlCreateUser") = glUsrName

                drNew("odrdtlCmbParent") = False
                drNew("odrdtlCmbGp") = 0

                ' The source line's VerifyByUser and trndtlVerifyMethod are carried into the
                ' redemption phone-number and member-id columns, and the points are reset to 0.
                drNew("odrdtlRdmPhoneNumber") = ds.Tables(1)(nCnt)("VerifyByUser")
                drNew("odrdtlRdmMbinfid") = ds.Tables(1)(nCnt)("trndtlVerifyMethod")
                drNew("odrdtlRdmPoint") = 0
                drNew("odrdtlRdmPsvid") = 0

                drNew("odrdtlIsSvcChg") = ds.Tables(1)(nCnt)("trndtlIsSvcChg")
                drNew("odrdtlIsGovTax") = ds.Tables(1)(nCnt)("trndtlIsGovTax")


                drNew("odrdtlDuration") = 0
                drNew("odrdtlSvcChgPercent") = ds.Tables(1)(nCnt)("trndtlSvcPercent")
                drNew("odrdtlSvcChgAmt") = ds.Tables(1)(nCnt)("trndtlSvcAmt")

                drNew("odrdtlSSTCode") = ds.Tables(1)(nCnt)("trndtlGSTCode")

                ' Only the GST percent is passed through mdVal; the other values are copied as
                ' they stand.
                drNew("odrdtlSSTPercent") = mdVal(ds.Tables(1)(nCnt)("trndtlGSTPercent"))
                drNew("odrdtlSSTAmt") = ds.Tables(1)(nCnt)("trndtlGSTAmt")


                drNew("odrdtlSvcTaxPercent") = ds.Tables(1)(nCnt)("trndtlSvcTaxPercent")
                drNew("odrdtlSvcTaxAmt") = ds.Tables(1)(nCnt)("trndtlSvcTaxAmt")

                _dtOdrDtl.Rows.Add(drNew)
            Next
        End If
        LVRefresh()

    End Sub

    ''' <summary>
    ''' Lets the user pick an item to redeem, adds it through MnItmSel, and stamps the redemption
    ''' details on the returned row before telling the member web service. It does nothing if there
    ''' is no open order, the dialog is not OK, or the chosen _mnitmid is 0 or less.
    ''' </summary>
    Public Sub DoRdmPsv()
        Dim dlgSel As dlgMbRdmPsvSel
        Dim ds As New DataSet
        Dim szSQL As String
        Dim dr As DataRow




        If _dtOdrHdr.Rows.Count = 0 Then
            Exit Sub
        End If

        dlgSel = New dlgMbRdmPsvSel
        dlgSel.Text = "Redeem"
        If dlgSel.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If dlgSel._mnitmid <= 0 Then
                Exit Sub
            End If

            Dim svc As New MemberWebSvc.Service1

            ' mdGetMemberWebSvcURL receives the proxy's default URL, and its result replaces that
            ' URL before any call is made.
            svc.Url = mdGetMemberWebSvcURL(svc.Url)

            dr = MnItmSel(dlgSel._mnitmid, dlgSel._stoitmid, 0, "", True, 0, 0, "", "", "", "", False)

            If dr Is Nothing Then
                Exit Sub
            End If

            ' Points come from txtPoint through mdVal. The dialog's phone number, member id and
            ' redemption record id are then written onto the new line.
            dr("odrdtlRdmPoint") = mdVal(dlgSel.txtPoint.Text)
            dr("odrdtlRdmPhoneNumber") = dlgSel.txtMbPhoneNumber.Text
            dr("odrdtlRdmMbinfid") = dlgSel._mbinfid
            dr("odrdtlRdmPsvid") = dlgSel._mchtrdmpsvid
            ' This call happens after MnItmSel has already added the line. Only the exact reply
            ' "Error: Item deleted." is checked, and on that reply the line is removed again and the
            ' quantity edit below is skipped.
            Dim szRes As String = svc.MMMbPtPsvSetTrn("0.0.0.0", clsCommon.GetMchtCode(), dlgSel._mchtrdmpsvid.ToString, glUsrName) 'set this item void when it is successfully add

            If szRes = "Error: Item deleted." Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyDeleted", ""), MsgBoxStyle.OkOnly)
                dr.Delete()
                LVRefresh()
                Exit Sub
            End If

            ' A quantity above 1 is applied through DoEditQty after the line exists; 1 or less
            ' leaves the quantity MnItmSel set.
            If mdVal(dlgSel.txtQty.Text) > 1 Then
                DoEditQty(mdVal(dlgSel.txtQty.Text), False, 0, Nothing)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the last redemption transactions form modally under the title Redeem; nothing is read
    ''' back from it.
    ''' </summary>
    Public Sub DoLastTnsRdmPsv()
        Dim dlMbRdmPsvLastTns As New frmMbRdmPsvLastTns
        Dim ds As New DataSet

        dlMbRdmPsvLastTns.Text = "Redeem"
        dlMbRdmPsvLastTns.ShowDialog(Me)

    End Sub

#Region "Misc Button"
    ''' <summary>
    ''' Besides updating the clock label, every tick calls clsMbUploadRcpTrn.Run, so that call runs
    ''' on the UI thread at the timer's interval.
    ''' </summary>
    Private Sub tmClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmClock.Tick
        lbTime.Text = mdGetTime().ToString(gszTimeSecFormat)

        Call clsMbUploadRcpTrn.Run()
    End Sub

#End Region

   

   
    ''' <summary>
    ''' The item chosen in the stock search goes to MnItmSel with mnitmid 0 and the fifth argument
    ''' False, where DoRdmPsv passes True.
    ''' </summary>
    Private Sub btItmSearch_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btItmSearch.ClickButtonArea
        Dim dlg As New dlgStoItmSch

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            MnItmSel(0, dlg._stoitmid, 0, "", False, 0, 0, "", "", "", "", False)
        End If

    End Sub

    ''' <summary>
    ''' Adds one order line for a discount, IB pay discount, extra charge or delivery charge, based
    ''' on the stock item coded DISCOUNT, EXTRA CHARGES or DELIVERY CHARGES. Any other type exits at
    ''' once. When bIsAmount is set, decAmount is a fixed amount; otherwise it is a percent of
    ''' _decGrossAmount. Discounts become negative prices. The list is not refreshed here.
    ''' </summary>
    Private Sub InsertItemDiscount(ByVal nDiscountType As enumDiscountType, ByVal bIsAmount As Boolean, ByVal decAmount As Decimal)
        Dim szSQL As String
        Dim ds As System.Data.DataTable
        Dim nCnt As Integer
        Dim szTxt As String = ""
        Dim drAdd As DataRow
        Dim nAmount As Decimal
        Dim nLoopCnt As Integer = 0

loopDiscChk:
        ds = New DataTable

        If nDiscountType = enumDiscountType.ExtraCharges Then
            szSQL = "select * from VStoItmAcc where stoitmCode=N'EXTRA CHARGES'"
        ElseIf nDiscountType = enumDiscountType.Discount OrElse nDiscountType = enumDiscountType.IBPayDisc Then
            szSQL = "select * from VStoItmAcc where stoitmCode=N'DISCOUNT'"
        ElseIf nDiscountType = enumDiscountType.DeliveryCharges Then
            szSQL = "select * from VStoItmAcc where stoitmCode=N'DELIVERY CHARGES'"
        Else
            Exit Sub
        End If

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' When the item row is missing, CheckDiscountItem runs and the lookup repeats. nLoopCnt
        ' goes 1 (retry), 2 (retry), 3 (message and exit), so there are at most three queries and
        ' nothing is added on failure.
        If ds.Rows.Count = 0 Then
            nLoopCnt += 1
            clsUpdateSQL.CheckDiscountItem()
            If nLoopCnt <> 3 Then
                GoTo loopDiscChk
            Else
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "EXTRACHARGESDISCOUNTItemNotFound", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' Delivery charges fall through to the last branch whatever bIsAmount is, so decAmount is
        ' always a fixed amount for them.
        If bIsAmount AndAlso nDiscountType = enumDiscountType.ExtraCharges Then
            nAmount = decAmount
            szTxt = ""
        ElseIf bIsAmount AndAlso (nDiscountType = enumDiscountType.Discount OrElse nDiscountType = enumDiscountType.IBPayDisc) Then
            nAmount = (-decAmount)
            szTxt = ""
        ElseIf bIsAmount = False AndAlso nDiscountType = enumDiscountType.ExtraCharges Then
            nAmount = _decGrossAmount * (decAmount / 100)
            nAmount = Math.Round(nAmount, 2, MidpointRounding.AwayFromZero)
            ' The % format multiplies by 100, so decAmount 12.5 becomes 0.125 and displays as
            ' "12.5%". This text is appended to the item name in the line description.
            szTxt = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        ElseIf bIsAmount = False AndAlso (nDiscountType = enumDiscountType.Discount OrElse nDiscountType = enumDiscountType.IBPayDisc) Then

            nAmount = (_decGrossAmount * (decAmount / 100))
            ' Worked example: a 10 percent discount on a gross of 123.45 gives 12.345, which is
            ' negated and rounded away from zero to -12.35.
            nAmount = Math.Round(-nAmount, 2, MidpointRounding.AwayFromZero)
            szTxt = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        ElseIf nDiscountType = enumDiscountType.DeliveryCharges Then
            nAmount = decAmount
            szTxt = ""
        End If

        ' The empty case has already exited above, so ds has at least one row here.
        If ds.Rows.Count > 0 Then
            drAdd = _dtOdrDtl.NewRow

            drAdd("odrdtlDesp1") = ds.Rows(0)("stoitmName") & If(szTxt = "", "", " " & szTxt)
            drAdd("odrdtlDesp2") = ""
            drAdd("odrdtlDesp3") = ""
            drAdd("odrdtlDisp") = GenDisp(drAdd("odrdtlDesp1"), drAdd("odrdtlDesp2"), drAdd("odrdtlDesp3"))


            drAdd("odrdtlPrice") = nAmount
            drAdd("odrdtlQty") = 1
            drAdd("odrdtlTakeAway") = 0
            drAdd("TakeAway") = ""
            drAdd("odrdtlcatMaxPrice") = 0
            drAdd("mnitmid") = 0
            ' mnitmid is 0, so the line refers only to the stock item and its category.
            drAdd("catitmid") = ds.Rows(0)("stoitmCatid")
            drAdd("odrdtlSpCat") = 0
            drAdd("odrdtlBillNo") = 0
            drAdd("odrdtlid") = 0
            drAdd("odrdtlQtyPaid") = 0
            drAdd("pnthdrid") = 0
            drAdd("pntdtlIndex") = 0
            drAdd("odrdtlIndex") = 0
            drAdd("odrdtlRowVer64") = 0

            drAdd("ktnid") = ds.Rows(0)("ktnid")
            drAdd("stoitmid") = ds.Rows(0)("stoitmid")
            drAdd("odrdtlKtnTime") = DBNull.Value
            drAdd("odrdtlCreateTime") = DBNull.Value
            ' The kitchen-end flag is the inverse of stoitmCanPrint, so a printable item gets
            ' False.
            drAdd("odrdtlKtnEnd") = Not CBool(ds.Rows(0)("stoitmCanPrint"))
            drAdd("odrdtlKtnPrepared") = 0
            drAdd("odrdtlCreateUserDocid") = 0
            drAdd("odrdtlPropAddAmt") = 0
            drAdd("odrdtlPropMinusAmt") = 0
            drAdd("odrdtlPropMinusPercent") = 0

            ' Delivery charges get LineNon, because only the other three types have their own line
            ' types.
            If nDiscountType = enumDiscountType.Discount Then
                drAdd("odrdtlLineType") = enumTrnDtlLineType.LineDiscount
            ElseIf nDiscountType = enumDiscountType.ExtraCharges Then
                drAdd("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges
            ElseIf nDiscountType = enumDiscountType.IBPayDisc Then
                drAdd("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount
            Else
                drAdd("odrdtlLineType") = enumTrnDtlLineType.LineNon
            End If

            drAdd("odrdtlCreateUser") = glUsrName
            drAdd("odrdtlCmbParent") = False
            drAdd("odrdtlCmbGp") = 0
            drAdd("odrdtlRdmPoint") = 0
            drAdd("odrdtlRdmPhoneNumber") = ""
            drAdd("odrdtlRdmMbinfid") = 0
            drAdd("odrdtlRdmPsvid") = 0
            drAdd("odrdtlIsSvcChg") = ds.Rows(0)("stoitmSvcChg")
            drAdd("odrdtlIsGovTax") = ds.Rows(0)("stoitmGovTax")

            drAdd("odrdtlDuration") = 0
            drAdd("odrdtlSvcChgPercent") = 0
            drAdd("odrdtlSvcChgAmt") = 0

            ' SST fields win when both gbUseSST and gbUseGST are set. A DBNull code becomes "",
            ' and the tax amount stays 0 on this line.
            If gbUseSST Then
                drAdd("odrdtlSSTCode") = If(ds.Rows(0)("sstaccCode") Is System.DBNull.Value, "", ds.Rows(0)("sstaccCode"))
                drAdd("odrdtlSSTPercent") = mdVal(ds.Rows(0)("sstaccPercent"))
            ElseIf gbUseGST Then
                drAdd("odrdtlSSTCode") = If(ds.Rows(0)("stoitmGSTSpyCode") Is System.DBNull.Value, "", ds.Rows(0)("stoitmGSTSpyCode"))
                drAdd("odrdtlSSTPercent") = mdVal(ds.Rows(0)("stoitmGSTSpyPercent"))
            Else
                drAdd("odrdtlSSTCode") = ""
                drAdd("odrdtlSSTPercent") = 0
            End If
            drAdd("odrdtlSSTAmt") = 0
            drAdd("odrdtlSvcTaxPercent") = 0
            drAdd("odrdtlSvcTaxAmt") = 0

            _dtOdrDtl.Rows.Add(drAdd)
        End If
    End Sub

#Region "Customer Info"

    ''' <summary>
    ''' The timer stops itself first because a WinForms timer keeps ticking while a modal dialog is
    ''' open; without the stop, DoCstDlg would be entered again on every tick.
    ''' </summary>
    Private Sub tmCst_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmCst.Tick
        tmCst.Stop()

        DoCstDlg()
    End Sub

    ''' <summary>
    ''' Stopped before DoQueue for the same reason as tmCst, so each start runs DoQueue once.
    ''' </summary>
    Private Sub tmQueue_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmQueue.Tick
        tmQueue.Stop()

        DoQueue(True)
    End Sub

    ''' <summary>
    ''' Asks for the customer through dlgOrderCst after checking the CstInfo package and that an
    ''' order is open, then writes the customer into header row 0. The balance is copied to
    ''' odrhdrMoney1 only when deposit points are used or the startup type is POS_MSSGWithBarcode.
    ''' </summary>
    Public Sub DoCstDlg()
        If clsPkgCtrl.ChkPkg(Me, enumSubPkg.CstInfo, True) = False Then
            Exit Sub
        End If

        If _dtOdrHdr.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "PlsSelectTable", "Please Select Table"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim dlg As New dlgOrderCst

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            dlg.Dispose()
            Exit Sub
        End If

        _dtOdrHdr.Rows(0)("cstid") = dlg._id
        _dtOdrHdr.Rows(0)("cstDispName") = dlg._szCstDispName
        _dtOdrHdr.Rows(0)("odrhdrCstSchType") = dlg._nCstSchType

        If mdConst.mdUseDepositPoint() OrElse mdConst.gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            _dtOdrHdr.Rows(0)("odrhdrMoney1") = dlg._decBalanceAmt
        End If

        If (gModuleType And enumModuleType.MemberPromotion) Then
            ' A customer counts as a member only with a non-blank trimmed card number and an id
            ' above 0; DoMemberPromotion then runs with that flag.
            If dlg._szCardNum.Trim <> "" AndAlso dlg._id > 0 Then
                _bIsMember = True
            Else
                _bIsMember = False
            End If

            DoMemberPromotion()


        End If

        ' The dialog is disposed only after all of its values have been read; the cancel path
        ' disposes it as well.
        dlg.Dispose()

        ' AcceptChanges makes the new customer values the header's current, unchanged state before
        ' any save.
        _dtOdrHdr.AcceptChanges()

        ' An unsaved order, with odrhdrid 0 or less, is only redrawn. A Save that returns False
        ' exits before LVRefresh.
        If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
            If Save("Order", Nothing, Nothing, Nothing, True) = False Then
                Exit Sub
            End If
        End If

        LVRefresh()
    End Sub

    Public Sub DoKnockOffInv()
        Dim frmKnockOff As New frmKnockOffList

        frmKnockOff.ShowDialog(Me)
    End Sub
#End Region

    Private Sub btCst_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCst.ClickButtonArea
        DoCstDlg()
    End Sub
    Private Sub btCstList_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCstList.ClickButtonArea
        DoCust()
    End Sub

    Private Sub btKnockOff_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btKnockOff.ClickButtonArea
        DoKnockOffInv()
    End Sub

    ''' <summary>
    ''' After the package check this opens the customer info dialog; its result is not written to
    ''' the order.
    ''' </summary>
    Private Sub btNewCust_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btNewCust.ClickButtonArea
        Dim dlg As dlgCstInfo


        If clsPkgCtrl.ChkPkg(Me, enumSubPkg.CstInfo, True) = False Then
            Exit Sub
        End If

        dlg = New dlgCstInfo

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Private Sub btCheckBalance_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCheckBalance.ClickButtonArea
        DoDebitCardCheckBalance()
    End Sub

    ''' <summary>
    ''' btDepositPoint and btDeposit share DoDeposit, passing False and True respectively.
    ''' </summary>
    Private Sub btDepositPoint_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDepositPoint.ClickButtonArea
        DoDeposit(False)
    End Sub

    Private Sub btDeposit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDeposit.ClickButtonArea
        DoDeposit(True)
    End Sub
    ''' <summary>
    ''' Returns True only when cstid is above 1 and the TCst row has a non-null, non-empty
    ''' cstCardNum. cstid 0 or 1 returns False without a query, and a missing row shows a message,
    ''' logs the id and returns False.
    ''' </summary>
    Private Function IsMemberCard(ByVal cstid As Integer) As Boolean
        Dim bRes As Boolean = False

        If cstid > 1 Then
            Dim ds As DataTable
            Dim szSQL As String = "SELECT * FROM TCst where cstid=" & cstid

            ds = New DataTable
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            If ds.Rows.Count = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ErrorMemberNotFound", ""), MsgBoxStyle.OkOnly)
                clsCommon.LogException("Error : Member not found in function IsCardMember : cstid=" & cstid, Nothing)
                Return bRes
            ElseIf ds(0)("cstCardNum") Is System.DBNull.Value Then
                Return bRes
            ElseIf ds(0)("cstCardNum") = "" Then
                Return bRes
            Else
                bRes = True
            End If
        End If

        Return bRes
    End Function
End Class
