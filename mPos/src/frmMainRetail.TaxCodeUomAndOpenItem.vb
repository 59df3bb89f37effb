' Handles per-row edits and extra actions for the retail order grid: choosing a tax code or unit
' of measure for a line, adding a free-text open item, showing the selected item's picture, and
' opening customer dialogs. The tax and unit edits follow one pattern. They build display strings
' from a DataTable, show them in dlgVoidReason, match the returned text back to a source row with
' DataTable.Select, write the values into dgOrder cells and then call LVRefresh. Open items go
' straight into _dtOdrDtl as new rows instead. gbUseSST chooses which column set of _dtGST is
' listed and matched.
Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Risky Order (temporary take out first for deployment để đơn giản hóa"
#End Region

    Private Sub DoEditGSTCode(nRow As Integer)
        ' A read-only row leaves the method before any dialog opens.
        If CheckReadOnlyRow() Then Exit Sub

        Dim dlg As dlgVoidReason
        Dim lst As New List(Of String)
        Dim strItm As String
        Dim dtr() As DataRow
        Dim s() As String
        Dim dtr2() As DataRow
        Dim s2() As String
        ' Each entry reads "code @ percent%", so code SR at 6 is shown as "SR @ 6%". The code is
        ' recovered from this text after the dialog closes.
        For i As Integer = 0 To _dtGST.Rows.Count - 1
            strItm = ""
            If gbUseSST Then
                strItm = _dtGST(i)("sstaccCode") & " @ " & _dtGST(i)("sstaccPercent") & "%"
            Else
                strItm = _dtGST(i)("gstaccCode") & " @ " & _dtGST(i)("gstaccPercent") & "%"
            End If
            lst.Add(strItm)
        Next

        dlg = New dlgVoidReason
        dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        dlg._lstData = lst
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        If gbUseSST Then
            ' Splitting "SR @ 6%" on "@" and trimming the first part gives "SR". Quotes are
            ' doubled so the code stays a valid Select string literal.
            s = dlg._strRet.Split("@")
            dtr = _dtGST.Select("sstaccCode='" & s(0).Trim.Replace("'", "''") & "'")
            If dtr.Length > 0 Then
                dgOrder.Rows(nRow).Cells("odrdtlSSTCode").Value = dtr(0)("sstaccCode")
                dgOrder.Rows(nRow).Cells("odrdtlSSTPercent").Value = dtr(0)("sstaccPercent")
            End If
        Else
            s2 = dlg._strRet.Split("@")
            dtr2 = _dtGST.Select("gstaccCode='" & s2(0).Trim.Replace("'", "''") & "'")
            ' Both schemes write into the odrdtlSSTCode and odrdtlSSTPercent cells, so the grid
            ' holds one tax pair whichever scheme is active.
            dgOrder.Rows(nRow).Cells("odrdtlSSTCode").Value = dtr2(0)("gstaccCode")
            dgOrder.Rows(nRow).Cells("odrdtlSSTPercent").Value = dtr2(0)("gstaccPercent")
        End If
        ' LVRefresh runs after the cell change so that displays derived from the grid pick up the
        ' new tax.
        LVRefresh()
    End Sub

    Private Sub DoEditUom(stoitmid As Integer, nRow As Integer)
        ' An stoitmid of 0 means there is no stock item to look up units for. Open items are saved
        ' with 0 in this column.
        If stoitmid = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim SQL As String = ""
        Dim dtUom As New DataTable
        'only 1 item (from item table)
        SQL &= " Select unitName, CAST(1 as float) as 'stoitmuomRate',stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmAcc where stoitmActive=1 and stoitmid=" & stoitmid & " and bchid=" & gnBchid & " " & vbCrLf
        SQL &= " UNION " & vbCrLf
        SQL &= " Select unitName, stoitmuomRate,stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmUom where stoitmuomActive=1 and stoitmid=" & stoitmid & " and bchid=" & gnBchid & ";  " & vbCrLf
        mdSqlComm.mdSQLFillData(SQL, dtUom, Nothing)

        Dim lst As New List(Of String)
        For i As Integer = 0 To dtUom.Rows.Count - 1
            lst.Add(dtUom.Rows(i)("unitName"))
        Next

        Dim dlg As New dlgVoidReason
        dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        dlg._lstData = lst
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim r() As DataRow
        ' The choice is matched back by unit name alone, so the first row with that name supplies
        ' the rate and price.
        r = dtUom.Select("unitName='" & dlg._strRet.Replace("'", "''") & "'")
        dgOrder.Rows(nRow).Cells("odrdtlUnitName").Value = r(0)("unitName")
        dgOrder.Rows(nRow).Cells("odrdtlUomRate").Value = r(0)("stoitmuomRate")
        ' Only stoitmPrice is copied to the line. The rate goes alongside it, so the line's
        ' quantity is tied to the chosen unit.
        dgOrder.Rows(nRow).Cells("odrdtlPrice").Value = r(0)("stoitmPrice")
        ' The barcode cell is written only when the registry setting is anything other than "0".
        If mdRegistry.mdRegGetLocalMachineString("RetailGridColumnShowBarcode", "0") = "0" Then
        Else
            dgOrder.Rows(nRow).Cells("Barcode").Value = r(0)("stoitmBarCode")
        End If

        LVRefresh()
    End Sub

    Private Sub frmMainRetail_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Before initialisation finishes, visibility changes are ignored.
        If _bInit = False Then Exit Sub

        ' With _nUIShowCustDlg set to 1, showing the form opens the customer dialog through a
        ' simulated button click.
        If Me.Visible AndAlso _nUIShowCustDlg = 1 Then
            btCstDlg.PerformClick()
        End If
    End Sub

    'generic
    Private Sub DoCustPointCheckBalance()
        Dim dlg As New dlgCustPoint_ChkBal
        ' A customer id is passed only when the order header has one. Otherwise the dialog opens
        ' without a customer.
        If _dtOdrHdr.Rows(0)("cstid") IsNot DBNull.Value Then
            dlg._nCstid = _dtOdrHdr.Rows(0)("cstid")
        End If
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

    End Sub

    Private Sub DoCustEyeRecord()
        Dim frm As New frmAxisCustEyeList
        frm.Text = "Customer Prescription Record"

        frm.ShowDialog(Me)

    End Sub

#Region "List Item Image"
    Private Sub dgOrder_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgOrder.SelectionChanged
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub

        ' The grid is bound to a DataView; a row being deleted has no item any more. Images are
        ' keyed by stoitmid as text.
        Dim drv As DataRowView = TryCast(dgOrder.SelectedRows(0).DataBoundItem, DataRowView)
        If drv Is Nothing Then Exit Sub
        Dim row As DataRow = drv.Row
        ' Only items preloaded into imgStoItem have a picture. Otherwise the box is cleared so the
        ' last item's image does not stay on screen.
        If imgStoItem.Images.ContainsKey(row("stoitmid").ToString) Then
            pbxImage.Image = imgStoItem.Images(row("stoitmid").ToString)
        Else
            pbxImage.Image = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Pairs a function-key name with the button it triggers.
    ''' </summary>
    Private Class clsShortcutKey
        Public szFKey As String
        Public btnButton As Windows.Forms.Button
    End Class
#End Region

    ''' <summary>
    ''' Adds a free-text line: name, price and tax flags come from dlgOrder_PropAdd. Needs the
    ''' open-item right.
    ''' </summary>
    Public Sub DoOpenItem()
        ' The right is a bit flag in glUsrLevel2, and a zero result means the flag is not set.
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoOpenItem) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim f As New dlgOrder_PropAdd
        f.lbProp.Text = "Name"
        f._FormType = dlgOrder_PropAdd.enumFormType.TypeOpenItem
        If f.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim dr As DataRow = _dtOdrDtl.NewRow
        dr("odrdtlDesp1") = f._szProp
        dr("odrdtlDesp2") = ""
        dr("odrdtlDesp3") = ""
        ' The display text is built from the name alone, since the other two descriptions are
        ' empty.
        dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
        dr("odrdtlQty") = 1
        dr("odrdtlUnitName") = ""
        dr("odrdtlUomRate") = 1
        dr("odrdtlPrice") = f._decPrice
        dr("odrdtlTakeAway") = False
        dr("TakeAway") = ""
        dr("Barcode") = ""
        dr("odrdtlRdmPhoneNumber") = ""
        dr("odrdtlCreateUser") = glUsrName
        dr("odrdtlCmbParent") = False
        dr("odrdtlKtnTime") = DBNull.Value
        dr("odrdtlCreateTime") = DBNull.Value
        ' These id, amount and status columns are set to zero so the new row has no nulls there.
        ' Because stoitmid becomes 0, a later unit edit on this line exits at once.
        For Each szCol As String In New String() {"odrdtlcatMaxPrice", "stoitmid", "catitmid", "itmtypeid", "itmgrpid", "odrdtlBillNo", "odrdtlSpCat", _
            "odrdtlid", "odrdtlQtyPaid", "pnthdrid", "pntdtlIndex", "odrdtlIndex", "odrdtlRowVer64", "ktnid", "mnitmid", "odrdtlKtnEnd", _
            "odrdtlKtnPrepared", "odrdtlCreateUserDocid", "odrdtlPropAddAmt", "odrdtlPropMinusAmt", "odrdtlPropMinusPercent", "odrdtlCmbGp", _
            "odrdtlRdmPoint", "odrdtlRdmMbinfid", "odrdtlRdmPsvid", "odrdtlDuration", "odrdtlSSTAmt", "odrdtlSvcChgPercent", "odrdtlSvcChgAmt", _
            "odrdtlSvcTaxPercent", "odrdtlSvcTaxAmt"}
            dr(szCol) = 0
        Next
        ' This line type marks the row as an open item rather than a stock item.
        dr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem
        dr("odrdtlIsSvcChg") = If(f._bSvcChg, 1, 0)
        dr("odrdtlIsGovTax") = If(f._bGovTax, 1, 0)
        ' With SST or GST the dialog's tax code and percent apply; otherwise a taxed item takes
        ' gdecTaxFee.
        If gbUseSST Or gbUseGST Then
            dr("odrdtlSSTCode") = f._szGSTCode
            dr("odrdtlSSTPercent") = f._decGSTPercent
        Else
            dr("odrdtlSSTCode") = ""
            dr("odrdtlSSTPercent") = If(f._bGovTax, gdecTaxFee, Decimal.Zero)
        End If
        _dtOdrDtl.Rows.Add(dr)
        LVRefresh()

        SetCustDisp(1, f._szProp, ContentAlignment.TopLeft)
        SetCustDisp(2, "1x " & f._decPrice.ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)
    End Sub

End Class
