' Runs held and deposit bills and the editing of the order grid on the retail sale form.
' DoReleaseBill and DoLoadDepositBill refill the shared order tables (_dtOdrHdr, _dtOdrDtl,
' _dtDepositPym) and _decDepositAmt, then redraw them with LVRefresh. An edit in the grid passes
' through three handlers in turn. CellBeginEdit refuses the edit or stores the old price or
' quantity. CellValidating marks the row in _nLVDirtyRow and fixes the typed text. CellEndEdit
' then applies the change through DoEditQty or DoEditPrice. The remaining handlers open customer
' and item dialogs and save the grid's column widths to the registry.
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports Microsoft.AspNet.SignalR.Client
Imports RockeyMyKad
Imports System.Threading.Thread
Imports System.Threading
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.IO.Ports
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraGrid.Views.Grid
Imports clinic.ClsReader

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Bill related"
    ''' <summary>
    ''' Swaps the current order for a held bill the cashier picks from the list kept by clsXmlSto.
    ''' Cancelling the dialog or an empty list leaves the current order as it was.
    ''' </summary>
    Public Sub DoReleaseBill()

        Try
            Dim dlg As dlgVoidReason, strShowHdrId As String, dst As DataSet
            Dim lstHoldBill As List(Of String)
            lstHoldBill = clsXmlSto.GetHoldBillList()

            If lstHoldBill Is Nothing OrElse lstHoldBill.Count = 0 Then
                dlgMsgBox.ShowMsg(Me, "No Hold Bill.", vbOKOnly)
                Return
            End If

            dlg = New dlgVoidReason
            dlg._FormType = dlgVoidReason.enumFormType.TypeHoldBill
            dlg._lstData = lstHoldBill

            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            ' _strRet carries the id of the bill picked in the dialog, which is then loaded as a
            ' DataSet: table 0 is the header, table 1 the lines, and an optional table 2 the
            ' deposit payments.
            strShowHdrId = dlg._strRet
            dst = clsXmlSto.GetHoldBill(strShowHdrId)

            If dst Is Nothing Then
                dlgMsgBox.ShowMsg(Me, "Hold Bill Not Found", vbOKOnly)
                Return
            End If

            _decDepositAmt = 0
            _dtOdrHdr.Clear()
            _dtOdrDtl.Clear()

            _dtOdrHdr.Merge(dst.Tables(0), True, MissingSchemaAction.Ignore)
            _dtOdrDtl.Merge(dst.Tables(1), True, MissingSchemaAction.Ignore)

            _decDepositAmt = mdVal(_dtOdrHdr.Rows(0)("DepositAmt"))

            ' A third table exists only when the held bill carried deposit payments. Without it,
            ' _dtDepositPym keeps its earlier contents.
            If dst.Tables.Count > 2 Then
                If _dtDepositPym IsNot Nothing Then
                    _dtDepositPym.Dispose()
                    _dtDepositPym = Nothing
                End If

                ' Copy gives the form its own table, separate from the DataSet just loaded.
                _dtDepositPym = dst.Tables(2).Copy

            End If

            Call LVRefresh()
        Catch ex As Exception
            Call clsCommon.LogException("DoReleaseBill.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new sale from a stored deposit transaction. It reads that transaction's header and
    ''' lines in one batch, and the result tables come back in the order of the SELECTs.
    ''' </summary>
    Private Sub DoLoadDepositBill(id As Integer)
        Call DoClear()
        Dim dst As DataSet, szSQL As String, r As DataRow
        szSQL = "" : dst = New DataSet
        szSQL &= " Select * from VTrnHdr where trnhdrid=" & id & ";"
        szSQL &= " Select * from VTrnDtl where trnhdrid=" & id & ";"
        'SR
        szSQL &= " Select gstaccPercent from TGSTAcc where  gstaccCode='SR' ; "
        Call mdSqlComm.mdSQLFillData(szSQL, dst, Nothing)

        ' Writes into row 0 of _dtOdrHdr and _dtTrnHdr, so both tables need a row after DoClear.
        _dtOdrHdr.Rows(0)("cstid") = dst.Tables(0)(0)("cstid")
        _dtOdrHdr.Rows(0)("cstDispName") = dst.Tables(0)(0)("cstDispName")
        _dtOdrHdr.Rows(0)("BillUserName") = dst.Tables(0)(0)("BillUserName")
        _dtTrnHdr.Rows(0)("trnhdrRefNo") = dst.Tables(0)(0)("trnhdrRefNo")
        ' trnhdrDpstRefid links the new transaction to the deposit transaction's id.
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = dst.Tables(0)(0)("trnhdrid")

        If _dtDepositPym IsNot Nothing Then
            _dtDepositPym.Dispose()
            _dtDepositPym = Nothing
        End If

        ' Rebuilds the deposit payment table with a single Deposit row. Its amount is the
        ' deposit's rounded total and its number is the deposit's receipt string.
        _dtDepositPym = New DataTable
        _dtDepositPym.Columns.Add("trnpymType", Type.GetType("System.Int32"))
        _dtDepositPym.Columns.Add("TypeString", Type.GetType("System.String"))
        _dtDepositPym.Columns.Add("trnpymNo", Type.GetType("System.String"))
        _dtDepositPym.Columns.Add("trnpymAmt", Type.GetType("System.Decimal"))

        r = _dtDepositPym.NewRow
        r("trnpymType") = enumPymType.Deposit
        r("trnpymNo") = dst.Tables(0)(0)("trnhdrRcpStr")
        r("trnpymAmt") = dst.Tables(0)(0)("trnhdrRoundAmt")
        r("TypeString") = "Deposit"
        _dtDepositPym.Rows.Add(r)

        ' _decDepositAmt is the same amount as the payment row: a deposit rounded to 50.00 gives a
        ' row of 50.00 and _decDepositAmt 50.
        _decDepositAmt = dst.Tables(0)(0)("trnhdrRoundAmt")

        _dtOdrDtl.Clear()
        ' Copies each stored line into a new order row. Fields the stored line lacks are set to
        ' zero, empty or DBNull, and every row becomes a LineSto line already marked as ended in
        ' the kitchen.
        For i As Integer = 0 To dst.Tables(1).Rows.Count - 1
            r = _dtOdrDtl.NewRow
            r("odrdtlDesp1") = dst.Tables(1)(i)("Desp1")
            r("odrdtlDesp2") = dst.Tables(1)(i)("Desp2")
            r("odrdtlDesp3") = dst.Tables(1)(i)("Desp3")
            ' The display text is built by GenDisp from the three descriptions, so Disp and Desp1
            ' to Desp3 agree from the start.
            r("odrdtlDisp") = GenDisp(r("odrdtlDesp1"), r("odrdtlDesp2"), r("odrdtlDesp3"))
            r("odrdtlUnitName") = dst.Tables(1)(i)("trndtlUOM")
            r("odrdtlUomRate") = dst.Tables(1)(i)("trndtlUOMRate")
            r("odrdtlPrice") = dst.Tables(1)(i)("trndtlPrice")
            r("odrdtlQty") = dst.Tables(1)(i)("trndtlQty")
            r("odrdtlTakeAway") = 0
            r("TakeAway") = ""
            r("odrdtlcatMaxPrice") = 0
            r("mnitmid") = dst.Tables(1)(i)("mnitmid")
            r("catitmid") = dst.Tables(1)(i)("catitmid")
            r("itmtypeid") = 0
            r("itmgrpid") = 0
            r("odrdtlSpCat") = 0
            r("odrdtlBillNo") = 0
            r("odrdtlid") = 0
            r("odrdtlQtyPaid") = 0
            r("pnthdrid") = 0
            r("pntdtlIndex") = 0
            r("odrdtlIndex") = 0
            r("odrdtlRowVer64") = 0
            r("Barcode") = ""
            r("ktnid") = dst.Tables(1)(i)("ktnid")
            r("stoitmid") = dst.Tables(1)(i)("stoitmid")
            r("odrdtlKtnTime") = DBNull.Value
            r("odrdtlCreateTime") = DBNull.Value
            r("odrdtlKtnEnd") = True
            r("odrdtlKtnPrepared") = 0
            r("odrdtlCreateUserDocid") = 0
            r("odrdtlPropAddAmt") = 0
            r("odrdtlPropMinusAmt") = 0
            r("odrdtlPropMinusPercent") = 0
            r("odrdtlLineType") = enumTrnDtlLineType.LineSto
            r("odrdtlCreateUser") = glUsrName
            r("odrdtlCmbParent") = False
            r("odrdtlCmbGp") = 0
            ' The redemption phone and member-info fields are filled from the stored verifying
            ' user and verify method.
            r("odrdtlRdmPhoneNumber") = dst.Tables(1)(i)("VerifyByUser")
            r("odrdtlRdmMbinfid") = dst.Tables(1)(i)("trndtlVerifyMethod")
            r("odrdtlRdmPoint") = 0
            r("odrdtlRdmPsvid") = 0
            r("odrdtlIsSvcChg") = dst.Tables(1)(i)("trndtlIsSvcChg")
            r("odrdtlIsGovTax") = dst.Tables(1)(i)("trndtlIsGovTax")
            r("odrdtlDuration") = 0
            r("odrdtlSvcChgPercent") = dst.Tables(1)(i)("trndtlSvcPercent")
            r("odrdtlSvcChgAmt") = dst.Tables(1)(i)("trndtlSvcAmt")
            r("odrdtlSSTCode") = dst.Tables(1)(i)("trndtlGSTCode")
            r("odrdtlSSTPercent") = mdVal(dst.Tables(1)(i)("trndtlGSTPercent"))
            r("odrdtlSSTAmt") = dst.Tables(1)(i)("trndtlGSTAmt")
            r("odrdtlSvcTaxPercent") = dst.Tables(1)(i)("trndtlSvcTaxPercent")
            r("odrdtlSvcTaxAmt") = dst.Tables(1)(i)("trndtlSvcTaxAmt")

            _dtOdrDtl.Rows.Add(r)
        Next

        Call LVRefresh()

    End Sub
#End Region

    ''' <summary>
    ''' Deletes the hold file in the registry's WorkFolder and clears the _clsGelato helper. This
    ''' runs only when a folder is set, the file exists and the order grid has no lines.
    ''' </summary>
    Public Sub HoldBillClear()

        Dim szHoldFile As String, szFolder As String
        szFolder = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szFolder = "" Then Return

        szHoldFile = szFolder & "\Hold_dtOdrDtl.txt"
        If File.Exists(szHoldFile) = False Then Return
        ' While the order still has lines, the hold file is kept on disk.
        If _dtOdrDtl.Rows.Count > 0 Then Return

        _dtOdrDtl.Clear()
        If _clsGelato IsNot Nothing Then
            _clsGelato.DeleteCls()
        End If

        File.Delete(szHoldFile)
    End Sub

    Private Sub lbCst_Click(sender As System.Object, e As System.EventArgs) Handles lbCst.Click
        Call DoCust()
    End Sub

    ''' <summary>
    ''' First of the three edit handlers: it stores the value before the edit so CellEndEdit can
    ''' pass it to DoEditPrice or DoEditQty.
    ''' </summary>
    Private Sub dgOrder_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgOrder.CellBeginEdit
        If CheckReadOnlyRow() Then
            e.Cancel = True
            Return
        End If

        If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlPrice" Then
            ' Price edits need the LevelCanModifySellingPrice bit in glUsrLevel. When that bit is
            ' 0 the edit is cancelled before it starts.
            If (glUsrLevel And enumUsrLevel.LevelCanModifySellingPrice) = 0 Then
                e.Cancel = True
                Return
            End If

            _decActualUnitAmt = dgOrder.Rows(e.RowIndex).Cells("odrdtlPrice").Value

        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlQty" Then
            ' Quantity editing is cancelled only when all of these hold: the key code differs from
            ' this value, the startup type is not Eyewear, the AdvancePromotion module is on and
            ' combining order items is off. If any one of them fails, the edit is allowed.
            If clsKeyCode.GetKeyCode <> "pKhG54" Then
                If gStartUpType <> enumStartUpType.POS_Eyewear Then
                    If gModuleType And enumModuleType.AdvancePromotion Then
                        If Not gbCombineOrderItem Then
                            e.Cancel = True
                            Return
                        End If
                    End If
                End If
            End If

            _decActualQty = dgOrder.Rows(e.RowIndex).Cells("odrdtlQty").Value

        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the editor for the clicked column: GST code, unit, or item name. With
    ''' no selected row or a read-only row, the jump to nextOne skips the editing but still puts
    ''' focus back on the barcode box.
    ''' </summary>
    Private Sub dgOrder_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgOrder.CellDoubleClick
        If dgOrder.SelectedRows.Count = 0 Then
            GoTo nextOne
        End If
        If CheckReadOnlyRow() Then GoTo nextOne

        If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlSSTCode" Then
            Call DoEditGSTCode(e.RowIndex)
        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlUnitName" Then
            Call DoEditUom(dgOrder.Rows(e.RowIndex).Cells("stoitmid").Value, e.RowIndex)
        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlDisp" Then
            ' The item name can be changed here only when the registry value AllowChangeItemName
            ' is "2".
            If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "2" Then
                Dim strInput As String, dlg As dlgVoidReasonInput
                strInput = dgOrder.Rows(e.RowIndex).Cells("odrdtlDisp").Value
                dlg = New dlgVoidReasonInput
                dlg._bIsChangeItemName = True
                dlg.txtReason.Text = strInput
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Both Disp and Desp1 get the trimmed text so the shown name and the stored
                    ' description match.
                    dgOrder.Rows(e.RowIndex).Cells("odrdtlDisp").Value = Trim(dlg.txtReason.Text)
                    dgOrder.Rows(e.RowIndex).Cells("odrdtlDesp1").Value = Trim(dlg.txtReason.Text)

                End If
            End If

        End If

nextOne:
        txtBarcode.Focus()

    End Sub

    ' Enter ends a cell edit before the grid handles the key, as a click does. Mono's grid ends it
    ' inside Enter's move to the next row, whose cell it has already taken, and the AcceptChanges
    ' of DoEditQty and DoEditPrice rebuilds the grid's rows under that move.
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter AndAlso dgOrder.IsCurrentCellInEditMode Then dgOrder.EndEdit()
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Applies a finished edit to the row that CellValidating marked. _nLVDirtyRow holds the row
    ''' index plus one, so 0 means no row is pending: editing row 0 stores 1, and iRow becomes 0.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgOrder.CellEndEdit
        If _nLVDirtyRow > 0 Then
            Dim decNewQty As Decimal, decNewPrice As Decimal, iRow As Integer
            iRow = _nLVDirtyRow - 1

            If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlQty" Then
                decNewQty = dgOrder.Rows(iRow).Cells("odrdtlQty").Value
                DoEditQty(decNewQty, False, _decActualQty, iRow)

            ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlPrice" Then
                decNewPrice = dgOrder.Rows(iRow).Cells("odrdtlPrice").Value
                DoEditPrice(_decActualUnitAmt, decNewPrice, iRow)

            ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlDisp" Then
                ' An edited name is copied into Desp1, the same pairing the double-click editor
                ' keeps.
                dgOrder.Rows(iRow).Cells.Item("odrdtlDesp1").Value = dgOrder.Rows(iRow).Cells("odrdtlDisp").Value

            End If

            ' Clearing the marker stops a later end-edit that had no validation from applying a
            ' change again.
            _nLVDirtyRow = 0

        End If

        txtBarcode.Focus()

    End Sub

    ''' <summary>
    ''' Runs before CellEndEdit and marks the edited row for it. For quantity and price it also
    ''' replaces unusable text before the value is committed.
    ''' </summary>
    Private Sub dgLV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgOrder.CellValidating
        If dgOrder.EditingControl Is Nothing Then Return
        If CheckReadOnlyRow() Then
            e.Cancel = True
            Return
        End If

        If dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlQty" Then
            _nLVDirtyRow = dgOrder.CurrentCell.RowIndex + 1
            ' Quantity text of 12 or more characters, or text that mdVal reads as 0, becomes "1".
            ' Typing "0" or "abc" therefore leaves a quantity of 1.
            If dgOrder.EditingControl.Text.Length >= 12 Then
                dgOrder.EditingControl.Text = "1"
            ElseIf mdVal(dgOrder.EditingControl.Text) = 0 Then
                dgOrder.EditingControl.Text = "1"
            End If

        ElseIf dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlPrice" Then
            _nLVDirtyRow = dgOrder.CurrentCell.RowIndex + 1
            ' For price the fallback is "0", both for 12 or more characters and for text that
            ' reads as zero.
            If dgOrder.EditingControl.Text.Length >= 12 Then
                dgOrder.EditingControl.Text = "0"
            ElseIf CDec(mdVal(dgOrder.EditingControl.Text)) = 0 Then
                dgOrder.EditingControl.Text = "0"
            End If
        ElseIf dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlDisp" Then
            _nLVDirtyRow = dgOrder.CurrentCell.RowIndex + 1

        End If

    End Sub

    ''' <summary>
    ''' Sets the order's customer from the customer dialog. A cancelled dialog changes nothing.
    ''' </summary>
    Private Sub btCst_Click(sender As System.Object, e As System.EventArgs) Handles btCstDlg.Click
        Dim dlg As New dlgOrderCst, szCstName As String
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return

        szCstName = dlg._szCstName
        If gModuleType And enumModuleType.CustomerPoint Then
            If dlg._decBalanceAmt > 0 Then
                ' With the CustomerPoint module on, a positive balance is added to the shown name,
                ' formatted to at most one decimal place.
                szCstName &= " - Bal. : " & Format(dlg._decBalanceAmt, "##0.#")
            End If
        End If


        ' For these two key codes a zero balance only shows a warning. The customer is still
        ' assigned below.
        If clsKeyCode.GetKeyCode = "Wa7jK" OrElse clsKeyCode.GetKeyCode = "K5YqH" Then
            If dlg._decBalanceAmt = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CustomerNoCredit", ""), vbOKOnly)
            End If
        End If


        _dtOdrHdr.Rows(0)("cstid") = dlg._id
        _dtOdrHdr.Rows(0)("cstDispName") = szCstName

        If gModuleType And enumModuleType.MemberPromotion Then
            ' The customer counts as a member only with a non-blank card number and a positive id.
            ' DoMemberPromotion runs in both cases so prices follow the new status.
            If dlg._szCardNum.Trim <> "" AndAlso dlg._id > 0 Then
                _bIsMember = True
            Else
                _bIsMember = False
            End If
            DoMemberPromotion()
        End If

        Call LVRefresh()

    End Sub

    Private Sub txtRefNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRefNo.TextChanged
        ' Each keystroke writes the trimmed reference into header row 0, so the header always
        ' holds what the box shows.
        _dtTrnHdr.Rows(0)("trnhdrRefNo") = txtRefNo.Text.Trim
    End Sub

    Private Sub DoKnockOffInv()
        Dim dlg As New frmKnockOffList
        dlg.ShowDialog(Me)

    End Sub

    Private Sub tmCst_Tick(sender As System.Object, e As System.EventArgs) Handles tmCst.Tick
        ' The timer is stopped first, so each start of tmCst opens the customer dialog once.
        tmCst.Stop()
        btCstDlg.PerformClick()

    End Sub

    ''' <summary>
    ''' For one key code this opens a floating extra-info window for the selected line. Otherwise it
    ''' shows the sales history dialog for the order's customer and the selected item.
    ''' </summary>
    Private Sub btStoItmInfo_Click(sender As System.Object, e As System.EventArgs) Handles btStoItmInfo.Click

        If clsKeyCode.GetKeyCode = "pKhG54" Then
            Dim stoitmid As Integer, decPrice As Decimal, r As DataRow
            If dgOrder.RowCount = 0 Then Return

            r = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
            ' A null or non-numeric id or price falls back to 0, and an id of 0 skips the window.
            Try
                stoitmid = CType(r("stoitmid"), Integer)
                decPrice = CType(r("odrdtlPrice"), Decimal)
            Catch ex As Exception
                stoitmid = 0
                decPrice = 0
            End Try
            If stoitmid > 0 Then
                ' Only one info window is kept: any earlier one is closed and disposed before a
                ' new one is made.
                If _dlgItmExtraInfo IsNot Nothing Then
                    _dlgItmExtraInfo.Close()
                    _dlgItmExtraInfo.Dispose()
                End If

                _dlgItmExtraInfo = New dlgStoItmExtraInfo
                _dlgItmExtraInfo._nItemId = stoitmid
                _dlgItmExtraInfo._decPrice = decPrice
                _dlgItmExtraInfo.StartPosition = FormStartPosition.Manual
                ' The window is placed 30 pixels in from the form's right and bottom edges, and
                ' Show keeps it non-modal so selling can go on.
                _dlgItmExtraInfo.Location = New Point(Me.Width - _dlgItmExtraInfo.Width - 30, Me.Height - _dlgItmExtraInfo.Height - 30)
                _dlgItmExtraInfo.Show()
            End If
        Else
            Dim dlg As New dlgStoItmHistoryInfo
            dlg._nCstid = _dtOdrHdr.Rows(0)("cstid")
            dlg._bIsHdrRoom = False
            dlg._nFormType = dlgStoItmHistoryInfo.enumFormType.Sales

            ' With no selected row the history dialog gets item id 0.
            If dgOrder.SelectedRows.Count = 0 Then
                dlg._nStoitmid = 0
            Else
                dlg._nStoitmid = CInt(dgOrder.CurrentRow.Cells("stoitmid").Value)
            End If
            dlg.ShowDialog(Me)
        End If
    End Sub

    Private Sub btCstList_Click(sender As System.Object, e As System.EventArgs) Handles btCstList.Click
        Call DoCust()
    End Sub

    ''' <summary>
    ''' Saves the widths of the displayed columns under RetailGridViewWidth as comma-separated
    ''' "name:width" pairs, such as "odrdtlDisp:200,odrdtlQty:60". Hidden columns are left out.
    ''' Changes before _bInit is set are ignored.
    ''' </summary>
    Private Sub dgOrder_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgOrder.ColumnWidthChanged
        If Not _bInit Then Return
        Dim strWidth As String
        strWidth = ""
        For i As Integer = 0 To dgOrder.Columns.Count - 1
            If dgOrder.Columns(i).Displayed Then
                If strWidth <> "" Then strWidth &= ","
                strWidth &= dgOrder.Columns(i).Name & ":" & dgOrder.Columns(i).Width
            End If
        Next

        mdRegistry.mdRegSetString("RetailGridViewWidth", strWidth)

    End Sub
End Class
