' Handles deleting, printing and knock-off allocation for a sales credit note form.
' DeleteCreditNote removes a saved note and its related rows as one SQL transaction, and the two
' print routines print the note or its knock-off refund document. When a customer is picked for a
' new note, their open invoices load into dgKnkOff. Ticking rows there spreads the note's rounded
' amount across them and updates the unapplied balance. The purchase-history dialog copies the
' customer's earlier sale lines into lcdtList, and CalTotal runs after every change to those
' lines.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
    Public Enum ViewType
        Non
        Franchise
        Customer
    End Enum

#End Region


    ''' <summary>
    ''' Returns True only when the batch runs and returns a positive integer. With no saved note
    ''' (_trnhdrid 0) it returns False and runs no SQL.
    ''' </summary>
    Private Function DeleteCreditNote() As Boolean
        Dim bRes As Boolean = False

        If _trnhdrid = 0 Then
            Return bRes
        End If

        Dim szSQL As String = ""
        Dim szSQLError As String = ""

        Dim result As Object
        Dim DELQuery As String = ""
        Dim ADDQuery As String = ""

        mdUtil.mdWait(True)
        Try
            ' The whole delete is built as one text batch inside BEGIN/COMMIT TRANSACTION, so all
            ' of the tables are cleared in a single round trip. Every condition is also limited to
            ' the current branch.
            ADDQuery &= " BEGIN TRANSACTION " & vbNewLine

            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TTrnHdr", "trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid)
            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TTrnDtl", "trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid)
            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TTrnPym", "trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid)
            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TStoTrans", "trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid)

            ' This must come before the TTrnKnkOff delete, because its subquery finds the payment
            ' rows through the knock-off rows that the next statement removes.
            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TTrnPym", "trnknkoffid IN (SELECT trnknkoffid FROM TTrnKnkOff" _
                                       & " WHERE trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid & ")")
            mdSqlTSql.mdSQLTransDelete(ADDQuery, "TTrnKnkOff", "trnhdrid=" & _trnhdrid & " AND bchid=" & gnBchid)


            ADDQuery &= " COMMIT TRANSACTION " & vbNewLine

            ' SELECT 1 gives the batch a value to return, so a successful run yields 1. Any other
            ' value, or a non-integer such as an error text, is shown to the user and bRes stays
            ' False.
            ADDQuery &= " SELECT 1 " & vbNewLine
            result = mdSqlComm.mdSQLTransEndRet(ADDQuery)
            If TypeOf result Is Integer Then
                If result <= 0 Then
                    MsgBox(result, MsgBoxStyle.Exclamation)
                    Exit Try
                End If
            Else
                MsgBox(result, MsgBoxStyle.Exclamation)
                Exit Try
            End If

            bRes = True

        Catch ex As Exception
            ' The wait cursor is cleared before rethrowing, because the line after the Try is
            ' skipped on this path. The new message carries the line number of the first stack
            ' frame.
            Dim st As New StackTrace(ex, True)
            mdUtil.mdWait(False)
            Throw New System.Exception("Delete CN - mdSQLFillData - Line: " _
                                       & st.GetFrame(0).GetFileLineNumber.ToString() & " - " & ex.Message, ex)
        End Try

        mdUtil.mdWait(False)
        Return bRes

    End Function

    ''' <summary>
    ''' For a saved note only, asks the user, then sends it to clsPrintShare.PrintRcp with the
    ''' A4-with-preview paper type for this branch and user.
    ''' </summary>
    Private Sub PrintInvoice()

        If _trnhdrid = 0 Then
            Exit Sub
        End If

        If (MsgBox(mdTools.mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then
            Exit Sub
        End If

        clsPrintShare.PrintRcp(Me, _trnhdrid, glUsrName, "", enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, "", enumSendPostchatType.PostchatAndPrint, "")

    End Sub

    Private Sub PrintKnockOffInvoice()

        If _nknkoffid = 0 Then
            Exit Sub
        End If

        If (MsgBox(mdTools.mdGetLangString("Global", "PrintKnockOffRefundDocument", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then
            Exit Sub
        End If

        ' One batch returns two result sets, and they are renamed in order. The company row
        ' becomes CompanyInfo and the knock-off payment rows become VTrnKnkOffMapPym, which are
        ' the names the knock-off report reads.
        Dim ds As New System.Data.DataSet

        Dim sSQL As String = ""
        sSQL &= " Select * from TCompany ; " & vbNewLine
        sSQL &= " Select * from VTrnKnkOffMapPym where bchid=" & gnBchid & " AND trnknkoffid=" & _nknkoffid & " ; " & vbNewLine
        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)

        ds.Tables(0).TableName = "CompanyInfo"
        ds.Tables(1).TableName = "VTrnKnkOffMapPym"
        Dim prt As New clsPrintDevRpt

        ' When the xmlDesign value is "1", the designer opens first and the report is still
        ' printed afterwards through the Else branch below. Only "2" passes False, False to
        ' DevReportPrint.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            prt.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice)
        End If

        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            prt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice, False, False)
        Else
            prt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice, True, True)
        End If

    End Sub

    Private Sub sluCst_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluCst.EditValueChanged
        If sluCst.EditValue Is Nothing Then
            Exit Sub
        End If

        ' Saved notes keep their lines and invoice list, so a customer change only reloads data
        ' while a new note is being entered.
        If _trnhdrid > 0 Then
            Exit Sub
        End If


        ' The invoice list is reloaded in either mode, so it matches the customer when
        ' knock-off mode (index 0) is selected.
        DisplayCustomerInvoice(sluCst.EditValue)

        ' Lines picked for the previous customer are dropped so their history lines cannot carry
        ' over to the new one.
        lcdtList.Clear()
        CalTotal()
    End Sub

    Private Sub DisplayCustomerInvoice(cstid As Integer)

        ' A customer id of 0 leaves the current invoice list unchanged.
        If cstid = 0 Then
            Exit Sub
        End If

        Dim ssql As String = String.Format(dlgKnockoffInv.szSQL_TransPaymentByCstid, cstid, gnBchid)

        ' The table is cleared before filling so that rows from the previous customer do not stay
        ' in the grid.
        _dtKnkOff.Clear()
        mdSqlComm.mdSQLFillData(ssql, _dtKnkOff, Nothing)
        clsLV.LVAutoColumn(dgKnkOff)

    End Sub


    Private Sub cbKnkOffType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbKnkOffType.SelectedIndexChanged

        ' Ignored until _bInit is set, so setting the index during form load does not toggle the
        ' panels.
        If Not _bInit Then
            Exit Sub
        End If

        If cbKnkOffType.SelectedIndex = 0 Then ' Knock off 
            PnlKnkOff.Visible = True
            PnlRefund.Visible = False
            lbUnApplyAmt.Visible = True
            txtUnApplyAmt.Visible = True
        Else
            PnlKnkOff.Visible = False
            PnlRefund.Visible = True
            lbUnApplyAmt.Visible = False
            txtUnApplyAmt.Visible = False
        End If

    End Sub


    Private Sub dgKnkOff_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgKnkOff.CellValueChanged
        If _trnhdrid > 0 Then
            Exit Sub
        End If

        ' Ticking a row pays the smaller of its balance and the unapplied amount. Unticking a row
        ' resets its payment to 0. For example, with a rounded amount of 300, ticking a row with
        ' balance 120 pays 120 and leaves 180. Ticking another row with balance 250 then pays 180
        ' and leaves 0.
        If dgKnkOff.Columns(e.ColumnIndex).Name = "Select" Then

            If dgKnkOff.Rows(e.RowIndex).Cells("Select").Value = True Then 'checkbox column

                Dim BalanceAmt As Decimal = dgKnkOff.Rows(e.RowIndex).Cells("trnhdrBalanceAmt").Value
                If (_decUnApplyAmt >= BalanceAmt) Then
                    dgKnkOff.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = BalanceAmt
                Else
                    dgKnkOff.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = _decUnApplyAmt
                End If
            Else
                dgKnkOff.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = 0
            End If

            CalUnApplyAmt()

        End If
    End Sub

    Private Sub dgKnkOff_CurrentCellDirtyStateChanged(sender As System.Object,
                                                      e As System.EventArgs) Handles dgKnkOff.CurrentCellDirtyStateChanged
        ' A checkbox edit is committed at once, so CellValueChanged fires on the click itself and
        ' not only when the cell loses focus.
        If dgKnkOff.Columns(dgKnkOff.CurrentCell.ColumnIndex).Name = "Select" Then 'Your column's Name
            If dgKnkOff.IsCurrentCellDirty Then
                dgKnkOff.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates from every row rather than adjusting a running sum, so ticking and unticking in
    ''' any order always gives round amount minus total paid. The result is shown with two decimals
    ''' and thousand separators.
    ''' </summary>
    Private Sub CalUnApplyAmt()

        Dim i As Integer

        Dim decApplyAmt As Decimal
        For i = 0 To dgKnkOff.RowCount - 1
            decApplyAmt += mdVal(dgKnkOff.Rows(i).Cells("trnhdrPayAmt").Value)
        Next i

        _decApplyAmt = decApplyAmt
        _decUnApplyAmt = (_decRoundAmt - decApplyAmt)

        txtUnApplyAmt.Text = _decUnApplyAmt.ToString("#,##0.00;-#,##0.00")

    End Sub

    Private Sub btPurHistory_Click(sender As System.Object, e As System.EventArgs) Handles btPurHistory.Click

        If sluCst.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "PleaseSelectCustomer", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Detail ids already on the note, skipping null and 0, are passed to the dialog only when
        ' there is at least one.
        Dim lstSelectedStr As New List(Of Integer)
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            If lcdtList(i).Item("trndtlid") Is System.DBNull.Value Then
                Continue For
            End If
            If lcdtList(i).Item("trndtlid") = 0 Then
                Continue For
            End If
            lstSelectedStr.Add(lcdtList(i).Item("trndtlid"))
        Next

        Dim dlg As New dlgStoItmHistoryInfo
        dlg._nCstid = sluCst.EditValue
        dlg.Text = "Customer Purchase History"
        dlg._nFormType = dlgStoItmHistoryInfo.enumFormType.SalesInvoice

        If (lstSelectedStr.Count > 0) Then
            dlg._lstSelected = lstSelectedStr
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim szSOCStr As String = ""
            Dim szOldSOC As String = ""
            For i As Integer = 0 To dlg.dgLV.RowCount - 1
                If dlg.dgLV.Rows(i).Cells("Tick").Value = False Then
                    Continue For
                End If

                ' A history line is added only when it is ticked, has a non-zero balance quantity
                ' and is not already in lcdtList by trndtlid. Repeating the dialog therefore does
                ' not duplicate lines.
                If dlg.dgLV.Rows(i).Cells("trndtlBalQty").Value = 0 Then
                    Continue For
                End If

                Dim adr As DataRow() = lcdtList.Select("trndtlid=" & dlg.dgLV.Rows(i).Cells("trndtlid").Value)
                If adr.Length <= 0 Then
                    ' A receipt number is added only when it differs from the last one added, so
                    ' rows A, A, B give "A, B" for the memo.
                    If (szOldSOC <> dlg.dgLV.Rows(i).Cells("trnhdrRcpStr").Value) Then
                        szOldSOC = dlg.dgLV.Rows(i).Cells("trnhdrRcpStr").Value
                        If szSOCStr <> "" Then
                            szSOCStr &= ", "
                        End If
                        szSOCStr &= szOldSOC
                    End If

                    Dim dr As DataRow = lcdtList.NewRow
                    dr("stoitmid") = dlg.dgLV.Rows(i).Cells("stoitmid").Value
                    dr("trndtlDesp2") = dlg.dgLV.Rows(i).Cells("stoitmCode").Value
                    dr("trndtlDesp1") = dlg.dgLV.Rows(i).Cells("trndtlDesp1").Value
                    dr("trndtlUOM") = dlg.dgLV.Rows(i).Cells("trndtlUOM").Value
                    dr("ktnid") = dlg.dgLV.Rows(i).Cells("ktnid").Value
                    dr("trndtlUOMRate") = dlg.dgLV.Rows(i).Cells("trndtlUOMRate").Value
                    ' The balance quantity becomes both the actual and the entered quantity. The
                    ' line amount is balance quantity times price, so 3 at 12.50 gives 37.50.
                    dr("ActualQty") = dlg.dgLV.Rows(i).Cells("trndtlBalQty").Value
                    dr("trndtlQty") = dlg.dgLV.Rows(i).Cells("trndtlBalQty").Value
                    dr("trndtlPrice") = mdVal(dlg.dgLV.Rows(i).Cells("trndtlPrice").Value)
                    dr("trndtlLineAmt") = CDec(dlg.dgLV.Rows(i).Cells("trndtlBalQty").Value * mdVal(dlg.dgLV.Rows(i).Cells("trndtlPrice").Value))
                    dr("trndtlid") = dlg.dgLV.Rows(i).Cells("trndtlid").Value
                    If gbUseGST Then
                        dr("trndtlGSTCode") = dlg.dgLV.Rows(i).Cells("trndtlGSTCode").Value
                        dr("trndtlGSTPercent") = dlg.dgLV.Rows(i).Cells("trndtlGSTPercent").Value
                    Else
                        ' Without GST, each line gets code "RS" with 0 percent, regardless of the
                        ' history row.
                        dr("trndtlGSTCode") = "RS"
                        dr("trndtlGSTPercent") = 0
                    End If

                    lcdtList.Rows.Add(dr)
                    DoRowCal(1, -1)
                End If
            Next

            If szSOCStr <> "" Then
                If txtMemo.Text <> "" Then
                    ' The receipt list goes on a new line when the memo already has text.
                    txtMemo.Text &= Chr(13) & Chr(10)
                End If
                txtMemo.Text &= szSOCStr
            End If

            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        End If

    End Sub

    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        ' Acts only when exactly one row is selected. The bound DataRow is marked deleted and the
        ' totals are recalculated.
        If (dgLV.SelectedRows.Count = 1) Then
            CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()
            CalTotal()
        End If

    End Sub


End Class
