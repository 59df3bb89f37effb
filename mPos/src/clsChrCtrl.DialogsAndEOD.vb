' Handles the cashier drawer lifecycle and end-of-day work: opening cash and drawer movements,
' closing a drawer against a counted amount, and the end-of-day tasks (report export, close report
' printing, backup). DoOpenChr and DoCloseChr each call LoadInfo for this machine's cashier name
' before showing their dialog, then print reports only after the dialog returns OK. ExportEODtoPDF
' fills the szDailySales template, renders it to PDF and writes a one-line sales text file through
' WriteFileANSI. Several steps are switched by the key code from clsKeyCode and by local-machine
' registry values such as ByPassFinancialReport.
Imports System.IO
Imports System.Text

Partial Public Class clsChrCtrl
    ''' <summary>
    ''' SQL template whose {0} is replaced by a WHERE clause on VTrnHdr. A transaction created
    ''' before the time part of TCommon row 4's comDateTime counts toward the previous day; with
    ''' 04:00 stored, a sale at 02:30 on the 10th is grouped under the 9th. It returns two result
    ''' sets: daily sums by sales date, then one fixed name/address row.
    ''' </summary>
    Shared szDailySales As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

DECLARE @TimeShiftHour time
Set @TimeShiftHour=(SELECT CAST(comDateTime as time) FROM TCommon  where comid=4)

SELECT *, 
case when CAST(trnhdrCreateDate as time) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, trnhdrCreateDate)) else DATEADD(dd, 0, DATEDIFF(dd, 0, trnhdrCreateDate)) end as trnhdrSalesDate
INTO #temptable
FROM VTrnHdr
WHERE {0}

SELECT      trnhdrSalesDate, SUM(trnhdrTotalAmt) as trnhdrTotalAmt, SUM(trnhdrTaxFee) as trnhdrTaxFee, SUM(trnhdrServiceFee) as trnhdrServiceFee, 
            SUM(trnhdrRounding) as trnhdrRounding, SUM(trnhdrRoundAmt) as trnhdrRoundAmt
FROM        #temptable 
GROUP BY    trnhdrSalesDate
ORDER BY    trnhdrSalesDate
SELECT  'Example Outlet Store' as LotName, '1A-01' as Address

