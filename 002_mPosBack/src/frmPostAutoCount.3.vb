Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    Private Sub btGenerate_Click(sender As System.Object, e As System.EventArgs) Handles btGenerate.Click
        'generate data for autocount
        Dim dtStart As DateTime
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
        _szMsg = ""
        If _nFormType = enumFormType.SQLAccount Then
            If Not System.IO.Directory.Exists(_szSQLWorkFolder) Then
                System.IO.Directory.CreateDirectory(_szSQLWorkFolder)
            End If

            ' The zip tool is checked before asking for a save path, so the user is not prompted
            ' when zipping cannot run.
            strPKZipCExe = System.IO.Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName) & "\PKZIPC.exe"
            If Not IO.File.Exists(strPKZipCExe) Then
                MsgBox(mdTools.mdGetLangString("Global", "PKZIPCexeNotFound", "") & strPKZipCExe & "'", MsgBoxStyle.Critical)
                Exit Sub
            End If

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
            ' Earlier results are cleared so a second run does not append to the grids.
            _dsAC.Clear()
            InitdsAutoCount()
        Else
            Exit Sub
        End If


        mdUtil.mdWait(True)

        ' When gnBchid is 9999 and a branch other than -1 is picked, the shifts are limited to
        ' that branch.
        If gnBchid = 9999 AndAlso Not sluBch.EditValue Is Nothing AndAlso sluBch.EditValue <> -1 Then
            szChr = " AND bchid=" & sluBch.EditValue
        End If

        ' TChrTrn rows get a chrtrnFlag column set to 0 so the loop below can mark shifts it has
        ' already handled. chrtrnType 2 is used when posting by closing date, otherwise 1. The
        ' upper bound is dtTo plus one day so shifts created on the last chosen day are included.
        szChrCashier = szChrCashier & " SELECT *,0 as chrtrnFlag from TChrTrn where chrtrnType=" & If(_nCashierDateType = enumPostAccCashierDateType.ClosingDate, 2, 1) & szChr & " and chrtrnCreateTime between " & mdSQLDateTime(dtFrom, False) & " and " & mdSQLDateTime(dtTo.AddDays(1), False)
        mdSqlComm.mdSQLFillData(szChrCashier, _dtChrTrn, Nothing)

        Dim nBchid As Integer

        For i As Integer = 0 To _dtChrTrn.Rows.Count - 1
            Dim dsTemp As DataSet
            ' Skips rows already taken into an earlier group.
            If _dtChrTrn(i).Item("chrtrnFlag") = 1 Then
                Continue For
            End If
            nBchid = _dtChrTrn(i)("bchid")
            ' Groups every shift of the same branch created from this row's time up to 24 hours
            ' later. For example, a shift at 08:00 pulls in shifts up to 07:59:59 the next day,
            ' and they are posted together under this row's date.
            Dim drBatch As DataRow() = _dtChrTrn.Select("chrtrnCreateTime >= " & mdDBUtil.mdSQLDateTime(_dtChrTrn(i)("chrtrnCreateTime"), False) & " and chrtrnCreateTime < " & mdDBUtil.mdSQLDateTime(CDate(_dtChrTrn(i)("chrtrnCreateTime")).AddDays(1), False) & " and bchid=" & nBchid)
            If drBatch.Length > 0 Then
                szChr = ""
                For iBatch As Integer = 0 To drBatch.Length - 1
                    If szChr <> "" Then
                        szChr = szChr & " OR "
                    End If
                    ' Builds an OR list such as "chrtrnBatch=5 OR chrtrnBatch=6" for the
                    ' transaction query.
                    szChr += "chrtrnBatch=" & drBatch(iBatch)("chrtrnBatch")
                Next

                dsTemp = New DataSet

                Try
                    If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                        szChr = String.Format(_szTransactionByBatchForAxis, nBchid, szChr)
                    Else
                        If _nFormType = enumFormType.SQLAccount Then
                            If bMultiCashier Then
                                ' With multiple cashiers, transactions are also limited to the
                                ' calendar date of this shift.
                                szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1 or trnhdrType=7", " AND CAST(chrtrnCreateTime as date)=" & mdDBUtil.mdSQLDateTime(_dtChrTrn(i)("chrtrnCreateTime"), False))
                            Else
                                szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1 or trnhdrType=7", "")
                            End If
                        Else
                            ' AutoCount takes only trnhdrType 1, while SQL Account also takes type
                            ' 7.
                            szChr = String.Format(_szTransactionByBatch, nBchid, szChr, "trnhdrType=1", "")
                        End If

                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' Jumps to EndGenerate so the wait state is still cleared.
                    GoTo EndGenerate
                End Try
                mdSqlComm.mdSQLFillData(szChr, dsTemp, Nothing)
                ' A result with exactly one table produces no entries for this group.
                If dsTemp.Tables.Count <> 1 Then
                    If _nFormType = enumFormType.AutoCount Then
                        GenDataForAutoCount(dsTemp, _dtChrTrn(i)("chrtrnCreateTime"), nBchid)
                    ElseIf _nFormType = enumFormType.SQLAccount Then
                        GenDataForSqlAccount(dsTemp, _dtChrTrn(i)("chrtrnCreateTime"), nBchid)
                    End If
                End If

                For iBatch As Integer = 0 To drBatch.Length - 1
                    ' The group is marked only after its data is generated, so later rows in the
                    ' same window are skipped.
                    drBatch(iBatch)("chrtrnFlag") = 1
                Next

                dsTemp.Dispose()
            End If
        Next

        If _nFormType = enumFormType.AutoCount Then
            gcARInvoice.DataSource = _dsAC.Tables("ARInvoice")
            gcARPayment.DataSource = _dsAC.Tables("ARPayment")
            gcCashBook.DataSource = _dsAC.Tables("CashBook")
            gcARCN.DataSource = _dsAC.Tables("ARCN")
        ElseIf _nFormType = enumFormType.SQLAccount Then
            GenCustomerForSqlAccount()
            GenSupplierForSqlAccount()

            Try


                ' With gnBchid 9999, invoices are generated per TBchInfo row: only the picked
                ' branch, or all of them when none is picked.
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
                Exit Sub
            End Try

            GenInvMsg()

            Dim szSqlAccXmlPath As String = ""
            ' The quoted wildcard reaches the zip tool as one argument even if the folder path has
            ' spaces.
            szSqlAccXmlPath = """" & _szSQLWorkFolder & "\" & "*.xml" & """"
            ' The old archive is removed so -add does not merge this run's XML into it.
            If System.IO.File.Exists(_szSQLSavePath) Then
                System.IO.File.Delete(_szSQLSavePath)
            End If

            Try
                Dim startInfo As New ProcessStartInfo
                startInfo.UseShellExecute = False
                startInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName)

                startInfo.FileName = strPKZipCExe
                startInfo.Arguments = " -add """ & _szSQLSavePath & """ " & szSqlAccXmlPath
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                startInfo.CreateNoWindow = True

                Dim p = Process.Start(startInfo)
                ' Waits for zipping to finish before the work folder is deleted.
                p.WaitForExit()
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, " Error Zip Xml File: ")
                GoTo EndGenerate
            End Try

            ' Failure to delete the work folder is ignored, because the archive is already
            ' written.
            Try
                If System.IO.Directory.Exists(_szSQLWorkFolder) Then
                    System.IO.Directory.Delete(_szSQLWorkFolder, True)
                End If
            Catch ex As Exception
            End Try

            MsgBox(mdTools.mdGetLangString("Global", "GenerateCompleted", ""), MsgBoxStyle.Information)
        End If

        txtMsg.EditValue = _szMsg

EndGenerate:
        mdUtil.mdWait(False)

        ' A registry flag shows the elapsed minutes for timing runs.
        If mdRegistry.mdRegGetLocalMachineString("showtestspeed", "0") = "1" Then
            MsgBox((Now - dtStart).TotalMinutes)
        End If
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        If _nFormType = enumFormType.AutoCount Then
            ExportToAutoCountXML()
        ElseIf _nFormType = enumFormType.SQLAccount Then

        End If
    End Sub
End Class
