' Generates posting data for an accounting import from cashier closing records and exports it.
' btGenerate_Click reads the TChrTrn records for the date range and groups them per branch into
' one-day windows. It loads each group's transactions with a formatted query and passes the result
' sets to GenDataForAutoCount or GenDataForSqlAccount, depending on _nFormType. For the AutoCount
' type, rows build up in the shared _dsAC data set through AddACRow and AddACDetail, are shown in
' four grids and are written out by btExport_Click, so _dsAC is cleared and reinitialised at the
' start of each run. For the SQLAccount type, the XML files gathered in _szSQLWorkFolder are
' zipped into the chosen save file and the folder is then removed.
Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one generation pass. Setup depends on _nFormType, and any other type returns before
    ''' anything is loaded. Errors while building queries or zipping jump to EndGenerate, which
    ''' still clears the wait state but skips the completion message and the txtMsg update.
    ''' </summary>
    Private Sub btGenerate_Click(sender As System.Object, e As System.EventArgs) Handles btGenerate.Click
        'generate data for autocount
        Dim dtStart As DateTime
        ' dtStart is used only for the elapsed-minutes message shown at the end when the
        ' showtestspeed registry value is "1".
        dtStart = Now

        Dim dtFrom, dtTo As Date
        Dim szChr, szChrCashier As String
        Dim _dtChrTrn As DataTable
        Dim strPKZipCExe As String = ""

        dtFrom = dateFrom.DateTime.Date
        dtTo = dateTo.DateTime.Date
        szChr = ""
        _dtChrTrn = New DataTable
        szChrCashier = ""
        Dim bMultiCashier As Boolean
        bMultiCashier = clsCommon.IsMultiCashier()
        ' _szMsg is reset so the text shown in txtMsg at the end holds only this run's messages.
        _szMsg = ""
        If _nFormType = enumFormType.SQLAccount Then
            ' The work folder is created if it is missing, and it is deleted again, with all its
            ' files, after the zip is written.
            If Not System.IO.Directory.Exists(_szSQLWorkFolder) Then
                System.IO.Directory.CreateDirectory(_szSQLWorkFolder)
            End If

            ' The zip tool is checked before asking for a save path, so the user is not prompted
            ' when zipping cannot run. The program's folder (under Mono the process's main module is
            ' the runtime).
            strPKZipCExe = Application.StartupPath & "\PKZIPC.exe"
            If Not IO.File.Exists(strPKZipCExe) Then
                MsgBox(mdTools.mdGetLangString("Global", "PKZIPCexeNotFound", "") & strPKZipCExe & "'", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' The dialog only picks the target path. The zip is written after all data is
            ' generated, and any existing file at that path is deleted first.
            Dim sf As New SaveFileDialog
            sf.DefaultExt = "*.zip"
            sf.Filter = "ZIP File|*.zip"
            sf.InitialDirectory = clsCommon.GetTmpFolder()
            sf.FileName = "SQLACC.zip"
            If sf.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            _szSQLSavePath = sf.FileName

        ElseIf _nFormType = enumFormType.AutoCount Then
            ' _dsAC is emptied and rebuilt so rows from an earlier run are not shown or exported
            ' again.
            _dsAC.Clear()
            InitdsAutoCount()
        Else
            Exit Sub
        End If


        mdUtil.mdWait(True)

        ' A branch filter applies only when gnBchid is 9999 and a branch other than -1 is chosen
        ' in sluBch. Otherwise records of every branch are read.
        If gnBchid = 9999 AndAlso Not sluBch.EditValue Is Nothing AndAlso sluBch.EditValue <> -1 Then
            szChr = " AND bchid=" & sluBch.EditValue
        End If

        ' Reads the records in the range, with dtTo moved one day on so the whole last day is
        ' included. Record type 2 is read in closing-date mode and type 1 otherwise. The added
        ' chrtrnFlag column starts at 0 and marks records already taken by a group.
        szChrCashier = szChrCashier & " SELECT *,0 as chrtrnFlag from TChrTrn where chrtrnType=" & If(_nCashierDateType = enumPostAccCashierDateType.ClosingDate, 2, 1) & szChr & " and chrtrnCreateTime between " & mdSQLDateTime(dtFrom, False) & " and " & mdSQLDateTime(dtTo.AddDays(1), False) & " order by chrtrnCreateTime"
        mdSqlComm.mdSQLFillData(szChrCashier, _dtChrTrn, Nothing)

        Dim nBchid As Integer

        ' Rows come in creation-time order, so each unflagged row starts a group of its branch's
        ' unflagged records, from its own time up to one day later. For branch 5 with records at
        ' 09:00 and 20:00 on one day and at 08:00 the next, the 09:00 row takes all three, and the
        ' other two rows are skipped.
        For i As Integer = 0 To _dtChrTrn.Rows.Count - 1
            Dim dsTemp As DataSet
            If _dtChrTrn(i).Item("chrtrnFlag") = 1 Then
                Continue For
            End If
            nBchid = _dtChrTrn(i)("bchid")
            ' The window includes row i itself, so a group holds at least that record.
            Dim drBatch As DataRow() = _dtChrTrn.Select("chrtrnCreateTime >= " & mdDBUtil.mdSQLDateTime(_dtChrTrn(i)("chrtrnCreateTime"), False) & " and chrtrnCreateTime < " & mdDBUtil.mdSQLDateTime(CDate(_dtChrTrn(i)("chrtrnCreateTime")).AddDays(1), False) & " and bchid=" & nBchid & " and chrtrnFlag=0")
            If drBatch.Length > 0 Then
                szChr = ""
                ' Joins the group's batch numbers into an OR condition, for example "chrtrnBatch=7
                ' OR chrtrnBatch=8".
                For iBatch As Integer = 0 To drBatch.Length - 1
                    If szChr <> "" Then
                        szChr = szChr & " OR "
                    End If
                    szChr += "chrtrnBatch=" & drBatch(iBatch)("chrtrnBatch")
                Next

                dsTemp = New DataSet

                Try
                    ' A specific key code value, or the eyewear start-up type, selects a separate
                    ' query template that is filled with only the branch and the batch condition.
                    If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                        szChr = String.Format(_szTransactionByBatchForAxis, nBchid, szChr)
                    Else
                        ' SQLAccount reads transaction types 1 and 7, and AutoCount reads only
                        ' type 1. With multiple cashiers, the SQLAccount query is also limited to
                        ' the calendar date of the group's first record.
                        If _nFormType = enumFormType.SQLAccount Then
                            If bMultiCashier Then
                                szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1 or trnhdrType=7", " AND CAST(chrtrnCreateTime as date)=" & mdDBUtil.mdSQLDateTime(_dtChrTrn(i)("chrtrnCreateTime"), False))
                            Else
                                szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1 or trnhdrType=7", "")
                            End If
                        Else
                            szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1", "")
                        End If

                    End If
                Catch ex As Exception
                    ' A formatting error ends the whole run, not just this group.
                    MsgBox(ex.Message)
                    GoTo EndGenerate
                End Try
                mdSqlComm.mdSQLFillData(szChr, dsTemp, Nothing)
                ' A result with exactly one table is not passed on, but the group is still flagged
                ' below.
                If dsTemp.Tables.Count <> 1 Then
                    If _nFormType = enumFormType.AutoCount Then
                        ' The time of the group's first record becomes the document date, so in
                        ' the example above all three records post under the first day.
                        GenDataForAutoCount(dsTemp, _dtChrTrn(i)("chrtrnCreateTime"), nBchid)
                    ElseIf _nFormType = enumFormType.SQLAccount Then
                        GenDataForSqlAccount(dsTemp, _dtChrTrn(i)("chrtrnCreateTime"), nBchid)
                    End If
                End If

                ' Flagging every record of the group makes the check at the top of the loop skip
                ' its later rows.
                For iBatch As Integer = 0 To drBatch.Length - 1
                    drBatch(iBatch)("chrtrnFlag") = 1
                Next

                dsTemp.Dispose()
            End If
        Next

        If _nFormType = enumFormType.AutoCount Then
            ' Binds the four grids to the tables filled by GenDataForAutoCount.
            gcARInvoice.DataSource = _dsAC.Tables("ARInvoice")
            gcARPayment.DataSource = _dsAC.Tables("ARPayment")
            gcCashBook.DataSource = _dsAC.Tables("CashBook")
            gcARCN.DataSource = _dsAC.Tables("ARCN")
        ElseIf _nFormType = enumFormType.SQLAccount Then
            ' For SQLAccount, customers and suppliers are generated after all groups, followed by
            ' invoices for the date range per branch.
            GenCustomerForSqlAccount()
            GenSupplierForSqlAccount()

            Try


                ' With gnBchid 9999, invoices are read for each TBchInfo row of that id, limited
                ' to the chosen branch when one is set. Otherwise only gnBchid's own invoices are
                ' read.
                If gnBchid = 9999 Then
                    Dim dtBch As New DataTable
                    If Not sluBch.EditValue Is Nothing AndAlso sluBch.EditValue <> -1 Then
                        szChr = " SELECT *  from TBchInfo where bchid=" & gnBchid & " AND bchinfoid=" & sluBch.EditValue
                    Else
                        szChr = " SELECT *  from TBchInfo where bchid=" & gnBchid
                    End If
                    mdSqlComm.mdSQLFillData(szChr, dtBch, Nothing)
                    For iBch As Integer = 0 To dtBch.Rows.Count - 1
                        szChr = String.Format(_szInvoiceByDate, dtBch(iBch)("bchinfoid"), mdDBUtil.mdSQLDateTime(dtFrom, False), mdDBUtil.mdSQLDateTime(dtTo.AddDays(1), False))
                        Dim dsTemp As New DataSet
                        mdSqlComm.mdSQLFillData(szChr, dsTemp, Nothing)

                        GenInvoiceForSqlAccount(dsTemp, dtBch(iBch)("bchinfoid"))
                    Next
                Else

                    szChr = String.Format(_szInvoiceByDate, gnBchid, mdDBUtil.mdSQLDateTime(dtFrom, False), mdDBUtil.mdSQLDateTime(dtTo.AddDays(1), False))
                    Dim dsBch As New DataSet
                    mdSqlComm.mdSQLFillData(szChr, dsBch, Nothing)

                    GenInvoiceForSqlAccount(dsBch, gnBchid)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                GoTo EndGenerate
            End Try

            GenInvMsg()

            Dim szSqlAccXmlPath As String = ""
            ' The wildcard is quoted so that a work folder path containing spaces stays one
            ' argument.
            szSqlAccXmlPath = """" & _szSQLWorkFolder & "\" & "*.xml" & """"
            If System.IO.File.Exists(_szSQLSavePath) Then
                System.IO.File.Delete(_szSQLSavePath)
            End If

            Try
                Dim startInfo As New ProcessStartInfo
                startInfo.UseShellExecute = False
                startInfo.WorkingDirectory = Application.StartupPath

                startInfo.FileName = strPKZipCExe
                ' The tool gets "-add", the quoted save path and the wildcard. WaitForExit keeps
                ' the work folder from being deleted below while the tool still reads the XML
                ' files.
                startInfo.Arguments = " -add """ & _szSQLSavePath & """ " & szSqlAccXmlPath
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                startInfo.CreateNoWindow = True

                Using p = Process.Start(startInfo)
                    p.WaitForExit()
                End Using
            Catch ex As Exception
                ' If the tool fails to start, the error is logged, the run ends, and the work
                ' folder is kept.
                mdExceptionHandler.mdLogException(ex, True, True, " Error Zip Xml File: ")
                GoTo EndGenerate
            End Try

            Try
                ' Errors while removing the folder are ignored so the completion message still
                ' shows.
                If System.IO.Directory.Exists(_szSQLWorkFolder) Then
                    System.IO.Directory.Delete(_szSQLWorkFolder, True)
                End If
            Catch ex As Exception
            End Try

            MsgBox(mdTools.mdGetLangString("Global", "GenerateCompleted", ""), MsgBoxStyle.Information)
        End If

        ' Reached only when no step jumped to EndGenerate.
        txtMsg.EditValue = _szMsg

EndGenerate:
        mdUtil.mdWait(False)

        If mdRegistry.mdRegGetLocalMachineString("showtestspeed", "0") = "1" Then
            MsgBox((Now - dtStart).TotalMinutes)
        End If
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        ' Only the AutoCount type exports here. The SQLAccount branch does nothing, because its
        ' zip file is written by btGenerate_Click.
        If _nFormType = enumFormType.AutoCount Then
            ExportToAutoCountXML()
        ElseIf _nFormType = enumFormType.SQLAccount Then

        End If
    End Sub

    ''' <summary>
    ''' Builds the AutoCount documents of one branch and day from the batch result sets (enumDsAC):
    ''' the cash sales invoice, one line per tax code plus rounding, with its receipt and knock-off;
    ''' a credit note per return, whose refunds are netted off the receipt; and cash book entries
    ''' for deposits received and refunded. Numbers are prefix, branch id and yyMMdd, so a rerun
    ''' of the same day updates the same documents (AddUpdate).
    ''' </summary>
    Private Sub GenDataForAutoCount(ByVal ds As DataSet, ByVal dDate As Date, ByVal nBchid As Integer)
        ' Only the first branch info row is used. Its debtor code, project number, sales account
        ' and deposit account feed every document of the day.
        Dim drBch As DataRow = ds.Tables(enumDsAC.BranchInfo)(0)
        ' The base number is the branch id followed by the yyMMdd of the date; branch 12 gives
        ' "12" plus six digits. The SO and OR prefixes, "CN", "DRC" and "DRF" are put in front of
        ' it.
        Dim szDocNo As String = nBchid.ToString & dDate.ToString("yyMMdd")
        Dim szAccNo As String = drBch("bchinfoDebtorCode").ToString
        ' A project number of "0" is treated as none.
        Dim szProjNo As String = If(drBch("bchinfoProjNo").ToString = "0", "", drBch("bchinfoProjNo").ToString)
        Dim szDesp As String = dDate.ToString("dd/MM/yyyy") & " " & szProjNo

        ' Payment method lines of the branch: 1 cash, 2 card, 3 deposit. Without all three the
        ' day is skipped.
        Dim szPymMth(3) As String
        ' Element 0 of szPymMth is unused, so indices match the type numbers. The check runs
        ' before any row is added, so a missing method leaves _dsAC unchanged for the day.
        For nType As Integer = 1 To 3
            Dim drs() As DataRow = _dtPymMth.Select("Bchid=" & nBchid & " and Type=" & nType)
            If drs.Length = 0 Then
                MsgBox("Cannot find " & Choose(nType, "Cash", "Card", "Deposit") & " Payment Method Acc No for " & nBchid, MsgBoxStyle.Exclamation)
                Return
            End If
            szPymMth(nType) = drs(0)("PymMth")
        Next

        Dim nPaymentHdrid As Integer = 0
        Try
            Dim dtSales As DataTable = ds.Tables(enumDsAC.TotalSalesbyDtl)
            If dtSales.Rows.Count > 0 Then
                ' The returned header id links the detail lines through ARInvoice_Id.
                Dim nInvid As Integer = AddACRow("ARInvoice", "DocNo", _szPrefixSO & szDocNo, "ImportAction", "AddUpdate", "DebtorCode", szAccNo, "DocDate", dDate,
                                                 "JournalType", "SALES", "DisplayTerm", "C.O.D.", "Description", "Cash Sales " & szDesp, "zAutoCountz_id", _nAutoCountId)
                For Each dr As DataRow In dtSales.Rows
                    AddACDetail(dr, "ARInvoice_Id", nInvid, drBch("bchinfoAccNo").ToString, "Cash Sales " & szDesp, szProjNo, False)
                Next
                ' Nonzero rounding becomes its own line on a fixed account, with the same value as
                ' taxable amount and as amount.
                If mdVal(ds.Tables(enumDsAC.TotalSalesbyHdr)(0)("TtlRounding")) <> 0 Then
                    AddACRow("Detail", "AccNo", "8134/000", "Description", "Rounding " & szDesp, "TaxableAmt", CDec(ds.Tables(enumDsAC.TotalSalesbyHdr)(0)("TtlRounding")),
                             "ProjNo", szProjNo, "Amount", CDec(ds.Tables(enumDsAC.TotalSalesbyHdr)(0)("TtlRounding")), "ARInvoice_Id", nInvid)
                End If

                ' The receipt uses the invoice's base number with the OR prefix.
                nPaymentHdrid = AddACRow("ARPayment", "DocNo", _szPrefixOR & szDocNo, "ImportAction", "AddUpdate", "DebtorCode", szAccNo, "Description", "SALES",
                                         "ProjNo", szProjNo, "DocDate", dDate, "CurrencyCode", "MYR", "zAutoCountz_id", _nAutoCountId)
                For Each dr As DataRow In ds.Tables(enumDsAC.TotalSalesPymByCash).Rows
                    ' Only positive cash and deposit totals get a line.
                    If mdVal(dr(0)) > 0 Then AddACRow("ARPaymentDetail", "PaymentMethod", szPymMth(1), "PaymentAmt", CDec(dr(0)), "ARPayment_Id", nPaymentHdrid)
                Next
                For Each dr As DataRow In ds.Tables(enumDsAC.TotalSalesPymByDeposit).Rows
                    If mdVal(dr(0)) > 0 Then AddACRow("ARPaymentDetail", "PaymentMethod", szPymMth(3), "PaymentAmt", CDec(dr(0)), "ARPayment_Id", nPaymentHdrid)
                Next
                ' Every other payment is its own line under the card method, its number as the
                ' cheque number.
                For Each dr As DataRow In ds.Tables(enumDsAC.TotalSalesPymByCard).Rows
                    AddACRow("ARPaymentDetail", "PaymentMethod", szPymMth(2), "PaymentAmt", CDec(dr("trnpymAmt")), "ChequeNo", dr("trnpymNo"), "ARPayment_Id", nPaymentHdrid)
                Next
                ' The knock-off applies the receipt's total, summed from the lines just added, to
                ' the invoice number.
                AddACRow("KnockOffDetail", "KnockOffDocNo", _szPrefixSO & szDocNo, "KnockOffDocType", "AR Invoice", "DiscountAmt", 0, "ARPayment_Id", nPaymentHdrid,
                         "Amount", mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid)))
            End If

            ' Returns: the amount is posted positive, whatever its sign in the source.
            Dim nCNid As Integer = 0
            For ndx As Integer = 0 To ds.Tables(enumDsAC.CNRecordbyHdr).Rows.Count - 1
                Dim drCN As DataRow = ds.Tables(enumDsAC.CNRecordbyHdr)(ndx)
                ' Credit notes are numbered from 1 in source order, so the day's second return
                ' gets "CN", the base number and "2". nCNid ends as the id of the last credit
                ' note, which carries the returns' knock-off below.
                nCNid = AddACRow("ARCN", "DocNo", "CN" & szDocNo & (ndx + 1), "ImportAction", "AddUpdate", "DebtorCode", szAccNo, "DocDate", dDate, "JournalType", "SALES",
                                 "CNType", "RETURN", "Description", "RETURN " & szDesp, "OurInvoiceNo", drCN("trnhdrRcpStr"), "Reason", drCN("trnhdrVoidReasonStr"), "zAutoCountz_id", _nAutoCountId)
                ' Lines of this return are matched by trnhdrid and made positive through bAbs.
                For Each dr As DataRow In ds.Tables(enumDsAC.CNRecordbyDtl).Select("trnhdrid=" & drCN("trnhdrid"))
                    AddACDetail(dr, "ARCN_Id", nCNid, drBch("bchinfoAccNo").ToString, "Return " & szDesp, szProjNo, True)
                Next
                If mdVal(drCN("trnhdrRounding")) <> 0 Then
                    AddACRow("Detail", "AccNo", "8134/000", "Description", "Rounding " & szDesp, "TaxableAmt", CDec(drCN("trnhdrRounding")), "ProjNo", szProjNo,
                             "Amount", CDec(drCN("trnhdrRounding")), "ARCN_Id", nCNid)
                End If
            Next

            ' Refunds come back negative and are netted off the day's receipt line of the same
            ' method (1 cash, 18 deposit, any other card). If one method refunds more than it took,
            ' the receipt stays as it is and no knock-off is written for the returns.
            Dim dtCNPym As DataTable = ds.Tables(enumDsAC.CNPayment)
            ' Netting runs only when at least one return was posted.
            If dtCNPym.Rows.Count > 0 AndAlso nCNid <> 0 Then
                ' Condition index i matches payment method type i + 1: 0 is cash, 1 card and 2
                ' deposit. aryNet starts at -1 so methods without refunds are skipped when lines
                ' are rewritten.
                Dim aryCond() As String = {"pymtypeid=1", "pymtypeid<>1 And pymtypeid<>18", "pymtypeid=18"}
                Dim aryNet() As Decimal = {-1, -1, -1}
                Dim decUsed As Decimal = 0
                Dim bOverRefund As Boolean = False
                For i As Integer = 0 To 2
                    ' Example: a cash receipt of 100 with cash refunds of -30 gives aryNet(0) = 70
                    ' and decUsed = -30, so the cash line becomes 70 and the knock-off 30. A cash
                    ' receipt of 20 with refunds of -30 gives -10, which sets bOverRefund and
                    ' leaves every line unchanged.
                    Dim decCN As Decimal = mdVal(dtCNPym.Compute("SUM(trnpymAmt)", aryCond(i)))
                    If decCN = 0 Then Continue For
                    aryNet(i) = mdVal(_dsAC.Tables("ARPaymentDetail").Compute("SUM(PaymentAmt)", "ARPayment_Id=" & nPaymentHdrid & " And PaymentMethod='" & szPymMth(i + 1) & "'")) + decCN
                    If aryNet(i) < 0 Then bOverRefund = True Else decUsed += decCN
                Next
                If Not bOverRefund Then
                    For i As Integer = 0 To 2
                        If aryNet(i) < 0 Then Continue For
                        ' The net amount is written into the first receipt line of that method.
                        _dsAC.Tables("ARPaymentDetail").Select("ARPayment_Id=" & nPaymentHdrid & " And PaymentMethod='" & szPymMth(i + 1) & "'")(0)("PaymentAmt") = aryNet(i)
                    Next
                    AddACRow("KnockOffDetail", "KnockOffDocNo", _szPrefixSO & szDocNo, "KnockOffDocType", "AR Invoice", "Amount", Math.Abs(decUsed), "DiscountAmt", 0, "ARCN_Id", nCNid)
                End If
            End If

            ' Deposits received and refunded go to the cash book, on the branch's deposit account.
            For Each nSet As Integer In New Integer() {enumDsAC.TotalDepositReceive, enumDsAC.TotalDepositRefund}
                ' Only the first cell of the set is read, and a total of zero or less adds no cash
                ' book entry.
                Dim decAmt As Decimal = mdVal(ds.Tables(nSet)(0)(0))
                If decAmt <= 0 Then Continue For
                Dim bRcv As Boolean = (nSet = enumDsAC.TotalDepositReceive)
                Dim szName As String = If(bRcv, "Deposit", "Deposit Refund")
                Dim nBookid As Integer = AddACRow("CashBook", "DocNo", If(bRcv, "DRC", "DRF") & szDocNo, "ImportAction", "AddUpdate", "DocDate", dDate,
                                                  "DocType", If(bRcv, "Cash Receipt", "Cash Payment"), "DealWith", szName & "-" & szProjNo, "CurrencyCode", "MYR",
                                                  "Description", szName & " " & szDesp, "zAutoCountz_id", _nAutoCountId)
                AddACRow("CashBookDetail", "AccNo", drBch("bchinfoDepositCode").ToString, "Description", szName & " " & szDesp, "ProjNo", szProjNo, "TaxType", "null",
                         "Amount", decAmt, "CashBook_Id", nBookid)
                ' The cash and card totals come from the two result sets right after the received
                ' or refunded total, so enumDsAC must keep them in that order.
                Dim decCash As Decimal = mdVal(ds.Tables(nSet + 1)(0)(0))
                Dim decCard As Decimal = mdVal(ds.Tables(nSet + 2)(0)(0))
                If decCash > 0 Then AddACRow("CashBookPaymentDetailInfo", "PaymentMethod", szPymMth(1), "PaymentAmt", decCash, "PaymentBy", "CASH", "CashBook_Id", nBookid)
                If decCard > 0 Then AddACRow("CashBookPaymentDetailInfo", "PaymentMethod", szPymMth(2), "PaymentAmt", decCard, "PaymentBy", "CARD", "CashBook_Id", nBookid)
            Next
        Catch ex As Exception
            ' After a logged error, rows already added for the day stay in _dsAC.
            mdExceptionHandler.mdLogException(ex, True, True, "GenDataForAutoCount")
        End Try
    End Sub

    ''' <summary>Adds a row of name and value pairs to an _dsAC table and gives back its id.</summary>
    Private Function AddACRow(ByVal szTable As String, ByVal ParamArray aryNameVal() As Object) As Integer
        Dim dr As DataRow = _dsAC.Tables(szTable).NewRow
        ' Arguments alternate between column name and value. A trailing name with no value is
        ' ignored, because the loop stops before the last odd item.
        For i As Integer = 0 To aryNameVal.Length - 2 Step 2
            dr(aryNameVal(i)) = aryNameVal(i + 1)
        Next
        _dsAC.Tables(szTable).Rows.Add(dr)
        ' The id is read after the row is added, from the column named after the table plus "_Id".
        ' Tables without such a column give 0.
        Return If(_dsAC.Tables(szTable).Columns.Contains(szTable & "_Id"), CInt(dr(szTable & "_Id")), 0)
    End Function

    ''' <summary>
    ''' Adds an invoice or credit note line for one tax group of the batch: the line amount with
    ''' service charge, tax taken out when prices include it, made positive for a return (bAbs).
    ''' </summary>
    Private Sub AddACDetail(ByVal drGrp As DataRow, ByVal szParentCol As String, ByVal nParentid As Integer, ByVal szAccNo As String,
                            ByVal szDesp As String, ByVal szProjNo As String, ByVal bAbs As Boolean)
        ' Groups with a zero line amount add no line.
        If mdVal(drGrp("TotalLineAmt")) = 0 Then Exit Sub
        Dim decTax As Decimal = Math.Round(CDec(mdVal(drGrp("TotalGSTAmt"))), 2, MidpointRounding.AwayFromZero)
        ' With tax-inclusive prices, TotalGSTLineAmt 105, service 0 and tax 5.004 give a tax of
        ' 5.00, decTotal 105.00 and decAmt 100.00. Without inclusive prices, decAmt equals
        ' decTotal. TaxableAmt takes decTotal and Amount takes decAmt.
        Dim decTotal As Decimal = Math.Round(CDec(mdVal(drGrp(If(gbTaxInclusive, "TotalGSTLineAmt", "TotalLineAmt"))) + mdVal(drGrp("TotalSvcAmt"))), 2, MidpointRounding.AwayFromZero)
        Dim decAmt As Decimal = decTotal - If(gbTaxInclusive, decTax, 0)
        ' Tax type and rate are set only when GST or SST is in use and the group has a tax code.
        ' Otherwise both are DBNull.
        Dim bTax As Boolean = (gbUseGST OrElse gbUseSST) AndAlso Not IsDBNull(drGrp("trndtlGSTCode"))
        AddACRow("Detail", "AccNo", szAccNo, "Description", szDesp, "ProjNo", szProjNo, szParentCol, nParentid,
                 "TaxableAmt", If(bAbs, Math.Abs(decTotal), decTotal), "Amount", If(bAbs, Math.Abs(decAmt), decAmt),
                 "TaxType", If(bTax, CObj(GetAutoCountGSTCode(drGrp("trndtlGSTCode").ToString, CDec(mdVal(drGrp("trndtlGSTPercent"))))), DBNull.Value),
                 "TaxRate", If(bTax, drGrp("trndtlGSTPercent"), DBNull.Value))
    End Sub
End Class
