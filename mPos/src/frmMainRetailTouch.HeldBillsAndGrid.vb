' Restores held and deposit bills into the order tables, and handles in-grid editing of order
' lines. A held bill comes from clsXmlSto as a DataSet: its first table fills _dtOdrHdr, its
' second fills _dtOdrDtl, and an optional third replaces _dtDepositPym. A deposit bill is read
' from the database by header id and rebuilt row by row into _dtOdrDtl. Both paths end with
' LVRefresh to redraw the grid. A grid edit runs in three steps: CellBeginEdit checks permissions
' and saves the old value, CellValidating normalises the text and records the row in _nLVDirtyRow,
' and CellEndEdit passes the old and new values to DoEditQty or DoEditPrice.
Imports System.Threading
Imports System.IO
Imports System.Data.SqlClient
Imports System.Math
Imports Newtonsoft.Json
Imports Microsoft.AspNet.SignalR.Client

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the cashier pick one held bill, reusing dlgVoidReason in hold-bill mode, and loads it
    ''' over the current order. Any exception is logged and shown in a message box instead of
    ''' propagating to the caller.
    ''' </summary>
    Sub DoReleaseBill()
        Try
            Dim ods As DataSet
            Dim lstHoldBill As List(Of String) = clsXmlSto.GetHoldBillList()
            If lstHoldBill Is Nothing OrElse lstHoldBill.Count = 0 Then
                dlgMsgBox.ShowMsg(Me, "No Hold Bill.", MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The dialog returns the chosen list entry in _strRet, and that entry is the key
            ' passed to GetHoldBill.
            Dim frm As New dlgVoidReason
            frm._FormType = dlgVoidReason.enumFormType.TypeHoldBill
            frm._lstData = lstHoldBill
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ods = clsXmlSto.GetHoldBill(frm._strRet)
            If ods Is Nothing Then
                dlgMsgBox.ShowMsg(Me, "Hold Bill Not Found", MsgBoxStyle.OkOnly)
                Exit Sub
            End If


            ' if deposit, load dataset to _dtOdrDtl, _dtOdrHdr, _dtDepositPym
            _decDepositAmt = 0
            ' Clearing before Merge makes the held rows replace the current order instead of
            ' adding to it. MissingSchemaAction.Ignore keeps only the columns that the current
            ' tables already define.
            _dtOdrHdr.Clear()
            _dtOdrDtl.Clear()
            _dtOdrHdr.Merge(ods.Tables(0), True, MissingSchemaAction.Ignore)
            _dtOdrDtl.Merge(ods.Tables(1), True, MissingSchemaAction.Ignore)
            ' Reads row 0 of the merged header. A held bill with an empty header table raises an
            ' exception here, which the Catch block reports.
            _decDepositAmt = mdVal(_dtOdrHdr.Rows(0)("DepositAmt"))

            ' The deposit table is replaced only when the held DataSet has a third table. A held
            ' bill without one leaves the existing _dtDepositPym as it is.
            If ods.Tables.Count > 2 Then
                If _dtDepositPym IsNot Nothing Then
                    _dtDepositPym.Dispose()
                    _dtDepositPym = Nothing
                End If
                ' Copy gives _dtDepositPym its own table, detached from ods.
                _dtDepositPym = ods.Tables(2).Copy
            End If

            LVRefresh()

        Catch ex As Exception
            clsCommon.LogException("DoReleaseBill.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the order from a saved deposit transaction. DoClear resets the form first. The
    ''' batch of three queries fills ods.Tables in order, and only the header (0) and detail (1)
    ''' tables are read below. There is no Try here, so failures reach the caller.
    ''' </summary>
    Private Sub DoLoadDepositBill(ByVal id As Integer)
        DoClear()

        Dim ods As DataSet : ods = New DataSet
        Dim dtr As DataRow
        Dim strSql As String = ""

		strSql = strSql & " Select * from VTrnHdr where trnhdrid=" & id & ";"
        strSql = strSql & " Select * from VTrnDtl where trnhdrid=" & id & ";"
        strSql = strSql & " Select gstaccPercent from TGSTAcc where  gstaccCode='SR' ; "

        mdSqlComm.mdSQLFillData(strSql, ods, Nothing)

        ' Writes to row 0 of _dtOdrHdr and _dtTrnHdr, which DoClear is expected to leave in place.
        ' If the id matches no header, ods.Tables(0)(0) throws.
        _dtOdrHdr.Rows(0)("cstid") = ods.Tables(0)(0)("cstid")
        _dtOdrHdr.Rows(0)("cstDispName") = ods.Tables(0)(0)("cstDispName")
        _dtOdrHdr.Rows(0)("BillUserName") = ods.Tables(0)(0)("BillUserName")
        _dtTrnHdr.Rows(0)("trnhdrRefNo") = ods.Tables(0)(0)("trnhdrRefNo")
        ' trnhdrDpstRefid links the new transaction back to the deposit header it was loaded from.
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = ods.Tables(0)(0)("trnhdrid")

        If _dtDepositPym IsNot Nothing Then
            _dtDepositPym.Dispose()
            _dtDepositPym = Nothing
        End If

        ' Builds a fresh four-column schema with one row holding the deposit's receipt string and
        ' rounded amount, so the deposit shows as a single payment of type Deposit.
        _dtDepositPym = New DataTable
        _dtDepositPym.Columns.Add("trnpymType", GetType(Integer))
        _dtDepositPym.Columns.Add("TypeString", GetType(String))
        _dtDepositPym.Columns.Add("trnpymNo", GetType(String))
        _dtDepositPym.Columns.Add("trnpymAmt", GetType(Decimal))
        dtr = _dtDepositPym.NewRow
        dtr.Item("trnpymType") = enumPymType.Deposit
        dtr.Item("trnpymNo") = ods.Tables(0)(0)("trnhdrRcpStr")
        dtr.Item("trnpymAmt") = ods.Tables(0)(0)("trnhdrRoundAmt")
        dtr.Item("TypeString") = "Deposit"
        _dtDepositPym.Rows.Add(dtr)

        ' Example: a header with trnhdrRoundAmt 50.00 gives one Deposit payment row of 50.00 and
        ' sets _decDepositAmt to 50.00.
        _decDepositAmt = ods.Tables(0)(0)("trnhdrRoundAmt")

        _dtOdrDtl.Clear()
        ' Each VTrnDtl row becomes one order line. Descriptions, UOM, price, quantity, item ids
        ' and tax and service values are copied. Kitchen, bill, promotion and row-version fields
        ' are set to zero, empty or DBNull, and odrdtlLineType is always LineSto.
        For i As Integer = 0 To ods.Tables(1).Rows.Count - 1
            dtr = _dtOdrDtl.NewRow
            dtr.Item("odrdtlDesp1") = ods.Tables(1)(i)("Desp1")
            dtr.Item("odrdtlDesp2") = ods.Tables(1)(i)("Desp2")
            dtr.Item("odrdtlDesp3") = ods.Tables(1)(i)("Desp3")
            ' The display column is built by GenDisp from the three description values just
            ' copied, so it must come after them.
            dtr.Item("odrdtlDisp") = GenDisp(dtr.Item("odrdtlDesp1"), dtr.Item("odrdtlDesp2"), dtr.Item("odrdtlDesp3"))
            dtr.Item("odrdtlUnitName") = ods.Tables(1)(i)("trndtlUOM")
            dtr.Item("odrdtlUomRate") = ods.Tables(1)(i)("trndtlUOMRate")
            dtr.Item("odrdtlPrice") = ods.Tables(1)(i)("trndtlPrice")
            dtr.Item("odrdtlQty") = ods.Tables(1)(i)("trndtlQty")
            dtr.Item("odrdtlTakeAway") = 0
            dtr.Item("TakeAway") = ""
            dtr.Item("odrdtlcatMaxPrice") = 0
            dtr.Item("mnitmid") = ods.Tables(1)(i)("mnitmid")
            dtr.Item("catitmid") = ods.Tables(1)(i)("catitmid")
            dtr.Item("itmtypeid") = 0
            dtr.Item("itmgrpid") = 0
            dtr.Item("odrdtlSpCat") = 0
            dtr.Item("odrdtlBillNo") = 0
            dtr.Item("odrdtlid") = 0
            dtr.Item("odrdtlQtyPaid") = 0
            dtr.Item("pnthdrid") = 0
            dtr.Item("pntdtlIndex") = 0
            dtr.Item("odrdtlIndex") = 0
            dtr.Item("odrdtlRowVer64") = 0
            dtr.Item("Barcode") = ""
            dtr.Item("ktnid") = ods.Tables(1)(i)("ktnid")
            dtr.Item("stoitmid") = ods.Tables(1)(i)("stoitmid")
            dtr.Item("odrdtlKtnTime") = DBNull.Value
            dtr.Item("odrdtlCreateTime") = DBNull.Value
            dtr.Item("odrdtlKtnEnd") = True
            dtr.Item("odrdtlKtnPrepared") = 0
            dtr.Item("odrdtlCreateUserDocid") = 0
            dtr.Item("odrdtlPropAddAmt") = 0
            dtr.Item("odrdtlPropMinusAmt") = 0
            dtr.Item("odrdtlPropMinusPercent") = 0
            dtr.Item("odrdtlLineType") = enumTrnDtlLineType.LineSto
            dtr.Item("odrdtlCreateUser") = glUsrName
            dtr.Item("odrdtlCmbParent") = False
            dtr.Item("odrdtlCmbGp") = 0

            ' The redeem phone number and member id columns take the line's VerifyByUser and
            ' trndtlVerifyMethod. Redeem points and psvid start at 0.
            dtr.Item("odrdtlRdmPhoneNumber") = ods.Tables(1)(i)("VerifyByUser")
            dtr.Item("odrdtlRdmMbinfid") = ods.Tables(1)(i)("trndtlVerifyMethod")
            dtr.Item("odrdtlRdmPoint") = 0
            dtr.Item("odrdtlRdmPsvid") = 0

            dtr.Item("odrdtlIsSvcChg") = ods.Tables(1)(i)("trndtlIsSvcChg")
            dtr.Item("odrdtlIsGovTax") = ods.Tables(1)(i)("trndtlIsGovTax")
            dtr.Item("odrdtlDuration") = 0
            dtr.Item("odrdtlSvcChgPercent") = ods.Tables(1)(i)("trndtlSvcPercent")
            dtr.Item("odrdtlSvcChgAmt") = ods.Tables(1)(i)("trndtlSvcAmt")

            dtr.Item("odrdtlSSTCode") = ods.Tables(1)(i)("trndtlGSTCode")
            ' Only the tax percent goes through mdVal. The other tax and service values are copied
            ' exactly as stored.
            dtr.Item("odrdtlSSTPercent") = mdVal(ods.Tables(1)(i)("trndtlGSTPercent"))
            dtr.Item("odrdtlSSTAmt") = ods.Tables(1)(i)("trndtlGSTAmt")
            dtr.Item("odrdtlSvcTaxPercent") = ods.Tables(1)(i)("trndtlSvcTaxPercent")
            dtr.Item("odrdtlSvcTaxAmt") = ods.Tables(1)(i)("trndtlSvcTaxAmt")
            _dtOdrDtl.Rows.Add(dtr)
        Next

        LVRefresh()

    End Sub


    ''' <summary>
    ''' Deletes Hold_dtOdrDtl.txt from the registry WorkFolder and resets the button caption to
    ''' "Hold Bill". It does nothing when WorkFolder is blank or the file does not exist.
    ''' </summary>
    Sub HoldBillClear()
        Dim strOrgSourceFileName As String
        Dim sPath As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")

        If sPath = "" Then Exit Sub

        strOrgSourceFileName = sPath & "\Hold_dtOdrDtl.txt"

        If File.Exists(strOrgSourceFileName) Then
            ' While the order still has lines, the file is kept and the method returns without
            ' clearing anything.
            If _dtOdrDtl.Rows.Count > 0 Then
                'no need to delete bill
                Exit Sub
            End If
                _dtOdrDtl.Clear()
                ' DeleteCls is called only when a _clsGelato object exists.
                If _clsGelato IsNot Nothing Then
                    _clsGelato.DeleteCls()
                End If

                File.Delete(strOrgSourceFileName)
                btHoldBill.Text = "Hold Bill"

        End If
    End Sub

    Private Sub lbCst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCst.Click
        Me.DoCust()
    End Sub

    ''' <summary>
    ''' Decides whether an inline edit may start; setting e.Cancel stops the editor from opening. A
    ''' price edit needs the LevelCanModifySellingPrice bit in glUsrLevel. The old price is saved in
    ''' _decActualUnitAmt for DoEditPrice to use when the edit ends.
    ''' </summary>
    Private Sub dgOrder_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgOrder.CellBeginEdit
        If CheckReadOnlyRow() Then
            e.Cancel = True
            Exit Sub
        End If

        If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlPrice" Then
            If (glUsrLevel And enumUsrLevel.LevelCanModifySellingPrice) = 0 Then
                e.Cancel = True
            Else
                _decActualUnitAmt = dgOrder.Rows(e.RowIndex).Cells("odrdtlPrice").Value
            End If
        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlQty" Then
            'qty not editable when advance promotion is on and order items are not combined
            If clsKeyCode.GetKeyCode() <> "pKhG54" AndAlso gStartUpType <> enumStartUpType.POS_Eyewear AndAlso (gModuleType And enumModuleType.AdvancePromotion) AndAlso gbCombineOrderItem = False Then
                ' Quantity is locked only when all four conditions hold: the key code differs from
                ' the listed value, the start-up type is not eyewear, the AdvancePromotion module
                ' bit is set, and items are not combined. Otherwise the old quantity is saved in
                ' _decActualQty for DoEditQty.
                e.Cancel = True
            Else
                _decActualQty = dgOrder.Rows(e.RowIndex).Cells("odrdtlQty").Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens a picker for the clicked column: the tax code goes to DoEditGSTCode and
    ''' the unit goes to DoEditUom with the row's stoitmid. Renaming the description works only when
    ''' the AllowChangeItemName registry value is "2".
    ''' </summary>
    Private Sub dgOrder_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOrder.CellDoubleClick
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub

        If CheckReadOnlyRow() Then Exit Sub

        If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlSSTCode" Then
            DoEditGSTCode(e.RowIndex)

        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlUnitName" Then
            DoEditUom(dgOrder.Rows(e.RowIndex).Cells("stoitmid").Value, e.RowIndex)

        ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlDisp" Then
            If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "2" Then
                Dim dispname As String = dgOrder.Rows(e.RowIndex).Cells("odrdtlDisp").Value
                Dim frm As New dlgVoidReasonInput
                frm._bIsChangeItemName = True
                frm.txtReason.Text = dispname
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    ' The trimmed name is written to both odrdtlDisp and odrdtlDesp1 so that the
                    ' display and the stored description match.
                    dgOrder.Rows(e.RowIndex).Cells("odrdtlDisp").Value = Trim(frm.txtReason.Text)
                    dgOrder.Rows(e.RowIndex).Cells("odrdtlDesp1").Value = Trim(frm.txtReason.Text)
                End If
            End If
        End If
    End Sub
    ' Enter ends a cell edit before the grid moves, as a click does (frmMainRetail's ProcessCmdKey tells
    ' why): DoEditQty and DoEditPrice rebuild the rows that Mono's move has already picked from.
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter AndAlso dgOrder.IsCurrentCellInEditMode Then dgOrder.EndEdit()
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Uses _nLVDirtyRow, which CellValidating sets, instead of e.RowIndex. The value is one-based,
    ''' so 0 means no pending edit and nothing runs. After the edit is applied, the marker is reset
    ''' and focus goes back to the barcode box.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOrder.CellEndEdit
        Dim val As Decimal
        Dim UnitAmt As Decimal
        If _nLVDirtyRow > 0 Then
            Dim RowIndex As Integer = _nLVDirtyRow - 1

            If dgOrder.Columns(e.ColumnIndex).Name = "odrdtlQty" Then
                val = dgOrder.Rows(RowIndex).Cells("odrdtlQty").Value
                ' DoEditQty receives the committed quantity together with the quantity captured
                ' when the edit began.
                DoEditQty(val, False, _decActualQty, RowIndex)
            ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlPrice" Then
                UnitAmt = dgOrder.Rows(RowIndex).Cells("odrdtlPrice").Value
                DoEditPrice(_decActualUnitAmt, UnitAmt, RowIndex)
            ElseIf dgOrder.Columns(e.ColumnIndex).Name = "odrdtlDisp" Then
                dgOrder.Rows(RowIndex).Cells("odrdtlDesp1").Value = dgOrder.Rows(RowIndex).Cells("odrdtlDisp").Value
            End If

            txtBarcode.Focus()
            _nLVDirtyRow = 0
        End If
    End Sub

    ''' <summary>
    ''' Acts only while an editor is open, and fixes the text before it commits. A quantity of 12 or
    ''' more characters, or one that mdVal reads as 0, becomes "1", so a line never commits a zero
    ''' quantity. A price with the same conditions becomes "0".
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgOrder.CellValidating
        Dim val As Decimal

        If dgOrder.EditingControl Is Nothing Then Exit Sub

        If CheckReadOnlyRow() Then
            e.Cancel = True
            Exit Sub
        End If

        If dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlQty" Then
            _nLVDirtyRow = dgOrder.CurrentCell.RowIndex + 1
            If dgOrder.EditingControl.Text.Length >= 12 Then
                dgOrder.EditingControl.Text = "1"
            ElseIf mdVal(dgOrder.EditingControl.Text) = 0 Then
                dgOrder.EditingControl.Text = "1"
            End If
        ElseIf Me.dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlPrice" Then
            _nLVDirtyRow = Me.dgOrder.CurrentCell.RowIndex + 1
            If dgOrder.EditingControl.Text.Length >= 12 Then
                dgOrder.EditingControl.Text = "0"
            Else
                val = mdVal(dgOrder.EditingControl.Text)
                If val = 0 Then
                    dgOrder.EditingControl.Text = "0"
                End If
            End If
        ElseIf Me.dgOrder.Columns(dgOrder.CurrentCell.ColumnIndex).Name = "odrdtlDisp" Then
            _nLVDirtyRow = Me.dgOrder.CurrentCell.RowIndex + 1
        End If
    End Sub

    Private Sub txtRefNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRefNo.TextChanged
        ' Copies the trimmed reference number into the transaction header on every keystroke.
        _dtTrnHdr.Rows(0)("trnhdrRefNo") = Me.txtRefNo.Text.Trim()
    End Sub

    Sub DoKnockOffInv()
        Dim frm As New frmKnockOffList()
        frm.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' A one-shot timer: it stops itself before clicking btCstDlg, so each Start opens the customer
    ''' dialog once.
    ''' </summary>
    Private Sub tmCst_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmCst.Tick
        tmCst.Stop()
        btCstDlg.PerformClick()

    End Sub

    ''' <summary>
    ''' Opens sales history for the current customer, passing the selected row's stoitmid, or 0 when
    ''' no row is selected.
    ''' </summary>
    Private Sub btStoItmInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStoItmInfo.ClickButtonArea
        Dim frm As New dlgStoItmHistoryInfo
        frm._nCstid = _dtOdrHdr.Rows(0)("cstid")
        frm._bIsHdrRoom = False
        frm._nFormType = dlgStoItmHistoryInfo.enumFormType.Sales
        If dgOrder.SelectedRows.Count = 0 Then
            frm._nStoitmid = 0
        Else
            frm._nStoitmid = dgOrder.CurrentRow.Cells("stoitmid").Value
        End If
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Skipped until _bInit is set, so that layout changes during loading do not overwrite the
    ''' saved widths. Only displayed columns are saved, as comma-joined name:width pairs, for
    ''' example "odrdtlDisp:200,odrdtlQty:60".
    ''' </summary>
    Private Sub dgOrder_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgOrder.ColumnWidthChanged
        Dim strVal As String

        If Not _bInit Then Exit Sub
        ' Save The Grid Width
        strVal = ""

        For i As Integer = 0 To dgOrder.Columns.Count - 1
            If dgOrder.Columns(i).Displayed Then

                If strVal <> "" Then strVal = strVal & ","
                strVal = strVal & dgOrder.Columns(i).Name & ":" & dgOrder.Columns(i).Width
            End If
        Next

        mdRegistry.mdRegSetString("RetailGridViewWidth", strVal)

    End Sub

    ''' <summary>
    ''' Lists every tax rate as "code @ percent%", using the sst or gst columns according to
    ''' gbUseSST. After the pick, the code is recovered by splitting on "@" and trimming; for
    ''' example, "X @ 10%" yields "X". That code finds the _dtGST row whose code and percent are
    ''' written to the grid row.
    ''' </summary>
    Private Sub DoEditGSTCode(ByVal nRow As Integer)

        If CheckReadOnlyRow() Then Exit Sub

        Dim lst As New List(Of String)
        For i As Integer = 0 To _dtGST.Rows.Count - 1
            Dim val As String = ""
            If gbUseSST Then
                val = _dtGST(i)("sstaccCode") & " @ " & _dtGST(i)("sstaccPercent") & "%"
            Else
                val = _dtGST(i)("gstaccCode") & " @ " & _dtGST(i)("gstaccPercent") & "%"
            End If


            lst.Add(val)
        Next

        Dim frm As New dlgVoidReason
        frm._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        frm._lstData = lst
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If gbUseSST Then
                Dim sp() As String = frm._strRet.Split("@")
                Dim dtr As DataRow()

                ' In SST mode the cells change only when a matching row exists.
                dtr = _dtGST.Select("sstaccCode='" & sp(0).Trim & "'")
                If dtr.Length > 0 Then
                    dgOrder.Rows(nRow).Cells("odrdtlSSTCode").Value = dtr(0)("sstaccCode")
                    dgOrder.Rows(nRow).Cells("odrdtlSSTPercent").Value = dtr(0)("sstaccPercent")
                End If
            Else
                Dim sp() As String = frm._strRet.Split("@")
                Dim dtr As DataRow()

                dtr = _dtGST.Select("gstaccCode='" & sp(0).Trim & "'")

                dgOrder.Rows(nRow).Cells("odrdtlSSTCode").Value = dtr(0)("gstaccCode")
                dgOrder.Rows(nRow).Cells("odrdtlSSTPercent").Value = dtr(0)("gstaccPercent")
            End If
            LVRefresh()
        End If

    End Sub
End Class
