' Report-menu click handlers on the dlgRpt form for cashier and end-of-day sales, the activity
' log, captain orders and commissions, bills by user, and stock reports. Each handler follows the
' same pattern: most first pass a package check through clsPkgCtrl.ChkPkg, then collect parameters
' through dialogs (dlgRptChoose, dlgRptChrSel, dlgRptSelCat) or the form's SelectDate. It then
' clears ctrlPrintPreview.Document, builds a header string, creates a clsPrintPOS, points its
' _fRpt back at this form and calls one Rpt_ method. Date headers depend on the form-level _bTo
' flag, which is read only after SelectDate has returned true. Batch headers come from the batch
' dialog's _dateBatchFrom and _dateBatchTo instead.
Partial Public Class dlgRpt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves sixteen buttons, eight cashier and eight EOD, arranged in numbered pairs.
    ''' The button's name sets the EOD mode, and its identity picks the report index passed to
    ''' Rpt_SalesItemTrans_Chr. For example, btRptEOD3 sets _bEOD and falls into the third branch,
    ''' so Rpt_SalesItemTrans_Chr gets 3 as its first argument.
    ''' </summary>
    Private Sub btRptCashier_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRptCashier8.ClickButtonArea, btRptEOD8.ClickButtonArea, btRptCashier7.ClickButtonArea, btRptEOD7.ClickButtonArea, btRptCashier6.ClickButtonArea, btRptEOD6.ClickButtonArea, btRptCashier5.ClickButtonArea, btRptEOD5.ClickButtonArea, btRptCashier4.ClickButtonArea, btRptEOD4.ClickButtonArea, btRptCashier3.ClickButtonArea, btRptEOD3.ClickButtonArea, btRptCashier2.ClickButtonArea, btRptEOD2.ClickButtonArea, btRptEOD.ClickButtonArea, btRptCashier.ClickButtonArea
        Dim frm As dlgRptChrSel
        Dim btSender As CButtonLib.CButton
        Dim cPrint As clsPrintPOS

        ' When the package check fails, the handler returns before any dialog is created, so
        ' nothing needs disposing.
        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then
            Exit Sub
        End If

        frm = New dlgRptChrSel

        btSender = CType(Sender, CButtonLib.CButton)
        ' The prefix test runs before ShowDialog so the batch dialog opens in EOD mode. The plain
        ' btRptEOD button and btRptEOD2 to btRptEOD8 all match "btRptEOD", while no cashier button
        ' does.
        If btSender.Name.StartsWith("btRptEOD") Then
            frm._bEOD = True
        End If

        ' On Cancel the dialog is disposed here, because the Dispose at the end of the method is
        ' not reached.
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            frm.Dispose()
            Exit Sub
        End If

        ' The old preview document is detached before the new report is produced.
        Me.ctrlPrintPreview.Document = Nothing

        Dim szUser As String = ""


        ' IIf returns Object, so CType turns the result back into enumSendPostchatType. The
        ' ckSendToPostchat checkbox chooses SendPostchat or NoSendPostchat for this report only.
        cPrint = New clsPrintPOS(CType(IIf(Me.ckSendToPostchat.Checked = True, enumSendPostchatType.SendPostchat, enumSendPostchatType.NoSendPostchat), enumSendPostchatType))
        cPrint._fRpt = Me
        ' Each branch compares Sender against one numbered pair, and unnumbered buttons map to
        ' index 1. Only the first argument differs between branches; every other value comes from
        ' the closed batch dialog.
        If Sender.Equals(Me.btRptCashier) Or Sender.Equals(Me.btRptEOD) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(1, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier2) Or Sender.Equals(Me.btRptEOD2) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(2, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier3) Or Sender.Equals(Me.btRptEOD3) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(3, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier4) Or Sender.Equals(Me.btRptEOD4) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(4, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier5) Or Sender.Equals(Me.btRptEOD5) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(5, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier6) Or Sender.Equals(Me.btRptEOD6) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(6, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")
        ElseIf Sender.Equals(Me.btRptCashier7) Or Sender.Equals(Me.btRptEOD7) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(7, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")

        ElseIf Sender.Equals(Me.btRptCashier8) Or Sender.Equals(Me.btRptEOD8) = True Then
            cPrint.Rpt_SalesItemTrans_Chr(8, szUser, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, enumReceiptPaperType.UseDefault, "")

        End If
        ' The dialog is disposed only after its _nBatch, _nBatchFrom, _szMachineName and _bEOD
        ' values have been read for the print call.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The log report is the only handler here with no package check; it goes straight to date
    ''' selection.
    ''' </summary>
    Private Sub brRptLog_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles brRptLog.ClickButtonArea
        Dim dtFr As Date
        Dim dtTo As Date
        Dim bt7Day As Boolean
        Dim szDate As String

        ' SelectDate fills dtFr, dtTo and bt7Day by reference; a false return means the user
        ' backed out.
        If Me.SelectDate(dtFr, dtTo, bt7Day, False) = False Then Exit Sub

        szDate = ""

        Me.ctrlPrintPreview.Document = Nothing

        ' With _bTo false the header shows only "Date: dd/MM/yyyy", although both dtFr and dtTo
        ' are still handed to the report. With _bTo true it reads "Date: dd/MM/yyyy to
        ' dd/MM/yyyy".
        If _bTo = False Then
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
        Else
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
        End If

        Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        cPrint._fRpt = Me
        cPrint.Rpt_PntLog(Me, 11, szDate, dtFr, dtTo)
    End Sub

    ''' <summary>
    ''' The dlgRptChoose result selects one of two report paths. TypeDate uses a calendar range from
    ''' SelectDate. Any other choice uses a batch range from dlgRptChrSel, which is put in EOD mode
    ''' when the choice is TypeEOD. Both paths then ask for a selection list from dlgRptSelCat in
    ''' User view.
    ''' </summary>
    Private Sub btSalesItemByCaptainOrder_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSalesItemByCaptainOrder.ClickButtonArea
        Dim bByUser As Boolean

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptWaiterOrCashierCommisssion, True) = False Then
            Exit Sub
        End If

        Dim frmChoose As New dlgRptChoose
        If frmChoose.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If


        If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeDate Then
            Dim dtFr As Date
            Dim dtTo As Date

            If Me.SelectDate(dtFr, dtTo, bByUser, False) = False Then Exit Sub


            ' The selection dialog is shown only after a valid date range, so cancelling it leaves
            ' the preview untouched.
            Dim frm As New dlgRptSelCat
            frm._nViewType = dlgRptSelCat.enumViewType.User
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' A Nothing list is replaced with an empty one, so the report method always receives a
            ' list object.
            Dim _lstDept As List(Of String) = frm._lstDept
            If _lstDept Is Nothing Then
                _lstDept = New List(Of String)
            End If

            Dim szDate As String = ""

            Me.ctrlPrintPreview.Document = Nothing

            If _bTo = False Then
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            Else
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
                szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
            End If

            Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_CaptainDesp1List_Date(Me, 11, szDate, dtFr, dtTo, _lstDept)

        Else
            Dim frm As New dlgRptChrSel
            ' Only TypeEOD switches the batch dialog to EOD mode; every other non-date choice
            ' leaves _bEOD at its default.
            If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeEOD Then
                frm._bEOD = True
            End If

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim frmCate As New dlgRptSelCat
            frmCate._nViewType = dlgRptSelCat.enumViewType.User
            If frmCate.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim _lstDept As List(Of String) = frmCate._lstDept
            If _lstDept Is Nothing Then
                _lstDept = New List(Of String)
            End If

            Dim szDate As String

            ' The batch header uses mdConst.gszDateTimeShortFormat rather than dd/MM/yyyy. A "To"
            ' line follows on its own row, after vbNewLine.
            szDate = "From : " & frm._dateBatchFrom.ToString(mdConst.gszDateTimeShortFormat)
            ' #12:00:00 AM# is the Date default, midnight of 1/1/0001. A _dateBatchTo still at
            ' that value gets no "To" line, so the header shows only the "From" line.
            If frm._dateBatchTo <> #12:00:00 AM# Then
                szDate = szDate & vbNewLine & "To     : " & frm._dateBatchTo.ToString(mdConst.gszDateTimeShortFormat)
            End If

            Me.ctrlPrintPreview.Document = Nothing

            Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            ' The batch report takes the header text, batch numbers, machine name, EOD flag and
            ' the selection list gathered above.
            cPrint.Rpt_CaptainDesp1List_Chr(Me, 1, szDate, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD, _lstDept)

        End If

    End Sub

    ''' <summary>
    ''' This handler follows the same date-or-batch split as the captain order report, but it skips
    ''' the selection dialog. Neither report method receives a list.
    ''' </summary>
    Private Sub btCaptainOrderbyCategory_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCategoryByCaptainOrder.ClickButtonArea
        Dim bByUser As Boolean

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptWaiterOrCashierCommisssion, True) = False Then
            Exit Sub
        End If

        Dim frmChoose As New dlgRptChoose
        If frmChoose.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If


        Dim cPrint As clsPrintPOS
        If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeDate Then
            Dim dtFr As Date
            Dim dtTo As Date

            If Me.SelectDate(dtFr, dtTo, bByUser, False) = False Then Exit Sub

            Dim szDate As String = ""

            Me.ctrlPrintPreview.Document = Nothing

            If _bTo = False Then
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            Else
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
                szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
            End If

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_CaptainCategory_Date(Me, 11, szDate, dtFr, dtTo)
        Else
            Dim frm As New dlgRptChrSel
            If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeEOD Then
                frm._bEOD = True
            End If

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If


            Dim szDate As String

            szDate = "From : " & frm._dateBatchFrom.ToString(mdConst.gszDateTimeShortFormat)
            If frm._dateBatchTo <> #12:00:00 AM# Then
                szDate = szDate & vbNewLine & "To     : " & frm._dateBatchTo.ToString(mdConst.gszDateTimeShortFormat)
            End If

            Me.ctrlPrintPreview.Document = Nothing

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_CaptainCategory_Chr(Me, 1, szDate, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD)

        End If

    End Sub

    ''' <summary>
    ''' The bill-by-user report is date-based only. There is no dlgRptChoose step, and False is
    ''' passed as the last argument of Rpt_BillByUser_Date.
    ''' </summary>
    Private Sub btBillByUser_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btBillByUser.ClickButtonArea
        Dim bByUser As Boolean

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptWaiterOrCashierCommisssion, True) = False Then
            Exit Sub
        End If

        Dim dtFr As Date
        Dim dtTo As Date

        If Me.SelectDate(dtFr, dtTo, bByUser, False) = False Then Exit Sub

        Dim szDate As String = ""

        Me.ctrlPrintPreview.Document = Nothing

        If _bTo = False Then
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
        Else
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
        End If

        Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        cPrint._fRpt = Me
        cPrint.Rpt_BillByUser_Date(Me, 11, szDate, dtFr, dtTo, False)

    End Sub

    ''' <summary>
    ''' Unlike the other date handlers, the commission detail report passes True as the last
    ''' SelectDate argument. It then forwards the bByUser value that SelectDate fills into
    ''' Rpt_ComissionByCaptainDetail_Date.
    ''' </summary>
    Private Sub btComissionByCaptainDetail_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btComissionByCaptainDetail.ClickButtonArea
        Dim bByUser As Boolean

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptWaiterOrCashierCommisssion, True) = False Then
            Exit Sub
        End If


        Dim frmChoose As New dlgRptChoose
        If frmChoose.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim cPrint As clsPrintPOS
        If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeDate Then

            Dim dtFr As Date
            Dim dtTo As Date

            ' The True argument here, with bByUser passed on below, is what separates this date
            ' path from the captain order and category paths.
            If Me.SelectDate(dtFr, dtTo, bByUser, True) = False Then Exit Sub

            Dim szDate As String = ""

            Me.ctrlPrintPreview.Document = Nothing

            If _bTo = False Then
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            Else
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
                szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
            End If

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_ComissionByCaptainDetail_Date(Me, 11, szDate, dtFr, dtTo, bByUser)
        Else

            Dim frm As New dlgRptChrSel
            If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeEOD Then
                frm._bEOD = True
            End If

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim szDate As String

            ' The header is built the same way as the other batch paths: a "From" line, plus a
            ' "To" line only when _dateBatchTo is not the default Date.
            szDate = "From : " & frm._dateBatchFrom.ToString(mdConst.gszDateTimeShortFormat)
            If frm._dateBatchTo <> #12:00:00 AM# Then
                szDate = szDate & vbNewLine & "To     : " & frm._dateBatchTo.ToString(mdConst.gszDateTimeShortFormat)
            End If

            Me.ctrlPrintPreview.Document = Nothing

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_ComissionByCaptainDetail_Chr(Me, 1, szDate, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD)
        End If
    End Sub

    ''' <summary>
    ''' This handler mirrors the commission detail handler step for step, with the same
    ''' SelectDate(True) call and bByUser forwarding. The only differences are that it calls the
    ''' _Sum report methods.
    ''' </summary>
    Private Sub btComissionByCaptainSum_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btComissionByCaptainSum.ClickButtonArea
        Dim bByUser As Boolean

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptWaiterOrCashierCommisssion, True) = False Then
            Exit Sub
        End If


        Dim frmChoose As New dlgRptChoose
        If frmChoose.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim cPrint As clsPrintPOS
        If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeDate Then
            Dim dtFr As Date
            Dim dtTo As Date

            If Me.SelectDate(dtFr, dtTo, bByUser, True) = False Then Exit Sub

            Dim szDate As String = ""

            Me.ctrlPrintPreview.Document = Nothing

            If _bTo = False Then
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            Else
                szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
                szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
            End If

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_ComissionByCaptainSum_Date(Me, 11, szDate, dtFr, dtTo, bByUser)
        Else
            Dim frm As New dlgRptChrSel
            If frmChoose._RetailReportType = dlgRptChoose.enumReportChoese.TypeEOD Then
                frm._bEOD = True
            End If

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If


            Dim szDate As String

            szDate = "From : " & frm._dateBatchFrom.ToString(mdConst.gszDateTimeShortFormat)
            If frm._dateBatchTo <> #12:00:00 AM# Then
                szDate = szDate & vbNewLine & "To     : " & frm._dateBatchTo.ToString(mdConst.gszDateTimeShortFormat)
            End If

            Me.ctrlPrintPreview.Document = Nothing

            cPrint = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            cPrint._fRpt = Me
            cPrint.Rpt_ComissionByCaptainSum_Chr(Me, 1, szDate, frm._nBatch, frm._nBatchFrom, frm._szMachineName, frm._bEOD)

        End If

    End Sub

    ''' <summary>
    ''' The physical stock worksheet needs the inventory package and takes no date. Its only input
    ''' is the selection list from dlgRptSelCat, shown in that dialog's default view type.
    ''' </summary>
    Private Sub btPhyStoWksheet_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPhyStoWksheet.ClickButtonArea

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) = False Then
            Exit Sub
        End If

        Dim szDate As String = ""

        Me.ctrlPrintPreview.Document = Nothing

        Dim frm As New dlgRptSelCat
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Me.ctrlPrintPreview.Document = Nothing

        Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        cPrint._fRpt = Me
        ' frm._lstDept goes straight to the report, and the title string is printed exactly as
        ' written.
        cPrint.Rpt_PhysicalStockWorksheet(Me, 2, frm._lstDept, "Phsysical Stock Worksheet")

    End Sub

    ''' <summary>
    ''' The stock moving report is also gated by the inventory package. Unlike the log report, it
    ''' forwards the bt7Day value from SelectDate to the report method.
    ''' </summary>
    Private Sub btStoMoving_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btStoMoving.ClickButtonArea
        Dim dtFr As Date
        Dim dtTo As Date
        Dim bt7Day As Boolean
        Dim szDate As String

        If clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) = False Then
            Exit Sub
        End If

        ' SelectDate runs only after the package check passes, so an unlicensed user never sees
        ' the date dialog.
        If Me.SelectDate(dtFr, dtTo, bt7Day, False) = False Then Exit Sub

        szDate = ""

        Me.ctrlPrintPreview.Document = Nothing

        If _bTo = False Then
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
        Else
            szDate = "Date: " & dtFr.ToString("dd/MM/yyyy")
            szDate = szDate & " to " & dtTo.ToString("dd/MM/yyyy")
        End If

        Dim cPrint As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        cPrint._fRpt = Me
        ' The header, both date bounds and bt7Day all come from the single SelectDate call above.
        cPrint.Rpt_StockMovingReport(Me, 0, szDate, dtFr, dtTo, bt7Day)

    End Sub

End Class