DROP TABLE #temptable; 

        ]]></a>.Value

    ''' <summary>
    ''' Each listed type gets its own amount label; any type not listed keeps the dialog's default
    ''' label.
    ''' </summary>
    Public Sub DoOpenChr(ByVal ChrType As mdConst.enumChrType)
        Call LoadInfo(clsCommon.GetCashierMachineName())
        Dim fOpenChr As New dlgChrOpen
        fOpenChr._nType = ChrType
        If ChrType = mdConst.enumChrType.TypeAdditionalCash Then
            fOpenChr.lbAmt.Text = mdTools.mdGetLangString("Global", "AdditionalCash")
        ElseIf ChrType = mdConst.enumChrType.TypeOpen Then
            fOpenChr.lbAmt.Text = mdTools.mdGetLangString("Global", "OpenCash")
        ElseIf ChrType = mdConst.enumChrType.TypeBankIn Then
            fOpenChr.lbAmt.Text = mdTools.mdGetLangString("Global", "Skim")
        ElseIf ChrType = mdConst.enumChrType.TypeExpenses Then
            fOpenChr.lbAmt.Text = mdTools.mdGetLangString("Global", "Expenses")
        ElseIf ChrType = mdConst.enumChrType.TypePendingClose Then
            fOpenChr.lbAmt.Text = mdTools.mdGetLangString("Global", "OpenSecondCash")
        ElseIf ChrType = mdConst.enumChrType.TypeClose Then
            ' A close is not handled here, so no dialog is shown and nothing is printed.
            Exit Sub
        End If
        fOpenChr._cChrCtrl = Me
        ' The dialog gets this controller so it can use it while the amount is entered; printing
        ' only follows an OK result.
        If fOpenChr.ShowDialog(_fParent) = Windows.Forms.DialogResult.OK Then
            'print none targeted item according to Outlet
            clsPrintDoc.PrintEmpty()
            Dim freeType As mdConst.enumChrType = ChrType
            ' A pending close (second cash) is printed with the Open report layout.
            If ChrType = mdConst.enumChrType.TypePendingClose Then
                freeType = mdConst.enumChrType.TypeOpen
            End If

            'no cashier report on open for keycode pKhG54, eyewear or when ByPassFinancialReport = 1
            If clsKeyCode.GetKeyCode() <> "pKhG54" AndAlso
                mdConst.gStartUpType <> mdConst.enumStartUpType.POS_Eyewear AndAlso
                mdRegistry.mdRegGetLocalMachineString("ByPassFinancialReport", "0") = "0" Then
                ' Skipped for one specific key code, for the eyewear start-up type, or when the
                ' registry bypass is set.
                Me.PrintCashier(_nBatchNo, freeType, clsCommon.GetCashierMachineName())
            End If

        End If
    End Sub
    'return value indicate cashier form use to know 
    'cashier already close fully (without exit button)
    Public Function DoCloseChr(ByVal bEOD As Boolean, ByVal bCloseFirstCash As Boolean) As Boolean
        Call LoadInfo(clsCommon.GetCashierMachineName())
        Dim fOrder_CashCount As New dlgOrder_CashCount
        Dim decAmt As Decimal
        Dim fChrSumClose As New dlgChrSumClose
        Dim bClearCashier As Boolean

        decAmt = 0

        Dim szSQL As String = ""
        Dim odstCash As New DataSet

        Dim szMachineName As String = mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName())

        szSQL &= " Declare @trhhdridStart int" & vbCrLf
        szSQL &= " Declare @trhhdridEnd int" & vbCrLf
        szSQL &= " Declare @TotalSales money" & vbCrLf
        szSQL &= " Declare @TotalOpenCash money" & vbCrLf
        szSQL &= " Declare @TotalExpenses money" & vbCrLf
        szSQL &= " Declare @chrtrnBatch int" & vbCrLf

        ' When closing the first cash, the range runs from the type 1 row to the pending-close row
        ' in the pending-close batch; otherwise it runs from the type 1 row of the current batch
        ' up to _trnhdrid.
        If bCloseFirstCash Then
            szSQL &= " SET @chrtrnBatch = (select chrtrnBatch from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=" & mdConst.enumChrType.TypePendingClose & ") " & vbCrLf
            szSQL &= " SET @trhhdridStart = (select chrtrnLasttrnhdrid from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=1 and chrtrnBatch=@chrtrnBatch) " & vbCrLf
            szSQL &= " SET @trhhdridEnd = (select chrtrnLasttrnhdrid from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=" & mdConst.enumChrType.TypePendingClose & " and chrtrnBatch=@chrtrnBatch) " & vbCrLf
        Else
            szSQL &= " SET @chrtrnBatch = (" & _nBatchNo & ") " & vbCrLf
            szSQL &= " SET @trhhdridStart = (select chrtrnLasttrnhdrid from VChrTrn where MachineName=N'" & szMachineName & "' and chrtrnType=1 and chrtrnBatch=@chrtrnBatch) " & vbCrLf
            szSQL &= " SET @trhhdridEnd = (" & _trnhdrid & ") " & vbCrLf
        End If

        ' First result set: its comInt32 decides whether the expected cash fields are shown.
        szSQL &= " select comInt32 from TCommon where comid=" & 97 & vbCrLf
        ' Only payments of type 1 inside the transaction range count, and headers of type 4 and 8
        ' are left out.
        szSQL &= " SET @TotalSales = IsNull((select SUM(trnpymAmt) from VTrnPym where MachineName=N'" & szMachineName & "' and trnpymType=" & 1 & " and trnhdrid > @trhhdridStart and trnhdrid <= @trhhdridEnd and trnhdrType<>4 and trnhdrType<>8),0) " & vbCrLf
        szSQL &= " SET @TotalOpenCash = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & mdConst.enumChrType.TypeOpen & " Or chrtrnType=" & mdConst.enumChrType.TypeAdditionalCash & ") and chrtrnBatch=@chrtrnBatch),0)" & vbCrLf
        szSQL &= " SET @TotalExpenses = IsNull((select SUM(chrtrnAmount) from VChrTrn where MachineName=N'" & szMachineName & "' and (chrtrnType=" & mdConst.enumChrType.TypeExpenses & " Or chrtrnType=" & mdConst.enumChrType.TypeBankIn & ") and chrtrnBatch=@chrtrnBatch),0)" & vbCrLf
        ' Second result set: the expected drawer total, e.g. sales 500 plus open cash 100 plus
        ' expenses 0 gives 600.
        szSQL &= " select @TotalSales + @TotalOpenCash + @TotalExpenses" & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, odstCash)
        ' When TCommon row 97 holds 0, the expected and received cash fields are hidden, though
        ' the total is still filled in below.
        If odstCash.Tables(0).Rows.Count > 0 AndAlso odstCash.Tables(0)(0)(0) = 0 Then
            fOrder_CashCount.lbTtlCash.Visible = False
            fOrder_CashCount.txtTtlCash.Visible = False
            fOrder_CashCount.lbCashRcv.Visible = False
            fOrder_CashCount.txtCashRcv.Visible = False
        End If
        fOrder_CashCount.txtTtlCash.Text = Format(odstCash.Tables(1)(0)(0), "#,##0.00;-#,##0.00")
        fOrder_CashCount._bCloseFirstCash = bCloseFirstCash
        fOrder_CashCount._bWarningMsg = True
        bClearCashier = False
        If fOrder_CashCount.ShowDialog(_fParent) = Windows.Forms.DialogResult.OK Then
            If Not bEOD Then
                clsPrintDoc.PrintEmpty()
            End If

            ' Reports and the summary follow only when the save succeeds; a failed save leaves
            ' bClearCashier False.
            If SaveCloseChr(_fParent, fOrder_CashCount._decAmt, "", fOrder_CashCount._lstCashCount, mdConst.enumChrType.TypeClose, bEOD) Then
                decAmt = fOrder_CashCount._decAmt
                If (mdRegistry.mdRegGetLocalMachineString("ByPassFinancialReport", "0") = "0") Then

                    Call PrintCashier_Close(_nWorkBatchNo, False)
                End If

                Dim szMsg As String = ""
                ' For this key code the summary message stays empty.
                If clsKeyCode.GetKeyCode() = "K3yHt6" Then
                Else
                    szMsg &= mdTools.mdGetLangString("Global", "TotalSales") & _decTrnAmt.ToString("#,##0.00;-#,##0.00") & vbNewLine
                    szMsg &= mdTools.mdGetLangString("Global", "TotalInDrawer") & decAmt.ToString("#,##0.00;-#,##0.00") & vbNewLine
                    szMsg &= mdTools.mdGetLangString("Global", "TotalDrawerTransaction") & _decChrAmt.ToString("#,##0.00;-#,##0.00") & vbNewLine
                    ' Difference is counted cash minus transaction and drawer amounts, e.g. 620 −
                    ' 500 − 100 = 20.
                    szMsg &= mdTools.mdGetLangString("Global", "TotalDifferent") & (decAmt - _decTrnAmt - _decChrAmt).ToString("#,##0.00;-#,##0.00") & vbNewLine

                    If clsKeyCode.GetKeyCode() = "ChkE46" Then
                        Dim szNum As String
                        Dim szPath As String
                        Dim szTenantCode As String

                        szPath = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
                        ' The upload line is appended only when a tenant code file exists in the
                        ' registry work folder.
                        If File.Exists(szPath & "\TenantLocationCode.txt") Then
                            szTenantCode = System.IO.File.ReadAllText(szPath & "\TenantLocationCode.txt")
                            szNum = szTenantCode & "," & Now.ToString("dd/MM/yyyy") & "," & _decTrnAmt.ToString("#,##0.00;-#,##0.00")
                            File.AppendAllText("C:\ZALSAVIKSales\Upload\" & szTenantCode & "_" & Now.ToString("yyyyMMdd") & "_A.txt", szNum)
                        End If
                    End If

                End If
                fChrSumClose.lbMsg.Text = szMsg

                fChrSumClose.ShowDialog(_fParent)
                bClearCashier = True
            End If

        End If

        Return bClearCashier
    End Function

    ''' <summary>
    ''' The WHERE clause keeps today's shifted-day sales and pending sales only.
    ''' </summary>
    Public Shared Sub ExportEODtoPDF()
        Dim dsDailySale As DataSet
        Dim szSQL As String
        Dim szWhere As String

        dsDailySale = New DataSet
        szSQL = ""
        szWhere = ""

        szWhere &= "trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(Today, Now)
        szWhere &= " AND (trnhdrType=" & mdConst.enumTrnType.TypeSales & " OR trnhdrType=" & mdConst.enumTrnType.TypePendingSales & ") "
        szSQL = String.Format(szDailySales, szWhere)
        mdSqlComm.mdSQLFillData(szSQL, dsDailySale)

        Dim szPdfName As String = "C:\Paradigmsales\1A0101_" & Now.ToString("ddMMyyyy") & "_ZRPT.pdf"
        Dim szTextName As String = "C:\Paradigmsales\1A0101_" & Now.ToString("ddMMyyyy") & "_A.txt"

        Dim decNetSales As Decimal
        Dim FullText As String

        Try
            Dim fPrint As New clsPrintDevRpt
            If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
                ' With xmlDesign set to 1 the report designer is opened before the PDF is
                ' rendered.
                Call fPrint.DevReportDesign(Nothing, dsDailySale, clsXmlSto.enumXmlStoType.TypeRptDailySalesForParadigmMall)
            End If
            Call fPrint.DevReportPrintToPdf(Nothing, szPdfName, dsDailySale, clsXmlSto.enumXmlStoType.TypeRptDailySalesForParadigmMall)

            ' Only the first grouped row is read, which is the earliest sales date because the
            ' template orders by date; with no sales the amount is 0.
            If dsDailySale.Tables(0).Rows.Count = 0 Then
                decNetSales = 0
            Else
                decNetSales = mdUtil.mdVal(dsDailySale.Tables(0)(0)("trnhdrRoundAmt"))
            End If


            ' Index => Location Code, DateTime, Sales, 
            FullText = "1A0101," & Now.ToString("ddMMyyyy") & "," & decNetSales.ToString("0.00")

            WriteFileANSI(szTextName, FullText)

        Catch ex As Exception
            ' Any failure in rendering or writing is only logged, so end of day carries on.
            Call clsCommon.LogException("Export To PDF Error - ", ex)
        End Try

    End Sub

    Private Shared Sub ShowMsg(ByVal fParent As Object, ByVal szMsg As String)
        dlgMsgBox.ShowMsg(fParent, szMsg, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' dsData must hold at least two tables with a row each, whose first cells are passed to the
    ''' close report.
    ''' </summary>
    Private Shared Sub DoEODTasks(ByVal dsData As DataSet)
        If clsKeyCode.GetKeyCode() = "Hke6D" Then
            ExportEODtoPDF()
        End If

        If mdRegistry.mdRegGetLocalMachineString("ByPassFinancialReport", "0") = "0" Then
            PrintCashier_CloseEOD(dsData.Tables(0).Rows(0)(0), dsData.Tables(1).Rows(0)(0))
        End If

        ' Auto backup if exist
        If mdRegistry.mdRegGetLocalMachineString("ByPassEodBackup", "0") = "0" Then

            ' The folder defaults to the temp folder; a trailing backslash is added so file names
            ' can be appended.
            Dim szAutoBackupFolder As String = mdRegistry.mdRegGetLocalMachineString("AutoBackupFolder", clsCommon.GetTmpFolder)
            If szAutoBackupFolder <> "" AndAlso Not szAutoBackupFolder.EndsWith("\") Then
                szAutoBackupFolder &= "\"
            End If
            ' Backup, duplicate copy and reindex run only on the server machine.
            If szAutoBackupFolder <> "" AndAlso clsCommon.IsServer() Then
                ' The label only serves as the control argument DuplicateBackupFile requires; it
                ' is never shown.
                Dim labelControl As New Label
                clsSQLBackupRestore.DoBackup("", szAutoBackupFolder)
                clsCommon.DuplicateBackupFile(szAutoBackupFolder, labelControl)
                clsCommon.ReindexDatabase(False)
            End If

        End If
    End Sub

    Private Sub PrintEODReport(ByVal nBatchNo As Integer)
        Dim cAxis As New clsAxis
        ' Delegates to clsAxis with the current branch id from mdConst.gnBchid.
        cAxis.PrintEODReport(_fParent, nBatchNo, mdConst.gnBchid, False)
    End Sub

    Private Shared Sub WriteFileANSI(ByVal szFilename As String, ByVal szSourceString As String)
        Dim ascii As ASCIIEncoding
        Dim FileInByteArray() As Byte
        Dim filestr As FileStream

        ascii = New System.Text.ASCIIEncoding
        ' ASCII GetBytes already replaces any non-ASCII character with "?", so the conversion
        ' passes those bytes through unchanged.
        FileInByteArray = Text.Encoding.Convert(Text.Encoding.UTF8, Text.Encoding.ASCII, ascii.GetBytes(szSourceString))

        Try
            If File.Exists(szFilename) Then
                ' Attributes are reset first because a read-only file cannot be deleted.
                File.SetAttributes(szFilename, FileAttributes.Normal)
                File.Delete(szFilename)
            End If

            filestr = File.OpenWrite(szFilename)

            filestr.Write(FileInByteArray, 0, FileInByteArray.Length)
            filestr.Close()
        Catch ex As Exception
            ' Write errors are logged with the same prefix as the PDF export.
            Call clsCommon.LogException("Export To PDF Error - ", ex)
        End Try
    End Sub
End Class
