' Builds, edits and checks out the retail order held in the form's _dtOdrDtl and _dtOdrHdr tables,
' which back the dgOrder grid. InsertItemDiscount looks up a DISCOUNT or EXTRA CHARGES stock item
' and appends a priced line. The delete button removes lines, or whole set groups, after checks on
' kitchen printing, user level and payment. DoCash checks cashier state, line count, negative
' total and customer, then has SetCaptain stamp a user name on every line before SaveCash or
' SaveInvoice runs. DoClear resets the order after a successful save or when the grid empties, and
' LVRefresh follows each change to the lines.
Imports DevExpress.XtraEditors

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "10 Main Dish"
#End Region

#Region "12. Charge Dlg"
#End Region

#Region "2. Dlg Payment"
#End Region

    ''' <summary>
    ''' Appends one discount (negative price) or extra-charge (positive price) line to _dtOdrDtl,
    ''' priced either as a fixed amount or as a percentage of _decGrossAmount. nGrpId ties the line
    ''' to a set group, and bReadOnlyRow makes the line one the delete button refuses to remove.
    ''' </summary>
    Private Sub InsertItemDiscount(ByVal nDiscountType As mdConst.enumDiscountType, ByVal bIsAmount As Boolean, _
                                ByVal decAmount As Decimal, Optional ByVal bReadOnlyRow As Boolean = False, Optional ByVal nGrpId As Integer = 0)
        Dim decPrice As Decimal
        Dim dt As DataTable
        Dim szSQL As String
        Dim dr As DataRow
        Dim nCount As Integer = 0
        Dim szPercent As String = ""

        ' Each pass that finds no matching stock item increments nCount and calls
        ' clsUpdateSQL.CheckDiscountItem before querying again. The loop ends at the first
        ' non-empty result or after the third empty one.
        Do
            dt = New DataTable
            If nDiscountType = mdConst.enumDiscountType.ExtraCharges Then
                szSQL = "select * from VStoItmAcc where stoitmCode=N'EXTRA CHARGES'"
            ElseIf nDiscountType = mdConst.enumDiscountType.Discount Then
                szSQL = "select * from VStoItmAcc where stoitmCode=N'DISCOUNT'"
            Else
                ' Any other discount type leaves without querying, so no line is added.
                Return
            End If
            mdSqlComm.mdSQLFillData(szSQL, dt)
            If dt.Rows.Count = 0 Then
                nCount += 1
                clsUpdateSQL.CheckDiscountItem()
            Else
                Exit Do
            End If
        Loop While nCount <> 3

        ' nCount reaches 3 only when all three lookups came back empty. A hit leaves the loop with
        ' nCount at 0, 1 or 2.
        If nCount = 3 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "EXTRACHARGESDISCOUNTItemNotFound", ""), MsgBoxStyle.Exclamation)
            Return
        End If

        ' Discounts get a negative price and extra charges a positive one. Percent mode rounds to
        ' 2 places away from zero: a gross of 123.45 with a 10 percent discount gives -(123.45 ×
        ' 0.10) = -12.345, which becomes -12.35, and the label text is "10%". A rate of 12.5 gives
        ' "12.5%".
        If bIsAmount And nDiscountType = enumDiscountType.ExtraCharges Then
            decPrice = decAmount
            szPercent = ""
        ElseIf bIsAmount And nDiscountType = enumDiscountType.Discount Then
            decPrice = -decAmount
            szPercent = ""
        ElseIf Not bIsAmount And nDiscountType = enumDiscountType.ExtraCharges Then
            decPrice = Math.Round(_decGrossAmount * (decAmount / 100), 2, System.MidpointRounding.AwayFromZero)
            szPercent = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        ElseIf Not bIsAmount And nDiscountType = enumDiscountType.Discount Then
            decPrice = Math.Round(-(_decGrossAmount * (decAmount / 100)), 2, System.MidpointRounding.AwayFromZero)
            szPercent = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        End If

        If dt.Rows.Count > 0 Then
            dr = _dtOdrDtl.NewRow
            ' The label is stoitmName plus a space plus the percent text, which stays empty for
            ' amount-based lines.
            dr("odrdtlDesp1") = dt.Rows(0)("stoitmName") & " " & szPercent
            dr("odrdtlDesp2") = dt.Rows(0)("stoitmCode")
            dr("odrdtlDesp3") = ""
            dr("odrdtlDisp") = dt.Rows(0)("stoitmName") & " " & szPercent
            dr("odrdtlUnitName") = ""
            dr("odrdtlUomRate") = 1
            dr("odrdtlPrice") = decPrice
            dr("odrdtlQty") = 1
            dr("odrdtlTakeAway") = 0
            dr("TakeAway") = ""
            dr("odrdtlcatMaxPrice") = 0


            dr("mnitmid") = 0
            dr("catitmid") = dt.Rows(0)("stoitmCatid")
            dr("itmtypeid") = 0
            dr("itmgrpid") = 0

            dr("odrdtlSpCat") = 0
            dr("odrdtlBillNo") = 0
            ' An odrdtlid of 0 marks the line as unsaved, so the delete button removes it
            ' directly, without confirmation or kitchen checks.
            dr("odrdtlid") = 0
            dr("odrdtlQtyPaid") = 0
            dr("pnthdrid") = 0
            dr("pntdtlIndex") = 0
            dr("odrdtlIndex") = 0
            dr("odrdtlRowVer64") = 0
            dr("Barcode") = dt.Rows(0)("stoitmCode")
            dr("ktnid") = dt.Rows(0)("ktnid")
            dr("stoitmid") = dt.Rows(0)("stoitmid")
            dr("odrdtlKtnTime") = DBNull.Value
            dr("odrdtlCreateTime") = DBNull.Value
            ' The kitchen-end flag is the inverse of stoitmCanPrint, so an item that cannot print
            ' counts as finished for the kitchen from the start.
            dr("odrdtlKtnEnd") = Not CBool(dt.Rows(0)("stoitmCanPrint"))
            dr("odrdtlKtnPrepared") = 0
            dr("odrdtlCreateUserDocid") = 0

            dr("odrdtlPropAddAmt") = 0
            dr("odrdtlPropMinusAmt") = 0
            dr("odrdtlPropMinusPercent") = 0
            If nDiscountType = mdConst.enumDiscountType.Discount Then
                dr("odrdtlLineType") = enumTrnDtlLineType.LineDiscount
            ElseIf nDiscountType = mdConst.enumDiscountType.ExtraCharges Then
                dr("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges
            Else
                dr("odrdtlLineType") = enumTrnDtlLineType.LineNon
            End If


            dr("odrdtlCreateUser") = mdConst.glUsrName
            dr("odrdtlCmbParent") = False
            ' Rows sharing this odrdtlCmbGp value are deleted together when their set parent is
            ' deleted. With the default 0, the line joins group 0.
            dr("odrdtlCmbGp") = nGrpId
            dr("odrdtlRdmPoint") = 0
            dr("odrdtlRdmPhoneNumber") = ""  '"Redeem Phone Number"
            dr("odrdtlRdmMbinfid") = 0
            dr("odrdtlRdmPsvid") = 0
            dr("odrdtlIsSvcChg") = dt.Rows(0)("stoitmSvcChg")
            dr("odrdtlIsGovTax") = dt.Rows(0)("stoitmGovTax")
            dr("odrdtlDuration") = 0


            ' SST settings win when both gbUseSST and gbUseGST are set. With neither flag set, the
            ' line gets an empty code and a zero rate.
            If mdConst.gbUseSST Then
                dr("odrdtlSSTCode") = dt.Rows(0)("sstaccCode")
                dr("odrdtlSSTPercent") = dt.Rows(0)("sstaccPercent")
            ElseIf mdConst.gbUseGST Then
                dr("odrdtlSSTCode") = dt.Rows(0)("stoitmGSTSpyCode")
                dr("odrdtlSSTPercent") = dt.Rows(0)("stoitmGSTSpyPercent")
            Else
                dr("odrdtlSSTCode") = ""
                dr("odrdtlSSTPercent") = 0
            End If
            dr("odrdtlSSTAmt") = 0

            dr("odrdtlSvcChgPercent") = 0
            dr("odrdtlSvcChgAmt") = 0
            dr("odrdtlSvcTaxPercent") = 0
            dr("odrdtlSvcTaxAmt") = 0


            ' CheckReadOnlyRow reads odrdtlReadOnly, so rows flagged here cannot be deleted from
            ' the grid.
            If bReadOnlyRow Then
                dr("odrdtlPmtCheck") = 2
                dr("odrdtlReadOnly") = True
                dr("odrdtlOrgPrice") = 0
            End If

            _dtOdrDtl.Rows.Add(dr)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a row is selected and its odrdtlReadOnly cell is non-null and True.
    ''' No selection or a DBNull cell gives False.
    ''' </summary>
    Private Function CheckReadOnlyRow() As Boolean
        CheckReadOnlyRow = False
        If dgOrder.SelectedRows.Count = 0 Then Return False
        If dgOrder.SelectedRows(0).Cells("odrdtlReadOnly").Value IsNot DBNull.Value Then
            If dgOrder.SelectedRows(0).Cells("odrdtlReadOnly").Value = True Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts the price when it is at or above the item's stoitmMinPrice, with a null minimum read
    ''' as 0. Stock id 0 passes without a query. For example, a minimum of 5.00 and a price of 4.99
    ''' shows the too-low message and returns False.
    ''' </summary>
    Private Function CheckMinPrice(ByVal nStoItmId As Integer, ByVal decPrice As Decimal) As Boolean
        CheckMinPrice = False
        If nStoItmId = 0 Then Return True
        Dim dt As New DataTable
        Dim szSQL As String = "select ISNULL(stoitmMinPrice,0) from TStoItmAcc where stoitmid=" & nStoItmId
        mdSqlComm.mdSQLFillData(szSQL, dt)
        If decPrice >= dt(0)(0) Then
            Return True
        End If
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ErrorPriceTooLow", ""), MsgBoxStyle.OkOnly)
        Return False
    End Function

    ''' <summary>
    ''' Opens frmTimeAttLog in permission mode. An empty returned user name means refusal and leaves
    ''' both ByRef arguments unchanged. Otherwise they receive the verifying user and the
    ''' verification method.
    ''' </summary>
    Private Function DoPermission(ByRef szUserName As String, ByRef nVerifyMethod As mdConst.enumVerifyMethod) As Boolean
        Dim dlg As New frmTimeAttLog
        dlg._enumType = clsTimeAtt.enumType.Permission
        dlg.ShowDialog(Me)
        If dlg._szUserName = "" Then
            DoPermission = False
        Else
            szUserName = dlg._szUserName
            nVerifyMethod = dlg._nVerifyMethod
            DoPermission = True
        End If
    End Function

    ''' <summary>
    ''' Resets the screen and header row 0 for a new order. It empties the detail lines, clears the
    ''' item images, member flag, reference and deposit fields, and zeroes the header discount and
    ''' minus amounts, then refreshes. Header row 0 of _dtOdrHdr and _dtTrnHdr must already exist.
    ''' </summary>
    Private Sub DoClear()
        imgStoItem.Images.Clear()
        _dtOdrDtl.Clear()
        pbxImage.Image = Nothing
        ' Under this key code or the eyewear start-up type, each new order starts on the CASH
        ' customer (_nCashCstid). DoCash's eyewear invoice check tests for that name.
        If clsKeyCode.GetKeyCode() = "pKhG54" Or _
            mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
            _dtOdrHdr.Rows(0)("cstDispName") = "CASH"
            _dtOdrHdr.Rows(0)("cstid") = _nCashCstid
        Else
            _dtOdrHdr.Rows(0)("cstDispName") = ""
            _dtOdrHdr.Rows(0)("cstid") = 0
        End If
        _bIsMember = False
        _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value
        _dtOdrHdr.Rows(0)("BillUserName") = ""
        _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") = 0
        _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") = 0

        _decDepositAmt = 0
        If _dtDepositPym IsNot Nothing Then
            _dtDepositPym.Dispose()
            _dtDepositPym = Nothing
        End If

        LVRefresh()

        ' With _nUIShowCustDlg set to 1, the customer dialog reopens right after every reset.
        If _nUIShowCustDlg = 1 Then
            btCstDlg.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: selection, read-only flag, set-child rows, unsaved rows (deleted at
    ''' once), kitchen and permission rules, paid quantity, and then the user's confirmation.
    ''' </summary>
    Private Sub btDelRow_ClickButtonArea(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btDelRow.Click
        If dgOrder.SelectedRows.Count = 0 Then Return
        If CheckReadOnlyRow() = True Then
            Return
        End If

        Dim intSelectIndex As Integer = dgOrder.SelectedRows(0).Index
        Dim bIsCannotDelRow As Boolean = False
        Dim dr = CType(dgOrder.SelectedRows(0).DataBoundItem, System.Data.DataRowView).Row

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then
            'Set item cannot edit
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' Unsaved lines skip the kitchen, payment and confirmation checks below.
        If dgOrder.Rows(intSelectIndex).Cells("odrdtlid").Value = 0 Then  'odrdtlXXX 為 db's field
            If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
                Dim nGrpId As Integer = dgOrder.Rows(intSelectIndex).Cells("odrdtlCmbGp").Value
                ' The loop runs backwards so a delete does not shift rows still to be visited.
                ' Every row sharing the parent's odrdtlCmbGp goes, wherever it sits.
                For i As Integer = dgOrder.RowCount - 1 To 0 Step -1
                    If nGrpId = dgOrder.Rows(i).Cells("odrdtlCmbGp").Value Then
                        CType(dgOrder.Rows(i).DataBoundItem, DataRowView).Row.Delete()
                    End If
                Next
            Else
                ' Removes the item's image, keyed by stoitmid, from imgStoItem before the row
                ' goes.
                imgStoItem.Images.RemoveByKey(dgOrder.Rows(intSelectIndex).Cells("stoitmid").Value)
                CType(dgOrder.Rows(intSelectIndex).DataBoundItem, DataRowView).Row.Delete()
            End If
            ' AcceptChanges drops the deleted rows, so the grid count is current when the
            ' selection is restored. For example, deleting index 4 of 5 rows leaves 4, and since 4
            ' >= 4, row 3 is selected.
            _dtOdrDtl.AcceptChanges()
            If dgOrder.Rows.Count > 0 Then
                If intSelectIndex >= dgOrder.Rows.Count Then
                    dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
                Else
                    dgOrder.Rows(intSelectIndex).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = intSelectIndex
                End If
            Else
                DoClear()
            End If
            LVRefresh()
            Return
        ElseIf dr("odrdtlid") = 0 Or dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False Then
            'user doesn't send item to Kitchen,mean the item doesn't print, so can delete
            If dr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem AndAlso dr("pnthdrid") = 0 Then
                ' Open items already saved but never printed still need the
                ' LevelCanDeleteItemAfterSend bit in glUsrLevel. Other lines on this branch may be
                ' deleted freely.
                If (glUsrLevel And enumUsrLevel.LevelCanDeleteItemAfterSend) = 0 Then
                    bIsCannotDelRow = True
                End If
            End If
        Else
            ' Lines already sent to the kitchen need the LevelCanDeleteItemAfterSend bit in
            ' glUsrLevel.
            If (glUsrLevel And enumUsrLevel.LevelCanDeleteItemAfterSend) = 0 Then
                bIsCannotDelRow = True
            End If
        End If


        If bIsCannotDelRow Then
            'cannot delete waiting confirm item
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotDeleteItemBecauseAlreadySendToKitchen", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' A line with any paid quantity is refused, whatever the user's level.
        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Return

        ' Saved lines are deleted by odrdtlid. For a set parent, the walk starts at the parent and
        ' stops at the first row with a different odrdtlCmbGp, so only the run of rows directly
        ' after the parent is collected.
        Dim lstId As New List(Of Integer)
        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            Dim nGrpId As Integer = dgOrder.Rows(intSelectIndex).Cells("odrdtlCmbGp").Value
            For i As Integer = intSelectIndex To dgOrder.RowCount - 1
                If Not nGrpId = dgOrder.Rows(i).Cells("odrdtlCmbGp").Value Then
                    Exit For
                End If
                lstId.Add(dgOrder.Rows(i).Cells("odrdtlid").Value)
            Next
        Else
            lstId.Add(dgOrder.Rows(intSelectIndex).Cells("odrdtlid").Value)
        End If
        For Each nId As Integer In lstId
            For Each drDel As DataRow In _dtOdrDtl.Select("odrdtlid=" & nId)
                drDel.Delete()
            Next
        Next
        _dtOdrDtl.AcceptChanges()

        If dgOrder.Rows.Count > 0 Then
            If intSelectIndex >= dgOrder.Rows.Count Then
                dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
            Else
                dgOrder.Rows(intSelectIndex).Selected = True
                dgOrder.FirstDisplayedScrollingRowIndex = intSelectIndex
            End If
        End If
        ' Deleting the last line resets the whole order through DoClear.
        If dgOrder.Rows.Count = 0 Then
            DoClear()
        End If
        LVRefresh()
    End Sub

    ''' <summary>
    ''' Cash checkout, with no bill type and no invoice.
    ''' </summary>
    Private Sub btCash_ClickButtonArea(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btCash.Click
        DoCash(enumBillType.Non, False)
    End Sub

    ''' <summary>
    ''' Same checkout, but as an invoice, which requires a customer.
    ''' </summary>
    Private Sub btInvoice_Click(sender As System.Object, e As System.EventArgs) Handles btInvoice.Click
        DoCash(enumBillType.Non, True)
    End Sub

    ''' <summary>
    ''' Decides whose name goes on every detail line as odrdtlCreateUser. It returns False when the
    ''' user cancels or the user query fails, so DoCash stops. If gnMustEnterCaptain is not 1 to 4
    ''' and neither the key code nor eyewear mode applies, nothing changes and it returns True.
    ''' </summary>
    Public Function SetCaptain() As Boolean
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim dt As New DataTable
            Dim szSQL As String = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
            Dim bRes As Boolean = mdSqlComm.mdSQLFillData(szSQL, dt)
            If bRes = False Then Return False

            Dim lstData As New List(Of String)
            For n As Integer = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(n)("usrName"))
            Next

            Dim dlg As New dlgVoidReason
            dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            dlg._lstData = lstData
            Dim szUserName As String = dlg._strRet
            ' An existing BillUserName is reused, so the user list appears only while the header
            ' has no name yet, such as after DoClear.
            szUserName = _dtOdrHdr.Rows(0)("BillUserName")
            If szUserName = "" Then
                If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then Return False
                szUserName = dlg._strRet
            End If

            For n As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(n)("odrdtlCreateUser") = szUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szUserName
            Return True
        End If
        ' Mode 1 checks a captain by password and mode 4 by card number. Each writes the returned
        ' name to both the lines and BillUserName.
        If gnMustEnterCaptain = 1 Then
            Dim dlg As New dlgCaptainPw
            dlg._nViewType = dlgCaptainPw.enumViewType.CaptainByPassword
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                For n As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(n)("odrdtlCreateUser") = dlg._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = dlg._szUserName
            Else
                Return False
            End If
        ElseIf gnMustEnterCaptain = 2 Then
            Dim dt As New DataTable
            Dim szSQL As String = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "
            Using SQLconn As New clsSQLConn(mdGetSQLConnectString)
                Try
                    ' The wait state is cleared in Finally, even when the query throws. The error
                    ' is shown first and then rethrown, wrapped in a new exception.
                    mdUtil.mdWait(True)
                    SQLconn.FillData(szSQL, dt)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    Throw New Exception("Save Fail", ex)
                Finally
                    mdUtil.mdWait(False)
                End Try
            End Using

            Dim lstData As New List(Of String)
            For n As Integer = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(n)("refvalValue"))
            Next

            Dim dlg As New dlgVoidReason
            dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            dlg._lstData = lstData
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then Return False
            Dim szUserName As String = dlg._strRet

            For n As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(n)("odrdtlCreateUser") = szUserName
            Next
        ElseIf gnMustEnterCaptain = 3 Then
            Dim dt As New DataTable
            Dim szSQL As String = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
            Dim bRes As Boolean = mdSqlComm.mdSQLFillData(szSQL, dt)
            If bRes = False Then Return False

            Dim lstData As New List(Of String)
            For n As Integer = 0 To dt.Rows.Count - 1
                lstData.Add(dt.Rows(n)("usrName"))
            Next

            Dim dlg As New dlgVoidReason
            dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            dlg._lstData = lstData
            Dim szUserName As String = dlg._strRet

            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then Return False
            szUserName = dlg._strRet

            For n As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(n)("odrdtlCreateUser") = szUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szUserName
        ElseIf gnMustEnterCaptain = 4 Then
            Dim dlg As New dlgCaptainPw
            dlg._nViewType = dlgCaptainPw.enumViewType.CaptainByCardNumber
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                For n As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(n)("odrdtlCreateUser") = dlg._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = dlg._szUserName
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs every guard before any save, so an early return leaves the order on screen unchanged.
    ''' </summary>
    Public Sub DoCash(ByVal BillType As enumBillType, ByVal bIsInvoice As Boolean)
        If gbMustOpenCash Then
            Dim nRegStatus As Integer = clsChrCtrl.GetCashierStatus("")
            ' With gbMustOpenCash set, a cashier status of not opened or not initialised blocks
            ' payment.
            If nRegStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Or nRegStatus = clsChrCtrl.enumChrStatus.ChrNotInit Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        End If

        If _dtOdrDtl.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoItemToPay", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' A negative rounded total is refused under NotAllow, needs a Yes under PromptWarning, and
        ' passes under any other setting.
        If (_decRoundAmount < 0) Then
            If _nNegativeTotalAmt = mdConst.enumNegativeTotalAmout.NotAllow Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountCannotLessThanZero", ""), MsgBoxStyle.Exclamation)
                Return
            ElseIf _nNegativeTotalAmt = mdConst.enumNegativeTotalAmout.PromptWarning Then
                If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountLessThanZeroDoYouWishToContinue", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    Return
                End If
            End If
        End If

        ' DoCust opens the customer dialog, and the invoice proceeds only if a customer id is then
        ' set.
        If bIsInvoice AndAlso _dtOdrHdr(0)("cstid") = 0 Then
            DoCust()
            If _dtOdrHdr(0)("cstid") = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        ElseIf bIsInvoice AndAlso mdConst.gStartUpType = enumStartUpType.POS_Eyewear AndAlso _dtOdrHdr(0)("cstDispName") = "CASH" Then
            ' Eyewear invoices also reopen the dialog while the customer is still the CASH default
            ' from DoClear. Without another customer chosen, the invoice is refused.
            DoCust()
            If _dtOdrHdr(0)("cstid") = 0 OrElse _dtOdrHdr(0)("cstid") = _nCashCstid Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        End If
        ' SetCaptain runs after all validation, so cancelling its dialog leaves the order intact
        ' and unsaved.
        If SetCaptain() = False Then Return

        ' An order header already marked finished is not saved again.
        If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then
            Return
        End If

        dgOrder.Invalidate()

        Dim lstNewItmID As New List(Of Integer)
        Dim lstChgAmt As New List(Of Decimal)
        Dim lstGrpID As New List(Of Integer)
        ' GetGrpID fills lstGrpID for this order's header id.
        clsPrintShare.GetGrpID(_dtOdrHdr.Rows(0)("odrhdrid"), lstGrpID)

        Dim bRes As Boolean
        Dim decChgAmt As Decimal
        ' Saving happens only when GetGrpID returns exactly one group. Otherwise, as after a failed
        ' save, the order stays on screen.
        If lstGrpID.Count = 1 Then
            If bIsInvoice Then
                bRes = SaveInvoice(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, decChgAmt)
            Else
                bRes = SaveCash(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, decChgAmt)
            End If
            ' DoClear runs only after a successful save. A failed save keeps the lines for another
            ' try.
            If bRes Then
                DoClear()
            End If
        End If
        ' The member flag and the display's second line are cleared whether or not a save
        ' happened.
        _bIsMember = False
        If _gcVFD IsNot Nothing Then
            _gcVFD.MsgLine2 = ""
        End If

        ' Restarting the timer pushes the auto-logout back by a full interval after each checkout.
        If gnAutoLogoutInterval > 0 Then
            Me.tmLogout.Stop()
            Me.tmLogout.Start()
        End If
    End Sub

    ''' <summary>
    ''' The timer logs out by pressing btExit only when the order has no lines. Otherwise it keeps
    ''' ticking and checks again on the next interval.
    ''' </summary>
    Private Sub tmLogout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLogout.Tick
        If _dtOdrDtl.Rows.Count = 0 Then
            Me.tmLogout.Stop()
            Me.btExit.PerformClick()
        End If
    End Sub

End Class
