' Validates the advanced-settings dialog and writes each changed value back to the database in one
' transaction. Save compares each control with the value loaded earlier (from _dsPrev, GetPrevVal,
' GetPrevSyncVal or cached fields such as _nPrintKtnFormat). For each difference it adds an update
' of the TCommon or TSyncCommon row keyed by comid to one SQL script that opens with begin
' transaction. The receipt-printer, drawer and kitchen-printer grids are saved by deleting all
' TPntInfo rows of their type and inserting the grid's rows again. If nothing differs, the script
' is dropped and Save returns True. Otherwise the script is committed through mdSQLTransEndRet and
' several globals are refreshed so the running session uses the new values.
Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when one of the two input checks below fails, and nothing is written in
    ''' that case. It returns True both when no setting changed (no script is sent) and after the
    ''' script has been sent.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bResult As Boolean = False
        ' Bchg records that at least one settings-row statement was added to sSql. The three grid
        ' flags are kept apart because each one decides whether that grid's TPntInfo rows are
        ' rebuilt.
        Dim Bchg As Boolean = False
        Dim bChgRcpPnt As Boolean, bChgDrw As Boolean, bChgPCKtn As Boolean
        bChgRcpPnt = False
        bChgDrw = False
        bChgPCKtn = False

        Dim dtemp As DataTable

        Dim sSql As String
        Dim ins_Col As String
        Dim ins_Val As String
        Dim i As Integer, j As Integer
        Dim TransType As String

        ' Reused as a scratch bit mask for three different settings in turn: kitchen print format
        ' (comid 17), loyalty style (comid 62) and WhatsApp style (comid 77).
        Dim nPrintKtnFormat As Integer = 0

        dtemp = _dsPrev.Tables(6)        'TPntInfo

        Dim x As Object
        ' Holds two unrelated values in sequence: first the kitchen print flags for comid 67, then
        ' the existing kitchen job style read from comid 18.
        Dim nKtnPntFormat As Integer

        Dim nOutput As Object

        ' Runs before anything is written, so a password mismatch leaves both the registry and the
        ' database untouched.
        If txtEmailPassword.Text <> txtEmailVerPassword.Text Then
            MsgBox(mdTools.mdGetLangString("Global", "EmailPasswordvVerifyError", ""), MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Only the receipt, deposit and return-sales prefixes are required here; the other
        ' document prefixes further down may be saved blank.
        If txtDocPrefixRcp.Text.Trim = "" Or txtDocPrefixDeposit.Text.Trim = "" Or txtDocPrefixReturnSales.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "DocPrefixCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Builds a one-row scale table from the scale controls. It is serialised to XML and
        ' compared as a whole, so a change in any one scale field rewrites the full comid 78
        ' string.
        Dim dtScaleTbl As New dsCom.ScaleTblDataTable()
        Dim rowScaleTbl As dsCom.ScaleTblRow = dtScaleTbl.NewRow()
        rowScaleTbl.bActive = ckScaleActive.Checked
        rowScaleTbl.FlagDigit = txtScaleFlagDigit.Text
        rowScaleTbl.ItemCodeStart = txtScaleItemCodeStart.Value
        rowScaleTbl.ItemCodeLen = txtScaleItemCodeLen.Value
        rowScaleTbl.PriceStart = txtScalePriceStart.Value
        rowScaleTbl.PriceLen = txtScalePriceLen.Value
        rowScaleTbl.PriceDecimal = txtScalePriceDecimal.Value
        rowScaleTbl.QtyStart = txtScaleQtyStart.Value
        rowScaleTbl.QtyLen = txtScaleQtyLen.Value
        rowScaleTbl.QtyDecimal = txtScaleQtyDecimal.Value
        dtScaleTbl.AddScaleTblRow(rowScaleTbl)

        ' The XML is compared with _xmlScaleWeight as plain text. Any change in field order or
        ' formatting from GetDataTableXML would count as a change.
        Dim strXML As String = clsUtil.GetDataTableXML(dtScaleTbl)

        'time format
        mdRegSetValue("TimeFormat", cbTimeFormat.SelectedIndex)

        ' The registry write above and these globals take effect at once, even when no database
        ' setting changes and Save returns early. Index 0 selects the 12-hour form; any other
        ' index selects the 24-hour form.
        If cbTimeFormat.SelectedIndex = 0 Then
            gszTimeFormat = "hh:mm tt"
        Else
            gszTimeFormat = "HH:mm"
        End If
        ' For example, with index 1 the short date-time format becomes "dd/MM/yyyy HH:mm".
        gszDateTimeShortFormat = "dd/MM/yyyy " & gszTimeFormat

        ' Mono's grids keep the row being typed until their edit ends, and add a blank row when
        ' typing starts in the new row: the edits are ended and the blank rows dropped. The current
        ' cell is let go first: left in the new row clsLV.LVEndEdit begins (Enter in the last row),
        ' Mono's grid would begin a row again as AcceptChanges below resets the list, saved blank.
        For Each dgLV As DataGridView In New DataGridView() {dgRcpPnt, dgDrw, dgPCKtnPnt}
            dgLV.CurrentCell = Nothing
            ' Pushes any pending edit of the current row into the underlying table, so the
            ' RowState checks below see it.
            BindingContext(dgLV.DataSource).EndCurrentEdit()
            ' A row counts as blank when both piPCName and piDevName are null. Deleting a row that
            ' was only ever added removes it from the table outright, so a discarded blank row
            ' does not count as a change.
            For Each dr As DataRow In CType(dgLV.DataSource, DataView).Table.Select("piPCName IS NULL AND piDevName IS NULL")
                dr.Delete()
            Next
        Next

        ' Any row whose state is Added, Modified or Deleted marks the receipt-printer list as
        ' changed. The first such row ends the scan.
        For i = 0 To _dtRcpPnt.Rows.Count - 1
            If _dtRcpPnt.Rows(i).RowState <> DataRowState.Unchanged Then
                bChgRcpPnt = True
                Exit For
            End If
        Next

        ' Same scan for the cash drawer list; its flag controls the drawer TPntInfo rebuild
        ' further down.
        For i = 0 To _dtDrw.Rows.Count - 1
            If _dtDrw.Rows(i).RowState <> DataRowState.Unchanged Then
                bChgDrw = True
                Exit For
            End If
        Next

        ' Same scan for the kitchen printer list.
        For i = 0 To _dtPCKtn.Rows.Count - 1
            If _dtPCKtn.Rows(i).RowState <> DataRowState.Unchanged Then
                bChgPCKtn = True
                Exit For
            End If
        Next

        ' The script always starts empty here and collects every statement of this save. It is
        ' sent only if some flag ends up set.
        sSql = ""
        ins_Col = ""
        ins_Val = ""
        TransType = ""

        ' Every statement added from here until the COMMIT below runs inside this one transaction,
        ' so either all changed settings are stored or none are.
        sSql &= " begin transaction " & vbNewLine
        'Government Tax

        If _dsPrev.Tables(0)(0)("comFloat") <> mdVal(txtGovTax.Text) Then
            Bchg = True
            ' The government tax rate lives in comid 2 and is compared with the first row of
            ' _dsPrev table 0. The GST block further down may add a second comFloat update for
            ' comid 2 later in the same script.
            mdSQLTransSet(sSql, "TCommon", "comFloat=" & mdVal(txtGovTax.Text), "comid=" & 2)
        End If

        ' The display label is compared and stored trimmed, and is written as an N'' literal
        ' through mdSQLMkStr.
        If _dsPrev.Tables(0)(0)("comString") <> txtGovTaxDisplay.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtGovTaxDisplay.Text.Trim) & "'", "comid=" & 2)
        End If

        'Service Charge
        If _dsPrev.Tables(1)(0)("comFloat") <> mdVal(txtSvcChg.Text) Then
            Bchg = True
            ' Table 1 of _dsPrev holds the earlier service charge row, which is stored under comid
            ' 3.
            mdSQLTransSet(sSql, "TCommon", "comFloat=" & mdVal(txtSvcChg.Text), "comid=" & 3)
        End If

        If _dsPrev.Tables(1)(0)("comString") <> txtSvcChgDisplay.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtSvcChgDisplay.Text.Trim) & "'", "comid=" & 3)
        End If

        ' The date is put into the SQL text in the ISO 8601 form, which does not depend on the
        ' culture.
        If _dsPrev.Tables(2)(0).Item(0) <> dpDayShiftedTime.Value Then
            ' The first column of _dsPrev table 2 holds the earlier day-shift time for comid 4.
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comDateTime='" & dpDayShiftedTime.Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", "comid=" & 4)
        End If

        If strXML <> _xmlScaleWeight Then
            ' The scale layout is stored as the XML string built at the start of Save.
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(strXML) & "'", "comid=" & 78)
        End If

        'must enter salesperson
        If GetPrevVal(69, "") <> cbMustEnterSalePerson.SelectedIndex Then
            ' GetPrevVal takes a comid and a column name. Most settings pass an empty name; a
            ' named column is used where one comid stores several values, as comids 34, 62, 85,
            ' 171 and 187 do.
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbMustEnterSalePerson.SelectedIndex & "", "comid=" & 69)
        End If

        If GetPrevVal(54, "") <> ckMultiCashier.Checked Then
            Bchg = True
            ' Check boxes are stored as 1 or 0 in comInt32.
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMultiCashier.Checked, 1, 0) & "", "comid=" & 54)
        End If

        If GetPrevVal(9, "") <> ckMobileMenuGotoRootAfterOrder.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMobileMenuGotoRootAfterOrder.Checked, 1, 0) & "", "comid=" & 9)
        End If

        If GetPrevVal(30, "") <> ckSwapMenu.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckSwapMenu.Checked, 1, 0) & "", "comid=" & 30)
        End If

        If GetPrevVal(52, "") <> ckRetail.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckRetail.Checked, 1, 0) & "", "comid=" & 52)
        End If

        If GetPrevVal(25, "") <> ckTakeAwayNoTax.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckTakeAwayNoTax.Checked, 1, 0) & "", "comid=" & 25)
        End If

        If GetPrevVal(31, "") <> cbTblSort.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbTblSort.SelectedIndex & "", "comid=" & 31)
        End If

        If GetPrevVal(47, "") <> ckMustSendKitchen.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMustSendKitchen.Checked, 1, 0) & "", "comid=" & 47)
        End If

        If GetPrevVal(41, "") <> ckMustOpenCash.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMustOpenCash.Checked, 1, 0) & "", "comid=" & 41)
        End If

        If GetPrevVal(51, "") <> ckPrintTableReceipt.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintTableReceipt.Checked, 1, 0) & "", "comid=" & 51)
        End If

        ' Comid 34 carries two settings on one row: the minimum top-up amount in comMoney and the
        ' free top-up percentage in comFloat. Each is compared and updated separately.
        If GetPrevVal(34, "comMoney") <> mdVal(txtTopupMinAmt.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comMoney=" & mdVal(txtTopupMinAmt.Text) & "", "comid=" & 34)
        End If

        If GetPrevVal(34, "comFloat") <> mdVal(txtTopupFreePercent.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comFloat=" & mdVal(txtTopupFreePercent.Text) & "", "comid=" & 34)
        End If

        ' Up-down values are read through their Text and mdVal, the same way as the text boxes.
        If GetPrevVal(35, "") <> mdVal(updnCatColNum.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnCatColNum.Text) & "", "comid=" & 35)
        End If

        If GetPrevVal(36, "") <> mdVal(updnCatRowNum.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnCatRowNum.Text) & "", "comid=" & 36)
        End If

        If GetPrevVal(37, "") <> mdVal(updnMnColNum.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnMnColNum.Text) & "", "comid=" & 37)
        End If

        If GetPrevVal(38, "") <> mdVal(updnRowHeight.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnRowHeight.Text) & "", "comid=" & 38)
        End If

        If GetPrevVal(39, "") <> mdVal(updnMnFontSize.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnMnFontSize.Text) & "", "comid=" & 39)
        End If

        If GetPrevVal(40, "") <> mdVal(updnPropFontSize.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnPropFontSize.Text) & "", "comid=" & 40)
        End If

        ' The stored value is one more than the list position: index 0 is saved as 1 and index 2
        ' as 3. The EOD report choice for comid 127 below uses the same offset.
        If GetPrevVal(44, "") <> cbRptCloseCash.SelectedIndex + 1 Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRptCloseCash.SelectedIndex + 1 & "", "comid=" & 44)
        End If

        If GetPrevVal(127, "") <> cbRptEOD.SelectedIndex + 1 Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRptEOD.SelectedIndex + 1 & "", "comid=" & 127)
        End If

        If GetPrevVal(61, "") <> ckKtnPntPax.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckKtnPntPax.Checked, 1, 0) & "", "comid=" & 61)
        End If

        If GetPrevVal(68, "") <> ckPropDlgDefaultOpen.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPropDlgDefaultOpen.Checked, 1, 0) & "", "comid=" & 68)
        End If

        If GetPrevVal(7, "") <> ckKtnPntKtnName.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckKtnPntKtnName.Checked, 1, 0) & "", "comid=" & 7)
        End If

        If GetPrevVal(14, "") <> ckAllowChrPendingClose.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckAllowChrPendingClose.Checked, 1, 0) & "", "comid=" & 14)
        End If

        ' Compared against the trimmed text; the receipt footer string goes to comid 48.
        If GetPrevVal(48, "") <> txtEndOfReceipt.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtEndOfReceipt.Text) & "'", "comid=" & 48)
        End If

        If GetPrevVal(55, "") <> cbRoundAmtType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRoundAmtType.SelectedIndex & "", "comid=" & 55)
        End If

        If GetPrevVal(46, "") <> ckPrintOutVoidAudit.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintOutVoidAudit.Checked, 1, 0) & "", "comid=" & 46)
        End If

        If GetPrevVal(50, "") <> ckPrintOutDeleteItemAfterSendAudit.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintOutDeleteItemAfterSendAudit.Checked, 1, 0) & "", "comid=" & 50)
        End If

        nPrintKtnFormat = 0
        ' Builds the kitchen print flags from five check boxes, one bit each. For example, total
        ' amount plus hide-attribute gives 1 Or 4 = 5.
        nPrintKtnFormat = nPrintKtnFormat Or If(ckPrintTotalAmount.Checked, 1, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckItemRowNoLine.Checked, 2, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckHideAtt.Checked, 4, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckItemRowOneLine.Checked, 8, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckTakeAwayNoSplit.Checked, 16, 0)

        ' Compared with _nPrintKtnFormat, the value cached when the dialog loaded, rather than
        ' with GetPrevVal.
        If _nPrintKtnFormat <> nPrintKtnFormat Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & nPrintKtnFormat, "comid=" & 17)
        End If

        If GetPrevVal(70, "") <> ckCombineOrderItem.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckCombineOrderItem.Checked, 1, 0) & "", "comid=" & 70)
        End If

        If GetPrevVal(27, "") <> ckPrintSendOnly.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintSendOnly.Checked, 1, 0) & "", "comid=" & 27)
        End If

        If GetPrevVal(12, "") <> ckMobileShowTableCode.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMobileShowTableCode.Checked, 1, 0) & "", "comid=" & 12)
        End If


        If GetPrevVal(56, "") <> txtEmailMachine.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtEmailMachine.Text.Trim) & "'", "comid=" & 56)
        End If

        ' The stored value for comid 57 is compared with the server text followed directly by the
        ' port text. The update writes the server to comString and the port to comInt32 of the
        ' same row.
        If GetPrevVal(57, "") <> txtPOP3Server.Text.Trim & txtPOP3Port.Text Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtPOP3Server.Text.Trim) & "',comInt32=" & mdVal(txtPOP3Port.Text), "comid=" & 57)
        End If

        ' Same pattern as the POP3 setting: server and port of the outgoing mail server on comid
        ' 58.
        If GetPrevVal(58, "") <> txtSMTPServer.Text.Trim & txtSMTPPort.Text Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtSMTPServer.Text.Trim) & "',comInt32=" & mdVal(txtSMTPPort.Text), "comid=" & 58)
        End If

        If GetPrevVal(59, "") <> txtEmailUserName.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtEmailUserName.Text.Trim) & "'", "comid=" & 59)
        End If

        If GetPrevVal(60, "") <> txtEmailPassword.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtEmailPassword.Text.Trim) & "'", "comid=" & 60)
        End If

        ' Comid 62 also carries the loyalty style flags in comInt32 and the conversion rate in
        ' comFloat, which are compared further down.
        If GetPrevVal(62, "comString") <> txtLoyaltyMerchantCode.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtLoyaltyMerchantCode.Text.Trim) & "'", "comid=" & 62)
        End If

        ' Comid 77 stores the phone number in comString, and its comInt32 holds the WhatsApp flags
        ' set further down.
        If GetPrevVal(77, "comString") <> txtWhatsAppPhoneNumber.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtWhatsAppPhoneNumber.Text.Trim) & "'", "comid=" & 77)
        End If


        ' Each document prefix has its own comid, compared and stored trimmed. This one, along
        ' with the return-sales and deposit prefixes, was checked as non-blank at the top.
        If GetPrevVal(80, "comString") <> txtDocPrefixRcp.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixRcp.Text.Trim) & "'", "comid=" & 80)
        End If
        If GetPrevVal(81, "comString") <> txtDocPrefixReturnSales.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixReturnSales.Text.Trim) & "'", "comid=" & 81)
        End If


        If GetPrevVal(84, "comString") <> txtDocPrefixDeposit.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixDeposit.Text.Trim) & "'", "comid=" & 84)
        End If

        If GetPrevVal(89, "comString") <> txtDocPrefixRefundDpst.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixRefundDpst.Text.Trim) & "'", "comid=" & 89)
        End If

        If GetPrevVal(93, "comString") <> txtDocPrefixSprDO.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixSprDO.Text.Trim) & "'", "comid=" & 93)
        End If
        If GetPrevVal(94, "comString") <> txtDocPrefixSprCN.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixSprCN.Text.Trim) & "'", "comid=" & 94)
        End If

        If GetPrevVal(92, "comString") <> txtDocPrefixStoAdj.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixStoAdj.Text.Trim) & "'", "comid=" & 92)
        End If

        If GetPrevVal(102, "comString") <> txtDocPrefixExpenses.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixExpenses.Text.Trim) & "'", "comid=" & 102)
        End If


        If GetPrevVal(88, "comString") <> txtDocPrefixBchIssHQ.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixBchIssHQ.Text.Trim) & "'", "comid=" & 88)
        End If
        If GetPrevVal(96, "comString") <> txtDocPrefixBchRcvHQ.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixBchRcvHQ.Text.Trim) & "'", "comid=" & 96)
        End If
        If GetPrevVal(87, "comString") <> txtDocPrefixBchIssBch.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixBchIssBch.Text.Trim) & "'", "comid=" & 87)
        End If
        If GetPrevVal(95, "comString") <> txtDocPrefixBchRcvBch.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixBchRcvBch.Text.Trim) & "'", "comid=" & 95)
        End If

        If GetPrevVal(106, "comString") <> txtDocPrefixInvoice.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixInvoice.Text.Trim) & "'", "comid=" & 106)
        End If
        If GetPrevVal(107, "comString") <> txtDocPrefixCN.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixCN.Text.Trim) & "'", "comid=" & 107)
        End If
        If GetPrevVal(108, "comString") <> txtDocPrefixKnockOff.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtDocPrefixKnockOff.Text.Trim) & "'", "comid=" & 108)
        End If


        ' IsDBNull is tested first because CBool cannot convert a DBNull. With OrElse, a missing
        ' value is treated as a change and CBool is not reached.
        If IsDBNull(GetPrevVal(85, "comInt32")) OrElse CBool(GetPrevVal(85, "comInt32")) <> ckUseGST.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckUseGST.Checked, 1, 0) & "", "comid=" & 85)
            ' Switching GST also resets the tax rate in comid 2. This statement comes after the
            ' earlier comid 2 update in the script, so its comFloat is the one left in the table.
            If ckUseGST.Checked Then
                ' When GST is turned on, the rate is copied from the TGSTAcc row with gstaccid 1
                ' by the database itself, not from the text box.
                mdSQLTransSet(sSql, "TCommon", "comFloat=(Select top 1 gstaccPercent from TGSTAcc where gstaccid=1)", "comid=" & 2)
            Else
                mdSQLTransSet(sSql, "TCommon", "comFloat=0", "comid=" & 2)
            End If
        End If

        ' Comid 85 also stores the GST tax code as a string, next to the on/off flag in comInt32.
        If GetPrevVal(85, "comString") <> txtGSTTaxCode.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtGSTTaxCode.Text.Trim) & "'", "comid=" & 85)
        End If

        If GetPrevVal(86, "comString") <> txtGSTNonTaxCode.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtGSTNonTaxCode.Text.Trim) & "'", "comid=" & 86)
        End If

        ' The change test uses the typed size. A value below 5 is then replaced with 9 before it
        ' is written. For example, typing 3 over a stored 10 saves 9 and shows 9 in the box.
        If GetPrevVal(19, "comInt32") <> mdVal(txtRcpAddrFontSize.Text) Then
            Bchg = True
            If mdVal(txtRcpAddrFontSize.Text) < 5 Then
                txtRcpAddrFontSize.Text = "9"
            End If
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(txtRcpAddrFontSize.Text) & "", "comid=" & 19)
        End If

        ' When GetPrevVal gives Nothing for comid 66, no row exists yet, so a new row is inserted.
        ' Otherwise the existing row is updated only if the flag differs.
        x = GetPrevVal(66, "")
        If x Is Nothing Then
            Bchg = True
            mdSQLTransInsert(sSql, "TCommon", "comid,comInt32", CStr(66) & "," & If(ckMustEnterPax.Checked, "1", "0"))
        ElseIf x <> ckMustEnterPax.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMustEnterPax.Checked, 1, 0) & "", "comid=" & 66)
        End If

        If GetPrevVal(97, "") <> ckDisplayTotalCashSales.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckDisplayTotalCashSales.Checked, 1, 0) & "", "comid=" & 97)
        End If

        If GetPrevVal(98, "") <> ckBchStoTransShowCost.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckBchStoTransShowCost.Checked, 1, 0) & "", "comid=" & 98)
        End If

        If GetPrevVal(99, "") <> ckAllowRepayment.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckAllowRepayment.Checked, 1, 0) & "", "comid=" & 99)
        End If

        '100
        If GetPrevVal(100, "") <> ckGSTInclusive.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckGSTInclusive.Checked, 1, 0) & "", "comid=" & 100)
        End If

        '101
        If GetPrevVal(101, "") <> cbRcpPaperType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRcpPaperType.SelectedIndex & "", "comid=" & 101)
        End If

        '103
        If GetPrevVal(103, "") <> cbCostType.SelectedIndex Then
            Bchg = True
            ' The costing type global is changed while the script is still being built, before the
            ' commit runs.
            gCalCostType = cbCostType.SelectedIndex
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbCostType.SelectedIndex & "", "comid=" & 103)
        End If

        '105
        If GetPrevVal(105, "") <> ckUIShowCstDlg.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckUIShowCstDlg.Checked, 1, 0) & "", "comid=" & 105)
        End If

        If GetPrevVal(109, "") <> cbPriceSel.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbPriceSel.SelectedIndex & "", "comid=" & 109)
        End If

        '110
        If GetPrevVal(110, "") <> cbNegativeTtlAmt.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbNegativeTtlAmt.SelectedIndex & "", "comid=" & 110)
        End If
        '111
        If GetPrevVal(111, "") <> ckPurInOutShowCost.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPurInOutShowCost.Checked, 1, 0) & "", "comid=" & 111)
        End If

        '112
        If GetPrevVal(112, "") <> ckFindShowComm.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckFindShowComm.Checked, 1, 0) & "", "comid=" & 112)
        End If
        If GetPrevVal(113, "") <> cbReceiptFormat.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbReceiptFormat.SelectedIndex & "", "comid=" & 113)
        End If

        If GetPrevVal(114, "") <> cbTrnDtlDesp2.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbTrnDtlDesp2.SelectedIndex & "", "comid=" & 114)
        End If

        If GetPrevVal(118, "") <> txtCurrencySymbol.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtCurrencySymbol.Text.Trim) & "'", "comid=" & 118)
        End If

        ' The auto-logout value is trimmed text turned into a number by mdVal and stored in
        ' comInt32 of comid 120.
        If GetPrevVal(120, "") <> mdVal(txtAutoLogout.Text.Trim) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(txtAutoLogout.Text.Trim) & "", "comid=" & 120)
        End If

        If GetPrevVal(121, "") <> ckShowClockOnLogin.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowClockOnLogin.Checked, 1, 0) & "", "comid=" & 121)
        End If

        If GetPrevVal(122, "") <> cbNegativeItemAmt.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbNegativeItemAmt.SelectedIndex & "", "comid=" & 122)
        End If

        ' The report roll limit is stored the same way, as a number from mdVal in comInt32 of
        ' comid 124.
        If GetPrevVal(124, "") <> mdVal(txtReportMaxRoll.Text.Trim) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(txtReportMaxRoll.Text.Trim) & "", "comid=" & 124)
        End If

        If GetPrevVal(123, "") <> ckDuplicateCopyOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckDuplicateCopyOnRcp.Checked, 1, 0) & "", "comid=" & 123)
        End If

        If GetPrevVal(125, "") <> ckShowWeightOnReceipt.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowWeightOnReceipt.Checked, 1, 0) & "", "comid=" & 125)
        End If
        If GetPrevVal(126, "") <> ckCalCostStockAdj.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckCalCostStockAdj.Checked, 1, 0) & "", "comid=" & 126)
        End If

        If GetPrevVal(128, "") <> ckCombineItemAfterCash.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckCombineItemAfterCash.Checked, 1, 0) & "", "comid=" & 128)
        End If

        If GetPrevVal(130, "") <> ckShowPaxOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowPaxOnRcp.Checked, 1, 0) & "", "comid=" & 130)
        End If

        If GetPrevVal(131, "") <> ckShowPropOnOrderList.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowPropOnOrderList.Checked, 1, 0) & "", "comid=" & 131)
        End If

        If GetPrevVal(132, "") <> cbPropListType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbPropListType.SelectedIndex & "", "comid=" & 132)
        End If

        If GetPrevVal(133, "") <> cbRcpRefundType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRcpRefundType.SelectedIndex & "", "comid=" & 133)
        End If

        If GetPrevVal(138, "") <> cbKitchenPriceStyle.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbKitchenPriceStyle.SelectedIndex & "", "comid=" & 138)
        End If


        ' The header property text goes to comid 134.
        If GetPrevVal(134, "") <> txtHeaderProp.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtHeaderProp.Text) & "'", "comid=" & 134)
        End If

        If GetPrevVal(135, "") <> ckRcpItemHideIfLineAmtZero.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckRcpItemHideIfLineAmtZero.Checked, 1, 0) & "", "comid=" & 135)
        End If

        If GetPrevVal(136, "") <> ckRcpItemCombine.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckRcpItemCombine.Checked, 1, 0) & "", "comid=" & 136)
        End If

        If GetPrevVal(137, "") <> ckShowICNoOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowICNoOnRcp.Checked, 1, 0) & "", "comid=" & 137)
        End If

        ' The transaction date lock is written in the same culture-independent ISO form as the
        ' day-shift time.
        If GetPrevVal(141, "") <> dpTransDateLock.Value Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comDateTime='" & dpTransDateLock.Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", "comid=" & 141)
        End If

        If GetPrevVal(142, "") <> cbOrderListType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbOrderListType.SelectedIndex & "", "comid=" & 142)
        End If


        If GetPrevVal(143, "") <> ckPrintModifyItem.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintModifyItem.Checked, 1, 0) & "", "comid=" & 143)
        End If

        If GetPrevVal(144, "") <> ckPrintDeleteItem.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintDeleteItem.Checked, 1, 0) & "", "comid=" & 144)
        End If

        If GetPrevVal(145, "") <> ckPrintMoveTable.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintMoveTable.Checked, 1, 0) & "", "comid=" & 145)
        End If

        If GetPrevVal(146, "") <> ckPrintDuplicateRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPrintDuplicateRcp.Checked, 1, 0) & "", "comid=" & 146)
        End If

        If GetPrevVal(147, "") <> ckPCMenuGotoRootAfterOrder.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckPCMenuGotoRootAfterOrder.Checked, 1, 0) & "", "comid=" & 147)
        End If

        If GetPrevVal(148, "") <> ckShowTakeAwayOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowTakeAwayOnRcp.Checked, 1, 0) & "", "comid=" & 148)
        End If

        ' Both sides are compared as Decimal, so the daily amount is stored in comMoney.
        If GetPrevVal(149, "") <> CDec(mdVal(txtDailyAmt.Text)) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comMoney=" & mdVal(txtDailyAmt.Text) & "", "comid=" & 149)
        End If

        If GetPrevVal(151, "") <> ckTimeAttShowAllDate.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckTimeAttShowAllDate.Checked, 1, 0) & "", "comid=" & 151)
        End If

        If GetPrevVal(152, "") <> cbCustDlgSchType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbCustDlgSchType.SelectedIndex & "", "comid=" & 152)
        End If

        If GetPrevVal(150, "") <> ckUseAdvanceSch.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckUseAdvanceSch.Checked, 1, 0) & "", "comid=" & 150)
        End If

        If GetPrevVal(154, "") <> ckOpenDrawerNeedPermission.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckOpenDrawerNeedPermission.Checked, 1, 0) & "", "comid=" & 154)
        End If

        If GetPrevVal(156, "") <> ckShowZeroAmtPropOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckShowZeroAmtPropOnRcp.Checked, 1, 0) & "", "comid=" & 156)
        End If

        If GetPrevVal(157, "") <> ckAllowStockOutWhenNegativeBal.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckAllowStockOutWhenNegativeBal.Checked, 1, 0) & "", "comid=" & 157)
        End If

        If GetPrevVal(158, "") <> cbQueueNoType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbQueueNoType.SelectedIndex & "", "comid=" & 158)
        End If

        If GetPrevVal(160, "") <> ckAllowScanBarcode.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckAllowScanBarcode.Checked, 1, 0) & "", "comid=" & 160)
        End If

        If GetPrevVal(161, "") <> ckCombineUICategory.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckCombineUICategory.Checked, 1, 0) & "", "comid=" & 161)
        End If

        If GetPrevVal(162, "") <> ckMustEnterTblRefNo.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMustEnterTblRefNo.Checked, 1, 0) & "", "comid=" & 162)
        End If

        If GetPrevVal(163, "") <> txtChatAccTokenEOD.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtChatAccTokenEOD.Text.Trim) & "'", "comid=" & 163)
        End If

        If GetPrevVal(164, "") <> txtSenderTokenEOD.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtSenderTokenEOD.Text.Trim) & "'", "comid=" & 164)
        End If

        ' Both receipt tokens share comid 166, joined with a vertical bar. For example, "A" and
        ' "B" are stored and compared as "A|B".
        If GetPrevVal(166, "") <> txtChatAccTokenRcp.Text.Trim & "|" & txtSenderTokenRcp.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtChatAccTokenRcp.Text.Trim & "|" & txtSenderTokenRcp.Text.Trim) & "'", "comid=" & 166)
        End If

        If GetPrevVal(15, "") <> ckMobileDontShowTrans.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMobileDontShowTrans.Checked, 1, 0) & "", "comid=" & 15)
        End If

        If GetPrevVal(169, "") <> ckQtyDlgDefaultOpen.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckQtyDlgDefaultOpen.Checked, 1, 0) & "", "comid=" & 169)
        End If

        If GetPrevVal(170, "") <> cbMultiCashierType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbMultiCashierType.SelectedIndex & "", "comid=" & 170)
        End If

        ' Comid 171 holds the point price in comMoney and the selected price/percent choice in
        ' comString.
        If GetPrevVal(171, "comMoney") <> mdVal(txtPointPrice.Text.Trim) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comMoney=" & mdVal(txtPointPrice.Text.Trim) & "", "comid=" & 171)
        End If
        ' The selected item's text is stored as it is, not its index.
        If GetPrevVal(171, "comString") <> cbTypePointPricePercent.SelectedItem Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString='" & cbTypePointPricePercent.SelectedItem & "'", "comid=" & 171)
        End If

        If GetPrevVal(172, "") <> ckOrderListShowLineAmt.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckOrderListShowLineAmt.Checked, 1, 0) & "", "comid=" & 172)
        End If

        If GetPrevVal(32, "") <> ckMenuStockQtyNotAllowNegativeOnRcp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMenuStockQtyNotAllowNegativeOnRcp.Checked, 1, 0) & "", "comid=" & 32)
        End If

        If GetPrevVal(173, "") <> cbPntRcp.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbPntRcp.SelectedIndex & "", "comid=" & 173)
        End If

        If GetPrevVal(49, "") <> ckSendToDeptAfterPayment.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckSendToDeptAfterPayment.Checked, 1, 0) & "", "comid=" & 49)
        End If

        If GetPrevVal(174, "") <> cbKitchenHeaderStyle.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbKitchenHeaderStyle.SelectedIndex & "", "comid=" & 174)
        End If

        If GetPrevVal(178, "") <> cbRptEODPostchat.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRptEODPostchat.SelectedIndex & "", "comid=" & 178)
        End If

        If GetPrevVal(179, "") <> cbRptCloseCashPostchat.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbRptCloseCashPostchat.SelectedIndex & "", "comid=" & 179)
        End If

        If GetPrevVal(180, "") <> txtKtnListPntName.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtKtnListPntName.Text.Trim) & "'", "comid=" & 180)
        End If

        If GetPrevVal(181, "") <> txtKtnListDeptName.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString=N'" & mdSQLMkStr(txtKtnListDeptName.Text.Trim) & "'", "comid=" & 181)
        End If

        If GetPrevVal(182, "") <> cbKtnListNameType.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbKtnListNameType.SelectedIndex & "", "comid=" & 182)
        End If

        If GetPrevVal(183, "") <> ckKtnListShowProp.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckKtnListShowProp.Checked, 1, 0) & "", "comid=" & 183)
        End If

        If GetPrevVal(184, "") <> mdVal(updnKtnListFontSize.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnKtnListFontSize.Text) & "", "comid=" & 184)
        End If

        If GetPrevVal(186, "") <> mdVal(updnStkDpstDayOfExp.Text) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(updnStkDpstDayOfExp.Text) & "", "comid=" & 186)
        End If

        Dim strPOSTableBtn As String
        ' Comid 187 keeps the table button layout string in comString and the table font size in
        ' comInt64 of the same row.
        strPOSTableBtn = GetTableButtonString()
        If GetPrevVal(187, "comString") <> strPOSTableBtn Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comString='" & mdSQLMkStr(strPOSTableBtn) & "'", "comid=" & 187)
        End If

        ' The up-down Value goes through mdVal here, unlike the other up-downs, which are read
        ' through Text.
        If GetPrevVal(187, "comInt64") <> mdVal(updnTblFontSize.Value) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt64=" & mdVal(updnTblFontSize.Value) & "", "comid=" & 187)
        End If

        If GetPrevVal(190, "") <> cbTopupPymMth.SelectedIndex Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & cbTopupPymMth.SelectedIndex & "", "comid=" & 190)
        End If

        If GetPrevVal(191, "") <> ckMenuStockQtyNotAllowNegativeOnOrder.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckMenuStockQtyNotAllowNegativeOnOrder.Checked, 1, 0) & "", "comid=" & 191)
        End If

        If GetPrevVal(193, "") <> mdVal(txtImgExpandSize.Text.Trim) Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & mdVal(txtImgExpandSize.Text.Trim) & "", "comid=" & 193)
        End If

        If GetPrevVal(195, "") <> ckCanUseNewLineInItemName.Checked Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & If(ckCanUseNewLineInItemName.Checked, 1, 0) & "", "comid=" & 195)
        End If

        nPrintKtnFormat = 0
        ' Loyalty flags nest: bit 2 (web register) is set only when bit 1 (active) is set, and bit
        ' 4 (SMS) only when web register is also set. For example, active plus SMS without web
        ' register gives 1.
        nPrintKtnFormat = nPrintKtnFormat Or If(ckLoyaltyActive.Checked, 1, 0)
        If ckLoyaltyActive.Checked Then
            nPrintKtnFormat = nPrintKtnFormat Or If(ckLoyaltyAllowWebRegister.Checked, 2, 0)
            If ckLoyaltyAllowWebRegister.Checked Then
                nPrintKtnFormat = nPrintKtnFormat Or If(ckLoyaltyAllowSMS.Checked, 4, 0)
            End If
        End If
        ' Compared with the cached _nLoyaltyStyle and written to comInt32 of comid 62, the row
        ' that also holds the merchant code and conversion rate.
        If _nLoyaltyStyle <> nPrintKtnFormat Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & nPrintKtnFormat, "comid=" & 62)
        End If

        nPrintKtnFormat = 0
        ' Four independent WhatsApp bits. For example, EOD plus transactions gives 2 Or 8 = 10,
        ' written to comid 77 when it differs from _nWhatsAppStyle.
        nPrintKtnFormat = nPrintKtnFormat Or If(ckWhatsAppActive.Checked, 1, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckWhatsAppEOD.Checked, 2, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckWhatsAppChrClose.Checked, 4, 0)
        nPrintKtnFormat = nPrintKtnFormat Or If(ckWhatsAppTrans.Checked, 8, 0)

        If _nWhatsAppStyle <> nPrintKtnFormat Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & nPrintKtnFormat, "comid=" & 77)
        End If

        ' A blank conversion rate is replaced with 10 in the box itself before comparing, so 10 is
        ' what gets stored.
        If txtLoyaltyConvRate.Text.Trim = "" Then
            txtLoyaltyConvRate.Text = "10"
        End If
        ' A null stored rate always counts as a change. Otherwise the stored float is compared
        ' with the trimmed text.
        If IsDBNull(GetPrevVal(62, "comFloat")) OrElse GetPrevVal(62, "comFloat") <> txtLoyaltyConvRate.Text.Trim Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comFloat=" & mdVal(txtLoyaltyConvRate.Text.Trim), "comid=" & 62)
        End If

        'check receipt style
        If cbRcpStyle.SelectedIndex = 3 AndAlso (_nPrintRcpStyle And 8) <> 8 Then
            ' Receipt style list positions 3, 2 and 1 map to the values 8, 4 and 2, and position 0
            ' maps to 0. Bits are tested against _nPrintRcpStyle: with 4 stored, position 2 writes
            ' nothing, while position 3 finds (4 And 8) = 0 and writes 8.
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & 8, "comid=" & 21)
        ElseIf cbRcpStyle.SelectedIndex = 2 AndAlso (_nPrintRcpStyle And 4) <> 4 Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & 4, "comid=" & 21)
        ElseIf cbRcpStyle.SelectedIndex = 1 AndAlso (_nPrintRcpStyle And 2) <> 2 Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & 2, "comid=" & 21)
        ElseIf cbRcpStyle.SelectedIndex = 0 AndAlso _nPrintRcpStyle <> 0 Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & 0, "comid=" & 21)
        End If

        ' Time in and time out are written in the ISO 8601 form, which does not depend on the culture.
        If GetPrevVal(90, "comDateTime") <> dpTimeIn.Value Then
            ' Comids 90 and 91 hold the time-in and time-out values, compared with the comDateTime
            ' column.
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comDateTime='" & dpTimeIn.Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", "comid=" & 90)
        End If

        If GetPrevVal(91, "comDateTime") <> dpTimeOut.Value Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comDateTime='" & dpTimeOut.Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", "comid=" & 91)
        End If

        'nKtnPntFormat
        nKtnPntFormat = 0
        ' Weight sets bit 1 and department adds 2, so both checked gives 3, saved to comid 67.
        If ckPCKtnShowWeight.Checked Then nKtnPntFormat = 1
        If ckPCKtnShowDept.Checked Then nKtnPntFormat += 2

        ' In this single-line If, both statements after Then, including the update, run only when
        ' the value differs.
        If GetPrevVal(67, "") <> nKtnPntFormat Then Bchg = True : mdSQLTransSet(sSql, "TCommon", "comInt32=" & nKtnPntFormat & "", "comid=" & 67)

        'nFmtJobStyle
        Dim bChg2 As Boolean = False
        ' Starts from the stored kitchen job style so that bits other than 2, 4, 8 and 32 are kept
        ' when the style is changed.
        nKtnPntFormat = GetPrevVal(18, "")

        ' Each style owns one bit: list position 0, 1, 2 and 3 own 2, 4, 8 and 32. If the chosen
        ' bit is already set, nothing is written. Otherwise all four style bits are cleared and
        ' the chosen one is added. For example, stored 36 (4+32) with position 0 becomes 0 and
        ' then 2, while stored 17 (1+16) with position 1 becomes 21.
        If cbKitchenStyle.SelectedIndex = 0 AndAlso (nKtnPntFormat And 2) <> 2 Then
            ' These four masks clear bits 2, 4, 8 and 32 in turn and leave all other bits as they
            ' were.
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFD                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFB                        'remove  
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFF7                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFDF                        'remove
            nKtnPntFormat += 2
            bChg2 = True

        ElseIf cbKitchenStyle.SelectedIndex = 1 AndAlso (nKtnPntFormat And 4) <> 4 Then
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFD                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFB                        'remove  
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFF7                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFDF                        'remove
            nKtnPntFormat += 4
            bChg2 = True

        ElseIf cbKitchenStyle.SelectedIndex = 2 AndAlso (nKtnPntFormat And 8) <> 8 Then
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFD                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFB                        'remove  
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFF7                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFDF                        'remove
            nKtnPntFormat += 8
            bChg2 = True

        ElseIf cbKitchenStyle.SelectedIndex = 3 AndAlso (nKtnPntFormat And 32) <> 32 Then                   'auto cut
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFD                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFFB                        'remove  
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFF7                        'remove
            nKtnPntFormat = nKtnPntFormat And &HFFFFFFDF                        'remove
            nKtnPntFormat += 32
            bChg2 = True
        End If

        ' bChg2 is set only inside one of the branches above, so comid 18 is rewritten only when
        ' the kitchen style actually moved to a different bit.
        If bChg2 = True Then
            Bchg = True
            mdSQLTransSet(sSql, "TCommon", "comInt32=" & nKtnPntFormat & "", "comid=" & 18)
        End If

        ' TSyncCommon settings are saved only when gnBchid is 9999 or 0. In any other case these
        ' controls are left out of the script.
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            ' The pricing group name is saved only when the MultiPricing flag is present in
            ' gModuleType.
            If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
                If GetPrevSyncVal(1, "") <> GetPricingGroupName() Then
                    Bchg = True
                    mdSQLTransSet(sSql, "TSyncCommon", "comString=N'" & mdSQLMkStr(GetPricingGroupName()) & "'", "comid=" & 1)
                    ' mdDBUpdateChangeTable is given the same script and is called for TSyncCommon
                    ' only on this pricing-group path.
                    mdDBUpdateChangeTable(sSql, "TSyncCommon", "")
                End If
            End If
        End If

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            If GetPrevSyncVal(3, "") <> GetRetailButtonString() Then
                Bchg = True
                mdSQLTransSet(sSql, "TSyncCommon", "comString=N'" & mdSQLMkStr(GetRetailButtonString()) & "'", "comid=" & 3)
            End If
            ' Each one-line If below sets Bchg and adds its TSyncCommon update only when the value
            ' differs; both statements sit under the condition.
            If GetPrevSyncVal(4, "") <> ckTimeAttPromptInputBox.Checked Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comInt32=" & If(ckTimeAttPromptInputBox.Checked, 1, 0), "comid=" & 4)

            If GetPrevSyncVal(6, "") <> mdVal(txtCstRedeemRate.Text) Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comMoney=" & mdVal(txtCstRedeemRate.Text), "comid=" & 6)
            If GetPrevSyncVal(7, "") <> mdVal(txtMinRedeemPoint.Text) Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comInt32=" & mdVal(txtMinRedeemPoint.Text), "comid=" & 7)
            If GetPrevSyncVal(11, "") <> ckRedeemGivenPoint.Checked Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comInt32=" & If(ckRedeemGivenPoint.Checked, 1, 0), "comid=" & 11)
            If GetPrevSyncVal(12, "") <> cbCustPointType.SelectedIndex Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comInt32=" & cbCustPointType.SelectedIndex & "", "comid=" & 12)
            ' The point wording strings are compared and saved untrimmed, unlike most text
            ' settings in this method.
            If GetPrevSyncVal(13, "") <> txtPointEarnWording.Text Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comString=N'" & mdSQLMkStr(txtPointEarnWording.Text) & "'", "comid=" & 13)
            If GetPrevSyncVal(14, "") <> txtPointRedeemWording.Text Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comString=N'" & mdSQLMkStr(txtPointRedeemWording.Text) & "'", "comid=" & 14)
            If GetPrevSyncVal(15, "") <> txtPointBalanceWording.Text Then Bchg = True : mdSQLTransSet(sSql, "TSyncCommon", "comString=N'" & mdSQLMkStr(txtPointBalanceWording.Text) & "'", "comid=" & 15)
        End If
        ' The receipt printer list is saved by replacement: all TPntInfo rows of this type are
        ' deleted and every remaining grid row is inserted again, so TPntInfo ends up matching the
        ' grid.
        If bChgRcpPnt Then

            mdSQLTransDelete(sSql, "TPntInfo", "piType=" & enumPntDrw.RcpPnt)

            ' AcceptChanges drops the rows marked Deleted from the table before the loop. Without
            ' it, reading a deleted row's fields would throw.
            _dtRcpPnt.AcceptChanges()

            For j = 0 To _dtRcpPnt.Rows.Count - 1

                ins_Col = ""
                ins_Val = ""

                ' mdDBInstString is given the column list and the value list, each starting empty
                ' for this row, along with a column name and the row's value, before
                ' mdSQLTransInsert uses both lists.
                mdDBInstString(ins_Col, ins_Val, "piPCName", _dtRcpPnt.Rows(j)("piPCName"), "|", False)
                mdDBInstString(ins_Col, ins_Val, "piDevName", _dtRcpPnt.Rows(j)("piDevName"), "|", False)

                mdDBInstString(ins_Col, ins_Val, "piCCPort", _dtRcpPnt.Rows(j)("piCCPort"), "|", False)

                ' piType tells the three lists apart in the shared TPntInfo table; it is the same
                ' value used by the delete above.
                mdDBInstString(ins_Col, ins_Val, "piType", enumPntDrw.RcpPnt, "|", False)

                mdSQLTransInsert(sSql, "TPntInfo", ins_Col, ins_Val)
            Next

        End If

        If bChgDrw Then

            ' Drawer rows are replaced in the same way, keyed by the drawer piType.
            mdSQLTransDelete(sSql, "TPntInfo", "piType=" & enumPntDrw.Drw)

            _dtDrw.AcceptChanges()

            For j = 0 To _dtDrw.Rows.Count - 1
                ins_Col = ""
                ins_Val = ""

                mdDBInstString(ins_Col, ins_Val, "piPCName", _dtDrw.Rows(j)("piPCName"), "|", False)
                mdDBInstString(ins_Col, ins_Val, "piDevName", _dtDrw.Rows(j)("piDevName"), "|", False)
                mdDBInstString(ins_Col, ins_Val, "piCmd", _dtDrw.Rows(j)("piCmd"), "|", False)
                ' A null piOPOS is saved as False, so every drawer row inserted has a value for
                ' that column.
                mdDBInstString(ins_Col, ins_Val, "piOPOS", If(IsDBNull(_dtDrw.Rows(j)("piOPOS")) = True, False, _dtDrw.Rows(j)("piOPOS")), "|", False)
                ' Drawers and kitchen printers store an empty port, while receipt printers keep
                ' the port from their grid row.
                mdDBInstString(ins_Col, ins_Val, "piCCPort", "", "|", False)
                mdDBInstString(ins_Col, ins_Val, "piType", enumPntDrw.Drw, "|", False)
                mdSQLTransInsert(sSql, "TPntInfo", ins_Col, ins_Val)
            Next

        End If

        If bChgPCKtn Then

            ' Kitchen printer rows are replaced in the same way, keyed by the kitchen piType.
            mdSQLTransDelete(sSql, "TPntInfo", "piType=" & enumPntDrw.KtnPnt)

            _dtPCKtn.AcceptChanges()

            For j = 0 To _dtPCKtn.Rows.Count - 1
                ins_Col = ""
                ins_Val = ""

                mdDBInstString(ins_Col, ins_Val, "piPCName", _dtPCKtn.Rows(j)("piPCName"), "|", False)
                mdDBInstString(ins_Col, ins_Val, "piDevName", _dtPCKtn.Rows(j)("piDevName"), "|", False)
                mdDBInstString(ins_Col, ins_Val, "piCCPort", "", "|", False)
                mdDBInstString(ins_Col, ins_Val, "piType", enumPntDrw.KtnPnt, "|", False)
                mdSQLTransInsert(sSql, "TPntInfo", ins_Col, ins_Val)
            Next
        End If

        'local Halt If no change
        If Bchg = False And bChgDrw = False And bChgRcpPnt = False And bChgPCKtn = False Then Return True

        ' Reached only when some update or grid rebuild was queued. The script is closed here and
        ' then sent as a whole.
        sSql &= " COMMIT TRANSACTION " & vbNewLine

        ' The wait indicator is shown while the script runs and cleared before returning.
        mdWait(True)

        ' Sends the whole script through mdSQLTransEndRet and keeps its return value in nOutput.
        nOutput = mdSQLTransEndRet(sSql)

        ' These globals are refreshed from the controls after the script is sent, so the session
        ' uses the new tax, service charge, paper type and day-shift values without reloading.
        gdecTaxFee = mdVal(txtGovTax.Text)
        gbUseAdvanceSearch = ckUseAdvanceSch.Checked

        gReceiptPaperType = cbRcpPaperType.SelectedIndex
        gbOpenDrawerNeedPermission = ckOpenDrawerNeedPermission.Checked
        gdecSvcChgFee = mdVal(txtSvcChg.Text)
        gdtTimeDayShift = dpDayShiftedTime.Value

        ' bResult starts as False and is set to True only here, after the script has been sent.
        bResult = True

        mdWait(False)

        Return bResult

    End Function

End Class
