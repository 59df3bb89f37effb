' Runs checkout, cashier finance, reports, customer choice and held bills for the retail touch
' screen. All of these work on the single header row of _dtOdrHdr, the detail rows of _dtOdrDtl
' and the first row of _dtTrnHdr. DoCash checks cashier status, items, total and customer, then
' calls SetCaptain to stamp a bill user on every detail row before saving and resetting the header
' for the next sale. DoClear and DoHoldBill empty or park the current bill, and DoCust sets its
' customer. InitVal loads settings from one batched query whose result tables are read by
' position, and function keys and two timers feed the same buttons and flows.
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the time-attendance dialog in permission mode and passes back the identified user and
    ''' verify method through the ByRef arguments; an empty user name from the dialog returns False
    ''' and leaves both arguments unchanged.
    ''' </summary>
    Private Function DoPermission(ByRef szUserName As String, ByRef nVerifyMethod As enumVerifyMethod) As Boolean
        Dim frm As New frmTimeAttLog
        frm._enumType = clsTimeAtt.enumType.Permission

        frm.ShowDialog(Me)

        If frm._szUserName = "" Then
            Return False
        Else
            szUserName = frm._szUserName
            nVerifyMethod = frm._nVerifyMethod
            Return True
        End If

    End Function


    ''' <summary>
    ''' Empties the current bill without changing the header's id or order number: details,
    ''' discounts, bill user, transaction reference and deposit are reset, then the list is
    ''' refreshed.
    ''' </summary>
    Private Sub DoClear()
        _dtOdrDtl.Clear()
        ' The customer falls back to the cash customer for this key code, the Eyewear startup type
        ' or the deposit-select-item module, and to no customer (id 0, empty name) otherwise.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse _
        (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            _dtOdrHdr.Rows(0)("cstDispName") = "CASH"
            _dtOdrHdr.Rows(0)("cstid") = _nCashCstid
        Else
            _dtOdrHdr.Rows(0)("cstDispName") = ""
            _dtOdrHdr.Rows(0)("cstid") = 0
        End If


        _bIsMember = False

        _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
        ' DBNull rather than 0, so the cleared bill carries no deposit reference.
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = System.DBNull.Value


        _dtOdrHdr.Rows(0)("BillUserName") = ""

        _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") = 0
        'DepositAmt
        _decDepositAmt = 0
        ' Dropping the deposit payment table means a later DoHoldBill adds no DepositPym table for
        ' this bill.
        If Not _dtDepositPym Is Nothing Then
            _dtDepositPym.Dispose()
            _dtDepositPym = Nothing
        End If
        LVRefresh()
        ' When the show-customer setting loaded in InitVal is 1, the customer dialog opens at once
        ' for the next sale.
        If _nUIShowCustDlg = 1 Then
            btCstDlg.PerformClick()
        End If

    End Sub


    ''' <summary>
    ''' Picks who the bill is credited to and writes that name to odrdtlCreateUser on every detail
    ''' row and to BillUserName on the header. It returns False when a dialog is cancelled or the
    ''' user list fails to load, which makes DoCash stop. The key code or Eyewear check comes first,
    ''' then gnMustEnterCaptain: 1 password, 2 salesperson list, 3 active user list, 4 card number;
    ''' any other value changes nothing and returns True.
    ''' </summary>
    Public Function SetCaptain() As Boolean
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim bRet As Boolean
            Dim dt As New DataTable
            ' Active users other than Admin, ordered by name, fill the picker list.
            Dim szSQL As String = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
            bRet = mdSQLFillData(szSQL, dt, Nothing)
            If Not bRet Then
                Return False
            End If
            Dim lstData As New List(Of String)
            For i As Int32 = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(i)("usrName"))
            Next
            Dim frm1 As New dlgVoidReason
            frm1._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            frm1._lstData = lstData
            Dim szBillUserName As String = frm1._strRet

            ' In this branch a bill user already on the header is kept, and the picker appears
            ' only when BillUserName is empty.
            szBillUserName = _dtOdrHdr.Rows(0)("BillUserName")

            If szBillUserName = "" Then
                If frm1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
                szBillUserName = frm1._strRet
            End If

            For i As Int32 = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(i)("odrdtlCreateUser") = szBillUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szBillUserName

            Return True
        ElseIf gnMustEnterCaptain = 1 Then
            Dim frmCptnPw As New dlgCaptainPw
            frmCptnPw._nViewType = dlgCaptainPw.enumViewType.CaptainByPassword
            If frmCptnPw.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                For i As Int32 = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(i)("odrdtlCreateUser") = frmCptnPw._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = frmCptnPw._szUserName
            Else
                Return False
            End If
        ElseIf gnMustEnterCaptain = 2 Then 'salesperson
            Dim dt As New DataTable
            ' Salesperson names come from TRefVal reference values named SalesPerson, sorted by
            ' value.
            Dim szSQL As String = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "
            Using cls As New clsSQLConn(mdGetSQLConnectString())
                Try
                    mdWait(True)
                    cls.FillData(szSQL, dt, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    ' Unlike the other modes, a load failure here shows the message and then
                    ' raises a wrapped exception to the caller instead of returning False; the
                    ' wait cursor is still reset in Finally.
                    Throw New Exception("Save Fail", ex)
                Finally
                    mdWait(False)
                End Try
            End Using
            Dim lstData As New List(Of String)
            For i As Int32 = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(i)("refvalValue"))
            Next
            Dim frm1 As New dlgVoidReason
            frm1._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            frm1._lstData = lstData

            If frm1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If

            Dim szBillUserName As String = frm1._strRet

            For i As Int32 = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(i)("odrdtlCreateUser") = szBillUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
        ElseIf gnMustEnterCaptain = 3 Then
            Dim bRet As Boolean
            Dim dt As New DataTable
            Dim szSQL As String = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
            bRet = mdSQLFillData(szSQL, dt, Nothing)
            If Not bRet Then
                Return False
            End If
            Dim lstData As New List(Of String)
            For i As Int32 = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(i)("usrName"))
            Next
            Dim frm1 As New dlgVoidReason
            frm1._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            frm1._lstData = lstData
            Dim szBillUserName As String = frm1._strRet

            If frm1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If

            szBillUserName = frm1._strRet

            For i As Int32 = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(i)("odrdtlCreateUser") = szBillUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
        ElseIf gnMustEnterCaptain = 4 Then
            Dim frmCptnPw As New dlgCaptainPw
            frmCptnPw._nViewType = dlgCaptainPw.enumViewType.CaptainByCardNumber
            If frmCptnPw.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                For i As Int32 = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(i)("odrdtlCreateUser") = frmCptnPw._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = frmCptnPw._szUserName
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Takes payment for the current bill as a cash sale or an invoice. Guards run in order: open
    ''' cashier, at least one item, negative-total policy, customer for invoices, bill user and not
    ''' already finished. Any guard that fails exits with nothing saved.
    ''' </summary>
    Public Sub DoCash(ByVal BillType As enumBillType, ByVal bIsInvoice As Boolean)

        If gbMustOpenCash Then
            Dim nStatus As Int32 = clsChrCtrl.GetCashierStatus("")
            ' When gbMustOpenCash is set, cashier status 0 and 1 both block payment.
            If nStatus = 1 Or nStatus = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        If _dtOdrDtl.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoItemToPay", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' For a negative rounded total, NotAllow stops, PromptWarning asks and stops on No, and
        ' any other setting lets the sale go on without a prompt.
        If (_decRoundAmount < 0) Then
            If (_nNegativeTotalAmt = enumNegativeTotalAmout.NotAllow) Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountCannotLessThanZero", ""), MsgBoxStyle.Exclamation)
                Exit Sub
            ElseIf (_nNegativeTotalAmt = enumNegativeTotalAmout.PromptWarning) Then
                If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountLessThanZeroDoYouWishToContinue", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                    Exit Sub
                End If
            End If
        End If

        ' Invoices need a real customer: with cstid 0 the customer picker opens, and the sale
        ' stops if cstid is still 0 afterwards.
        If bIsInvoice AndAlso _dtOdrHdr(0)("cstid") = 0 Then
            DoCust()
            If _dtOdrHdr(0)("cstid") = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        ElseIf bIsInvoice AndAlso gStartUpType = enumStartUpType.POS_Eyewear AndAlso _dtOdrHdr(0)("cstDispName") = "CASH" Then
            DoCust()
            If _dtOdrHdr(0)("cstid") = 0 OrElse _dtOdrHdr(0)("cstid") = _nCashCstid Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        ' SetCaptain runs before saving, so every detail row already carries the bill user when
        ' SaveInvoice or SaveCash reads it.
        If SetCaptain() = False Then
            Exit Sub
        End If

        ' A header already flagged finished is never saved a second time.
        If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then Exit Sub

        dgOrder.Invalidate()
        Dim lstRcp As New List(Of Int32)
        Dim lstRcpAmt As New List(Of Decimal)
        Dim lst As New List(Of Int32)

        ' GetGrpID fills lst with the groups found for this order id; the count decides below
        ' whether the bill is saved.
        clsPrintShare.GetGrpID(_dtOdrHdr.Rows(0)("odrhdrid"), lst)
        Dim ret As Boolean
        Dim decTotalIncome As Decimal

        ' The bill is saved only when it maps to exactly one group. Otherwise it stays on screen
        ' unsaved.
        If lst.Count = 1 Then
            If bIsInvoice = True Then
                ret = SaveInvoice(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, decTotalIncome)
            Else
                ret = SaveCash(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, decTotalIncome)
            End If
            ' After a successful save the header row is reused for the next sale. Id 0 and order
            ' number -1 mark a new unsaved bill, the cash customer is preset, and the bill user
            ' and all discount fields are zeroed. This reset leaves trnhdrRefNo and the deposit
            ' fields as they were, unlike DoClear.
            If ret Then
                _dtOdrDtl.Clear()
                With _dtOdrHdr.Rows(0)
                    .Item("odrhdrid") = 0
                    .Item("odrhdrFinish") = 0
                    .Item("odrhdrOrderNo") = -1
                    .Item("odrhdrTime") = System.DBNull.Value
                    .Item("odrhdrRowVer64") = 0

                    .Item("odrhdrCreateUserDocid") = 0
                    .Item("CreateUserName") = glUsrName
                    .Item("cstDispName") = "CASH"
                    .Item("cstid") = _nCashCstid
                    .Item("odrhdrBillUserDocid") = 0
                    .Item("odrhdrPax") = 0
                    .Item("odrhdrPntBill") = 0
                    .Item("BillUserName") = ""
                    .Item("odrhdrMinusAmtBeforeTax") = 0
                    .Item("odrhdrMinusAmtAfterTax") = 0
                    .Item("odrhdrDiscountAmtBeforeTax") = 0
                    .Item("odrhdrDiscountAmtAfterTax") = 0

                    .Item("odrhdrDuration") = 0
                    _bIsMember = False

                End With
                LVRefresh()
            End If
        End If
        ' The second display line is cleared whether or not the bill was saved.
        If Not _gcVFD Is Nothing Then
            _gcVFD.MsgLine2 = ""
        End If
        ' Restarting the timer makes the auto-logout interval count from this payment.
        If gnAutoLogoutInterval > 0 Then
            tmLogout.Stop()
            tmLogout.Start()
        End If
    End Sub

    ''' <summary>
    ''' Logs out by clicking Exit only when the bill has no items; with items on screen the timer
    ''' keeps running and checks again on its next tick.
    ''' </summary>
    Private Sub tmLogout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmLogout.Tick
        If _dtOdrDtl.Rows.Count > 0 Then
            Exit Sub
        Else
            tmLogout.Stop()
            btExit.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Sends one batch of ten SELECTs and reads the results by position, so table N is the Nth
    ''' statement. The order is: 0 payment schedules, 1 show total item, 2 show customer dialog, 3
    ''' price type, 4 menu buttons, 5 negative-total policy, 6 GST codes, 7 transaction detail
    ''' format, 8 discount reference count, 9 SST codes. Adding or reordering a statement shifts
    ''' every later index, and Rows(0) reads on tables 1 to 4 need those setting rows to exist.
    ''' </summary>
    Private Sub InitVal()
        Dim dsInit As New DataSet
        Dim szSQL As String = " Select * from VPmtSchdDtl " & _
        " where pmtschdhdrActive=1 and pmtschdhdrDateFrom<Getdate() ;"

        szSQL += " Select comInt32  from TCommon where comid=" & enumComID.UIShowTotalItem & "; "
        szSQL += " Select comInt32  from TCommon where comid=" & enumComID.UIShowCustDlg & "; "
        szSQL += " Select comInt32  from TCommon where comid=" & enumComID.ItmPriceType & "; "
        'UIMenuButton
        szSQL += " Select comString  from TSyncCommon where bchid=" & gnBchid & " and comid=" & enumComID.ComTouch_MenuButton & "; "
        szSQL += " Select comInt32  from TCommon where comid=" & enumComID.NegativeTotalAmt & "; "

        szSQL += " Select gstaccid,gstaccCode,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=0 and bchid=" & gnBchid & " order by gstaccCode; "
        'TrnDtlFormat
        szSQL += " Select comInt32  from TCommon where comid=" & enumComID.TrnDtlFormat & "; "

        szSQL += " Select COUNT(*) from TDscntRef ; "
        szSQL += " Select sstaccid,sstaccCode,sstaccPercent from TSSTAcc where sstaccActive=1 and bchid=" & gnBchid & " order by sstaccPercent ; "

        mdSQLFillData(szSQL, dsInit, Nothing)
        ' Payment schedules are added to _dtPmt, and columns it lacks are added from the result.
        _dtPmt.Merge(dsInit.Tables(0), False, MissingSchemaAction.Add)

        _nUIShowTotalItem = dsInit.Tables(1).Rows(0)(0)
        _nUIShowCustDlg = dsInit.Tables(2).Rows(0)(0)
        _nItmPriceType = dsInit.Tables(3).Rows(0)(0)
        _szMenuButton = dsInit.Tables(4).Rows(0)(0)
        _nNegativeTotalAmt = mdUtil.mdVal(dsInit.Tables(5).Rows(0)(0))
        ' Both tax code sets are queried every time; gbUseSST only decides whether SST or GST
        ' codes go into _dtGST.
        If gbUseSST Then
            _dtGST.Merge(dsInit.Tables(9))
        Else
            _dtGST.Merge(dsInit.Tables(6))
        End If

        _nTrnDtlFormat = mdUtil.mdVal(dsInit.Tables(7).Rows(0)(0))

        ' The discount button is enabled only when TDscntRef has at least one row, e.g. a count of
        ' 0 sets it False.
        If mdUtil.mdVal(dsInit.Tables(8)(0)(0)) = 0 Then
            _bUseDiscountButton = False
        Else
            _bUseDiscountButton = True
        End If

        If gModuleType And enumModuleType.UOM Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If

        ' A registry TimeFormat of 0 selects 12-hour times with AM/PM; any other value gives
        ' 24-hour times.
        If mdRegistry.mdRegGetValue("TimeFormat", 1) = 0 Then 'AM/PM 
            gszTimeFormat = "hh:mm tt"
            gszTimeSecFormat = "hh:mm:ss tt"
        Else
            gszTimeFormat = "HH:mm"
            gszTimeSecFormat = "HH:mm:ss"
        End If
        ' The short date-time format puts the day first and reuses the chosen time format, e.g.
        ' "dd/MM/yyyy HH:mm".
        gszDateTimeShortFormat = "dd/MM/yyyy " & gszTimeFormat

    End Sub


    ''' <summary>
    ''' Shows the financial menu and routes the chosen action to cashier open, close, cash
    ''' movements, the opening cash list or end of day.
    ''' </summary>
    Private Sub DoFinance()
        'do your cashier
        Dim frm As New dlgRetailFinancial
        If frm.ShowDialog(Me) Then
            If frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeOpen Then

                ' Opening is refused at status 3. Status 2 becomes a pending-close open only when
                ' gbAllowChrPendingClose is set, otherwise it is refused. Any other status opens
                ' normally.
                Dim nStatus As Int32 = clsChrCtrl.GetCashierStatus("")
                Dim enmType As enumChrType = enumChrType.TypeOpen
                If nStatus = 3 Then 'close
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
                    Exit Sub
                ElseIf nStatus = 2 Then 'pending close
                    If gbAllowChrPendingClose Then
                        enmType = enumChrType.TypePendingClose
                    Else
                        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If


                Dim chr As New clsChrCtrl
                chr._fParent = Me
                chr.DoOpenChr(enmType)
            ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeClose Then
                dlgPopupMain.CashClose(Me, False)
            ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeBankIn Or _
                 frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeExpenses Or _
                 frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeAdditionalCash Then
                ' Bank-in, expenses and additional cash are refused only at status 1, then each is
                ' passed to DoOpenChr as its matching cashier type.
                Dim nStatus As Int32 = clsChrCtrl.GetCashierStatus("")
                If nStatus = 1 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.Information)
                    Exit Sub
                End If

                Dim chr As New clsChrCtrl
                chr._fParent = Me

                If frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeExpenses Then
                    chr.DoOpenChr(enumChrType.TypeExpenses)
                ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeBankIn Then
                    chr.DoOpenChr(enumChrType.TypeBankIn)
                ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeAdditionalCash Then
                    chr.DoOpenChr(enumChrType.TypeAdditionalCash)
                End If

            ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeCashList Then
                Dim dlg As New dlgChsList
                dlg.Text = "Opening Cash"
                dlg.ShowDialog(Me)
            ElseIf frm._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeEOD Then
                ' After end of day, the email report goes out only when LoadEmailData returns
                ' True, with both dates set to today in yyyy-MM-dd form.
                dlgPopupMain.DoEOD(Me)

                Dim objEmailRpt As New clsEmailRpt
                If objEmailRpt.LoadEmailData = True Then

                    clsEmailSmtp.SendEmail(objEmailRpt, Now.ToString("yyyy-MM-dd"), Now.ToString("yyyy-MM-dd"))

                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the transaction list centered on this form; its dialog result leads to no further
    ''' action.
    ''' </summary>
    Public Sub DoRptTrans()
        Dim frm As New dlgOrder_RptTransList
        frm.StartPosition = FormStartPosition.CenterParent
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Public Sub DoRptReport()
        ' With this key code or the Eyewear startup type the daily report prints straight away;
        ' otherwise the report dialog opens.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim objAxis As New clsAxis
            objAxis.PrintDailyReport(Me, False)
            Exit Sub
        Else

            Dim frm As New dlgRpt
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowDialog(Me)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' F1 to F11 trigger their buttons only while those buttons are visible, so hidden functions
    ''' cannot be reached by keyboard. F12 always clicks Exit, and handled keys are marked so they
    ''' do not pass on.
    ''' </summary>
    Private Sub dlgBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 AndAlso btCash.Visible Then
            e.Handled = True
            btCash.PerformClick()
        ElseIf e.KeyCode = Keys.F2 AndAlso btQty.Visible Then
            e.Handled = True
            btQty.PerformClick()
        ElseIf e.KeyCode = Keys.F3 AndAlso btEdit.Visible Then
            e.Handled = True
            btEdit.PerformClick()
        ElseIf e.KeyCode = Keys.F4 AndAlso btAddDiscount.Visible Then
            e.Handled = True
            btAddDiscount.PerformClick()
        ElseIf e.KeyCode = Keys.F5 AndAlso btDelRow.Visible Then
            e.Handled = True
            btDelRow.PerformClick()
        ElseIf e.KeyCode = Keys.F6 AndAlso btOpenDrawer.Visible Then
            e.Handled = True
            btOpenDrawer.PerformClick()
        ElseIf e.KeyCode = Keys.F7 AndAlso btCstList.Visible Then
            e.Handled = True
            btCstList.PerformClick()
        ElseIf e.KeyCode = Keys.F8 AndAlso btFind.Visible Then
            e.Handled = True
            btFind.PerformClick()
        ElseIf e.KeyCode = Keys.F9 AndAlso btFinance.Visible Then
            e.Handled = True
            btFinance.PerformClick()
        ElseIf e.KeyCode = Keys.F10 AndAlso btRpt.Visible Then
            e.Handled = True
            btRpt.PerformClick()
        ElseIf e.KeyCode = Keys.F11 AndAlso btMore.Visible Then
            e.Handled = True
            btMore.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            e.Handled = True
            btExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Each tick refreshes the clock with seconds and calls the receipt upload Run, so Run is
    ''' called on the UI thread at the timer's rate.
    ''' </summary>
    Private Sub tmClock_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmClock.Tick
        lbTime.Text = mdGetTime.ToString(gszTimeSecFormat)

        clsMbUploadRcpTrn.Run()
    End Sub


    ''' <summary>
    ''' Opens the customer picker and writes the chosen id and display name into the header. It
    ''' needs a header row and the view-customer-list permission bit, and does nothing if the picker
    ''' is not confirmed.
    ''' </summary>
    Public Sub DoCust()
        If _dtOdrHdr.Rows.Count = 0 Then Exit Sub

        If (glUsrLevel And enumUsrLevel.LevelCanViewCustomerList) = 0 Then

            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim frm As New dlgCstListSel
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim szCstName As String = frm._szCstName
            ' With the customer-point module a positive balance is added to the name; format
            ' "##0.#" gives, e.g., 12.46 as "Name - Bal. : 12.5".
            If (gModuleType And enumModuleType.CustomerPoint) Then
                If frm._decBalanceAmt > 0 Then
                    szCstName &= " - Bal. : " & Format(frm._decBalanceAmt, "##0.#")
                End If
            End If
            ' For these two key codes a zero balance only warns; the customer is still applied
            ' below.
            If clsKeyCode.GetKeyCode = "Wa7jK" OrElse clsKeyCode.GetKeyCode = "K5YqH" Then
                If frm._decBalanceAmt = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CustomerNoCredit", ""), MsgBoxStyle.OkOnly)

                End If
            End If
            _dtOdrHdr.Rows(0)("cstid") = frm._id
            _dtOdrHdr.Rows(0)("cstDispName") = szCstName

            'set _blsmember to true for promotion
            If (gModuleType And enumModuleType.MemberPromotion) Then
                If frm._szCardNum.Trim <> "" AndAlso frm._id > 0 Then
                    _bIsMember = True
                Else
                    _bIsMember = False
                End If

                'membership promotion logic
                DoMemberPromotion()
            End If

            LVRefresh()
        End If
    End Sub


    ''' <summary>
    ''' Parks the current bill under a name typed by the user, stored as an "Order" DataSet, and
    ''' clears the screen only when storing succeeds.
    ''' </summary>
    Public Sub DoHoldBill()
        Dim frm As New dlgVoidReasonInput
        frm.lbReason.Text = "Name"
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Try

            ' The deposit amount is written into the header first, so it travels with the held
            ' bill.
            _dtOdrHdr.Rows(0)("DepositAmt") = _decDepositAmt

            Dim ds As DataSet
            ds = New DataSet
            ds.DataSetName = "Order"
            ' Copies are stored, so DoClear afterwards does not empty the held tables.
            ds.Tables.Add(_dtOdrHdr.Copy)
            ds.Tables.Add(_dtOdrDtl.Copy)
            ds.Tables(0).TableName = "OdrHdr"
            ds.Tables(1).TableName = "OdrDtl"

            ' DepositPym is the third table only when deposit payments exist.
            If Not _dtDepositPym Is Nothing Then
                ds.Tables.Add(_dtDepositPym.Copy)
                ds.Tables(2).TableName = "DepositPym"
            End If

            ' The trimmed text of the name box becomes the held bill's name.
            Dim ret As Boolean = clsXmlSto.AddHoldBill(frm.txtReason.Text.Trim, ds)

            If ret = True Then
                DoClear()
            End If

        Catch ex As Exception
            ' On any error the exception is logged and shown, and the bill stays on screen
            ' unchanged.
            clsCommon.LogException("DoHoldBill.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub


End Class
