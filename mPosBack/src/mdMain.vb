' Starts the back-office program. Main reads the command line and allows a second copy only for
' background task switches or when the RunMultipleProcess registry value is not "0". It sets the
' screen, culture, font and exception-handling globals. A recognised task switch then runs one
' dialog or job and returns, while flag switches only set globals and let startup go on. Otherwise
' the database connection is tested, and DoMainOrder syncs control rows, checks the program type
' and version, applies schema updates, logs the user in and runs frmMain; the kitchen and
' time-attendance paths make the same working-folder and screen checks before running their own
' forms.
Option Explicit On

Module mdMain
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Long) As Long


    ''' <summary>
    ''' Holds whichever form the current startup path passes to Application.Run; DoMainOrder waits
    ''' two seconds before building a new one when this is already set.
    ''' </summary>
    Public fMain As Form = Nothing
    Public _gcVFD As clsVFD = Nothing ' the customer display, which the POS opens; the back office has none (001's dlgAxisDeposit reads it)
    Public _fOrder_Retail, _fOrder_RtlTouch As Object ' the POS sale screens; the back office has none (001's dlgOrder_RptTransList reads them)

    ''' <summary>
    ''' WinForms dialogs need the single-threaded apartment. Main handles one task per process: the
    ''' first task switch among the arguments decides the run, and the return of that task ends the
    ''' program.
    ''' </summary>
    <STAThread()>
    Sub Main()
        Dim cmdArgs() As String = Environment.GetCommandLineArgs()

        ' The single-instance rule is skipped for the scheduled or background switches listed
        ' here, so they can run beside an open copy. Every other run, with or without arguments,
        ' exits quietly when another process of the same name exists and the RunMultipleProcess
        ' registry value is "0".
        If cmdArgs.Length > 1 Then
            If cmdArgs(1).ToLower <> "-runbackup" AndAlso _
            cmdArgs(1).ToLower <> "-runrestore" AndAlso _
            cmdArgs(1).ToLower <> "-autosync" AndAlso _
            cmdArgs(1).ToLower <> "-autogencustpoint" AndAlso _
            Not cmdArgs(1).ToLower.StartsWith("-uploaddbtocloud") AndAlso _
            Not cmdArgs(1).ToLower.StartsWith("-bguploaddbtocloud") AndAlso _
            Not cmdArgs(1).ToLower.StartsWith("-schedulebackup") Then

                If System.Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                    If mdRegGetLocalMachineString("RunMultipleProcess", "0") = "0" Then
                        Exit Sub
                    End If
                End If
            End If
        Else
            If System.Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                If mdRegGetLocalMachineString("RunMultipleProcess", "0") = "0" Then
                    Exit Sub
                End If
            End If
        End If

        ' Remembers where the cursor was at launch: gnScreenPos is 0 when that point lies on the
        ' primary screen and 1 when it is on any other monitor.
        gptScreenPoint = Cursor.Position
        Dim scrCurrent As Screen = Screen.FromPoint(gptScreenPoint)
        If scrCurrent.Equals(Screen.PrimaryScreen) Then
            gnScreenPos = 0
        Else
            gnScreenPos = 1
        End If

        ' Registered before any form is created, so exceptions raised on the UI thread reach this
        ' handler for every startup path below.
        Dim handler As New clsExceptionHandler()
        AddHandler Application.ThreadException, AddressOf handler.OnThreadException

        ' Regional and culture settings are applied before registry values are read, so the font
        ' size string is parsed by mdVal under the culture just set.
        mdTools.mdSetRegional()
        mdTools.mdSetCulture()
        gszFontName = mdRegGetLocalMachineString("FontName", "Arial")
        gnOrderListFontSize = mdVal(mdRegGetLocalMachineString("OrderListFontSize", "10"))

        '======================================================
        gbFingetPnt = CBool(If(mdRegGetLocalMachineString("FingerPrintDevice", "0") = "0", False, True))

        Dim nSleep As Integer = 1

        If cmdArgs.Length > 1 Then
            ' Arguments are scanned in order. A task switch runs and returns at once, so "-debug"
            ' only takes effect when it comes earlier, and switches after a task are never seen.
            For i As Integer = 1 To cmdArgs.Length - 1
                If cmdArgs(i) = "-debug" Then
                    gbDebug = True
                End If

                ' The value after -folder has the form code|excludedFile. Giving -folder also
                ' clears bDisableParent, and the number after -owner is parsed as a Long and
                ' becomes the owner window handle passed to Backup.
                If cmdArgs(i).ToLower = "-runbackup" Then
                    Dim szFolder As String = ""
                    Dim szSyncMchtCode As String = ""
                    Dim szExcludeBkupFile As String = ""
                    Dim lpOwnerHandle As IntPtr = 0
                    Dim bDisableParent As Boolean = True

                    ' y is advanced past each switch's value inside the loop, so that value is not
                    ' tested as a switch itself.
                    For y As Integer = i + 1 To cmdArgs.Length - 1
                        If cmdArgs(y).ToLower = "-folder" Then
                            y += 1
                            szFolder = cmdArgs(y)
                            bDisableParent = False
                        ElseIf cmdArgs(y).ToLower = "-owner" Then
                            y += 1
                            lpOwnerHandle = CType(Long.Parse(cmdArgs(y)), IntPtr)
                        End If
                    Next

                    ' Quotes of both kinds are stripped so a quoted value such as "M01|old.rbak"
                    ' splits cleanly.
                    szFolder = szFolder.Replace("""", "")
                    szFolder = szFolder.Replace("'", "")

                    Dim sqlbr As New clsSQLBackupRestore()
                    If szFolder <> "" Then
                        ' For M01|old.rbak the merchant code is M01 and the excluded file
                        ' old.rbak; a value without a pipe is only the code, and three or more
                        ' parts leave both empty.
                        Dim arrFolder() As String = szFolder.Split("|")
                        If arrFolder.Length = 1 Then
                            szSyncMchtCode = arrFolder(0)
                        ElseIf arrFolder.Length = 2 Then
                            szSyncMchtCode = arrFolder(0)
                            szExcludeBkupFile = arrFolder(1)
                        End If
                    End If

                    sqlbr.Backup(szSyncMchtCode, lpOwnerHandle, bDisableParent, szExcludeBkupFile)
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-backup" Then
                    ' Needs exactly the executable, "-backup" and a folder, so the folder is read
                    ' from position 2 rather than after i; any other count shows the usage list
                    ' instead.
                    If cmdArgs.Length <> 3 Then
                        ShowCmdMsg()
                        Exit Sub
                    End If

                    Dim szFolder As String = ""
                    szFolder = cmdArgs(2)
                    clsSQLBackupRestore.DoBackup("", szFolder, "")
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-restore" Then
                    clsSQLBackupRestore.StartupRestore("", "")
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-runrestore" Then
                    Dim szFolder As String = ""
                    Dim szExcludeBkupFile As String = ""
                    Dim bStartRestoreFromFTP As Boolean = True

                    ' Parsed like -runbackup, but the first part is the restore folder; giving
                    ' -folder at all turns bStartRestoreFromFTP off.
                    For y As Integer = i + 1 To cmdArgs.Length - 1
                        If cmdArgs(y).ToLower = "-folder" Then
                            y += 1
                            Dim szArrTmp As String

                            szArrTmp = cmdArgs(y)
                            szArrTmp = szArrTmp.Replace("""", "")
                            szArrTmp = szArrTmp.Replace("'", "")

                            If szArrTmp <> "" Then
                                Dim arrFolder() As String = szArrTmp.Split("|")
                                If arrFolder.Length = 1 Then
                                    szFolder = arrFolder(0)
                                ElseIf arrFolder.Length = 2 Then
                                    szFolder = arrFolder(0)
                                    szExcludeBkupFile = arrFolder(1)
                                End If
                            End If

                            bStartRestoreFromFTP = False
                        End If
                    Next

                    Dim sqlbr As New clsSQLBackupRestore()
                    sqlbr.Restore(szFolder, szExcludeBkupFile, bStartRestoreFromFTP)
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-timeatt" Then
                    DoMainTimeAtt()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-kitchen" Then
                    DoMainKitchen()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-import" Then
                    ' Import, customer import and customer editing first load the branch globals
                    ' from TCompany, since their dialogs run without the usual startup.
                    GetBchID()
                    Import()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-importcustomer" Then
                    GetBchID()
                    Dim dlg As New dlgImportCustomer
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-editcustomer" Then
                    GetBchID()
                    Dim dlg As New dlgImportCustomer
                    dlg._ImportType = dlgImportCustomer.enumImportType.EditInfo
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-gencode" Then
                    Dim dlg As New dlgGenCode
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-autosync" Then
                    DoAutoSync()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-schedulebackup") Then
                    dlgSendLogFile.SendLogToFTP()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-uploaddbtocloud:") Then
                    ' 17 is the length of "-uploaddbtocloud:", so the rest of the argument, with
                    ' its case kept, is the merchant code; the prefix test itself ignores case.
                    Dim szMerchantCode As String = cmdArgs(i).Substring(17, cmdArgs(i).Length - 17)
                    Dim dlg As New dlgUploadDbToCloud()
                    dlg._szMerchantCode = szMerchantCode
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-bguploaddbtocloud:") Then
                    ' Uses the 19-character prefix the same way, but Application.Run makes the
                    ' dialog the main form with its own message loop instead of a modal dialog.
                    Dim szMerchantCode As String = cmdArgs(i).Substring(19, cmdArgs(i).Length - 19)
                    Dim dlg As New dlgUploadDbToCloud()
                    dlg._szMerchantCode = szMerchantCode
                    Application.Run(dlg)
                    Exit Sub
                End If

                '-----------Below need to b 1 last cmds if want to run 2 tasks---------------------------------
                If cmdArgs(i).ToLower.StartsWith("-user:") Then
                    ' Keeps the text after the 6-character "-user:" prefix as the initial user
                    ' name.
                    gszInitUsrName = cmdArgs(i).Substring(6, cmdArgs(i).Length - 6)
                End If

                If cmdArgs(i).ToLower.StartsWith("-userid:") Then
                    ' The text after the 8-character prefix is the user id. TypeMain makes
                    ' DoMainOrder skip the version check, log this id in without the dialog and
                    ' start mPos again when the main form closes.
                    gszInitUsrid = cmdArgs(i).Substring(8, cmdArgs(i).Length - 8)
                    gLoginType = enumLoginType.TypeMain
                End If

                If cmdArgs(i).ToLower.StartsWith("-autotakeaway") Then
                    gbAutoTakeAway = True
                End If

                If cmdArgs(i).ToLower.StartsWith("-dbname:") Then
                    ' The whole argument, prefix included, is kept so it can be passed on
                    ' unchanged when mPos is started again; the database name is the text after
                    ' its 8 characters.
                    gszProgramArgs = cmdArgs(i)
                    gszDBName = cmdArgs(i).Substring(8, cmdArgs(i).Length - 8)
                End If

                If cmdArgs(i).ToLower.StartsWith("-transadj") Then
                    ' The module type is set first because the permission test reads gModuleType.
                    ' Only the exact "-transadj1" needs the Adjustment bit; other switches
                    ' starting with -transadj open the dialog without that test.
                    clsPkgCtrl.SetModuleStartupType()
                    If cmdArgs(i).ToLower = "-transadj1" Then
                        If (gModuleType And enumModuleType.Adjustment) = 0 Then
                            MsgBox("No Permission to Access.", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If
                    Dim dlg = New dlgTransAdj
                    dlg.ShowInTaskbar = True
                    dlg.ShowDialog()
                    Exit Sub
                End If

                If cmdArgs(i).ToLower.StartsWith("-defaultplu") Then
                    ' Records which of these two switches was given, 1 or 2.
                    gbOrderDefault_NonPLUBarcode = 1
                ElseIf cmdArgs(i).ToLower.StartsWith("-defaultbarcode") Then
                    gbOrderDefault_NonPLUBarcode = 2
                ElseIf cmdArgs(i).ToLower.StartsWith("-startup") Then
                    nSleep = 3000
                ElseIf cmdArgs(i).ToLower.StartsWith("-hqmode") Then
                    gbRunHQMode = True
                ElseIf cmdArgs(i).ToLower.StartsWith("-branchstockadj") Then
                    ' Branch stock adjustment opens only when the company row's bchid is 9999; for
                    ' any other branch the run ends silently.
                    gbRunHQMode = True
                    GetBchID()
                    If gnBchid <> 9999 Then
                        Exit Sub
                    End If
                    Dim dlg As New dlgStoBchStockTrans
                    dlg._bRcv = False
                    dlg._stoisshdrRefDocNo = ""
                    dlg._bStockAdj = True
                    dlg.StartPosition = FormStartPosition.CenterScreen

                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-showhiddensetting") Then
                    GetBchID()
                    Dim dlg As New dlgAdvSetting
                    dlg._bShowHiddenSetting = True
                    dlg.StartPosition = FormStartPosition.CenterScreen

                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-sqlupdate") Then
                    GetBchID()

                    Dim dlg As New frmSQLQuery
                    dlg.StartPosition = FormStartPosition.CenterScreen
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-newdb") Then
                    ' Opens the module dialog in generate-and-check mode; only an OK result shows
                    ' the success message.
                    Dim dlg As New dlgProgramModule()
                    dlg._bGenNewDB = True
                    dlg._bCheckDB = True
                    dlg.StartPosition = FormStartPosition.CenterScreen
                    If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If

                    MsgBox("Database Generate Successful. Please run mPos to update.", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-autogencustpoint") Then
                    ' The automatic form runs the point dialog as the main form with _bIsAutoRun
                    ' set, while -gencustpoint shows it modally.
                    Dim dlg As New dlgCustPoint_GivePoint()
                    dlg._bIsAutoRun = True
                    dlg.StartPosition = FormStartPosition.CenterScreen
                    Application.Run(dlg)
                    Exit Sub
                ElseIf cmdArgs(i).ToLower.StartsWith("-gencustpoint") Then
                    Dim dlg As New dlgCustPoint_GivePoint()
                    dlg.StartPosition = FormStartPosition.CenterScreen
                    dlg.ShowDialog()
                    Exit Sub
                ElseIf cmdArgs(i).ToLower = "-exportxmlsto" Then
                    Dim szSavePath As String = "F:\Projects\Cynerel\vb\Cynerel\mPosBack\XmlSto.xml"
                    clsXmlSto.ExportXmlSto(szSavePath)
                    Exit Sub
                End If
            Next
        End If

        ' Reached only when no task ended the run. A failed connection always ends startup, but a
        ' non-HQ server first offers to create a missing database.
        Using oSCB As clsSQLConn = New clsSQLConn(mdGetSQLConnectString)
            If Not oSCB.IsConnOK(True) Then
                If gbRunHQMode Then
                    MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
                Else
                    If clsCommon.IsServer Then
                        Dim retVal As Object = GenerateNewDatabase()
                        If retVal = True Then
                            MsgBox("Database Generate Successful. Please run mPos to update.", MsgBoxStyle.Information)
                        End If
                    Else
                        MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
                    End If

                End If
                Exit Sub
            End If
        End Using

        ' The module type is set before DoMainOrder because its sync-control step tests
        ' gModuleType bits.
        Call clsPkgCtrl.SetModuleStartupType()
        Call DoMainOrder()
    End Sub

    ''' <summary>
    ''' In sync-member mode the sync runs regardless; otherwise it needs a branch id or a merchant
    ''' code. The dialog then runs hidden and minimised as the program's message loop, so the
    ''' process lasts as long as the sync.
    ''' </summary>
    Private Sub DoAutoSync()
        clsPkgCtrl.SetModuleStartupType()
        If mdUseSyncMember() Then

        ElseIf gnBchid = 0 AndAlso gszSyncMchtCode = "" Then
            Exit Sub
        End If

        Dim dlg As New dlgDBDataSync()
        dlg._bIsHide = True
        If mdUseSyncMember() Then
            dlg._bIsSyncMemberOnly = True
        Else
            dlg._bIsSyncMemberOnly = False
        End If
        dlg.WindowState = FormWindowState.Minimized
        Application.Run(dlg)
    End Sub

    ''' <summary>
    ''' Backs up the database to a temp file, waits for the backup, uploads it and asks the HQ web
    ''' service to restore it, logging each failure to LogUploadCloud.txt. For merchant M01 the
    ''' backup is mPos_M01_SyncDB.rbak and the status file temp\bl_mPos_M01_SyncDB.tmp.
    ''' </summary>
    Private Sub DoUploadDbToCloud(ByVal szMerchantCode As String)
        Dim dtStartTime As DateTime = DateAndTime.Now()
        Dim szSysLogFile As String = clsCommon.GetTmpFolder() & "LogUploadCloud.txt"

        Dim szStartupDBBackupFile As String = clsCommon.GetTmpFolder() & "mPos_" & szMerchantCode & "_SyncDB.rbak"
        Dim szStartupDBTmpFile As String = clsCommon.GetTmpFolder() & "temp\" & "bl_" & System.IO.Path.GetFileNameWithoutExtension(szStartupDBBackupFile) & ".tmp"

        ' A status file left from an earlier run is deleted first, so the poll below reads only
        ' what this backup writes.
        If System.IO.File.Exists(szStartupDBTmpFile) Then
            System.IO.File.Delete(szStartupDBTmpFile)
        End If

        clsSQLBackupRestore.DoBackup("", szStartupDBBackupFile, "")

        ' Polls once a second while the file holds "process"; "complete" deletes it and goes on,
        ' and text starting with "error" is logged and ends the job. Any other text is read again
        ' at once without sleeping.
        Do While True
            Dim szStr As String = System.IO.File.ReadAllText(szStartupDBTmpFile)
            If szStr = "process" Then
                System.Threading.Thread.Sleep(1000)
            ElseIf szStr = "complete" Then
                System.IO.File.Delete(szStartupDBTmpFile)
                Exit Do
            ElseIf szStr.StartsWith("error") Then
                clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Error1 : " & szStr)
                System.IO.File.Delete(szStartupDBTmpFile)
                Exit Sub
            End If
        Loop

        Dim szUploadPath As String = ""
        ' On failure szUploadPath holds the error text when it was filled; empty means only a
        ' generic message is logged.
        If clsCommon.UploadFile(szStartupDBBackupFile, szUploadPath, "http://{0}:56980/upload.aspx") = False Then
            If szUploadPath = "" Then
                clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Error2 : Upload DB Failed")
            Else
                clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Error2 : " & szUploadPath)
            End If
            Exit Sub
        End If

        Try
            Dim oWebSvc As New WebSvcHQ.Service1
            ' The restore may run long, so the timeout is 120000 ms, two minutes. A reply
            ' containing "error" in any case counts as failure.
            oWebSvc.Timeout = 120000
            oWebSvc.Url = mdGetHQWebSvcURL("")

            Dim szRet As String = oWebSvc.RestoreDB("0", szMerchantCode, "HQ", System.IO.Path.GetFileName(szStartupDBBackupFile))
            If szRet.ToLower.Contains("error") Then
                clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Error3 : " & szRet)
                Exit Sub
            End If

        Catch ex As Exception
            clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Error4 : " & ex.Message)
            Exit Sub
        End Try

        ' The duration is logged as fractional minutes; 90 seconds logs 1.5.
        Dim ts As TimeSpan = DateAndTime.Now - dtStartTime
        clsCommon.LogToFile(szSysLogFile, "DoUploadDbToCloud.Completed : " & ts.TotalMinutes & " Minutes")
    End Sub


    ''' <summary>
    ''' Called only after the program's own database connection failed. Asks master whether the
    ''' database name exists: 0 means it is missing, so the user may generate it and True comes back
    ''' only when the dialog returns OK; 1 means it exists, so the failure is reported as a server
    ''' error and False is returned.
    ''' </summary>
    Private Function GenerateNewDatabase()
        Dim result As Object = False
        Dim oResult As Object
        Dim szSQL As String = ""

        Dim dtCheck As New DataTable
        Dim sqlCloseConStr As String
        sqlCloseConStr = mdGetMasterSQLConnectString()

        ' Single quotes in the name are doubled so it stays one SQL string literal.
        szSQL = "IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name = '" & Replace(mdGetSQLDBName(), "'", "''") & "') select 1 else select 0"
        Using oSC As New clsSQLConn(sqlCloseConStr)
            If oSC.IsConnOK(False) = True Then
                Try
                    oResult = oSC.ExecuteScalar(szSQL)
                Catch ex As Exception
                    mdLogException(ex, False, False, "CheckNewDatabase ExecuteScalar ")
                    ' Jumps past the check so the function returns False.
                    GoTo EndFunc
                End Try
            Else
                mdLogException(Nothing, False, False, "SQL Connection Error ")
                GoTo EndFunc
            End If
        End Using
        '----------

        If oResult = 0 Then
            If MsgBox("Database not found! Do you wish to generate new database?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            Else
                Dim dlg As New dlgProgramModule()
                dlg._bGenNewDB = True
                dlg._bCheckDB = False
                dlg.StartPosition = FormStartPosition.CenterScreen
                If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Return False
                Else
                    Return True
                End If
            End If
        Else
            MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
            Return result
        End If

EndFunc:
        Return result
    End Function

    Private Sub ShowCmdMsg()
        Dim szCommands As String = "-debug" & vbNewLine & _
        "-backup" & vbNewLine & _
        "-backup -folder c:" & vbNewLine & _
        "-backuphide c:" & vbNewLine & _
        "-restore" & vbNewLine

        MsgBox(szCommands, MsgBoxStyle.Information)
    End Sub

    Private Sub Import()
        Dim dlg As New dlgImportMenu
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds frmMain sized to the primary screen's working area at the top-left corner and runs
    ''' it, without the maximising, login or checks that DoMainOrder performs.
    ''' </summary>
    Sub DoMainRun_1()
        fMain = New frmMain
        fMain.Icon = My.Resources.icoMain
        fMain.Top = 0
        fMain.Left = 0
        fMain.Height = Screen.PrimaryScreen.WorkingArea.Height
        fMain.Width = Screen.PrimaryScreen.WorkingArea.Width
        Application.EnableVisualStyles()
        Application.DoEvents()
        Try
            Application.Run(fMain)
        Catch ex As Exception
            mdLogException(ex, True, True)
        End Try

        gbNotShowConnMsg = True
    End Sub

    ''' <summary>
    ''' Reads only the first TCompany row. DBNull fields become 0 or "", and an empty table leaves
    ''' the globals as they were.
    ''' </summary>
    Private Sub GetBchID()
        Dim dt As New DataTable
        Dim szSQL As String = " Select bchid, cmpBchName, cmpMchtId from TCompany; "

        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count > 0 Then
            gnBchid = If(dt.Rows(0).Item("bchid") Is DBNull.Value, 0, dt.Rows(0).Item("bchid"))
            gszBchName = If(dt.Rows(0).Item("cmpBchName") Is DBNull.Value, "", dt.Rows(0).Item("cmpBchName"))
            gszSyncMchtCode = If(dt.Rows(0).Item("cmpMchtId") Is DBNull.Value, "", dt.Rows(0).Item("cmpMchtId"))
        End If
    End Sub

    ''' <summary>
    ''' Versions are compared as integers with the dots removed: app 1.2.10 becomes 1210 and server
    ''' 1.2.9 becomes 129, so the app counts as newer and, unless bchid is 9999, its version string
    ''' is written to TCommon comid 10.
    ''' </summary>
    Private Function CheckVersion() As Boolean
        Dim bRet As Boolean = True

        Dim szSql As String = " SELECT comString FROM TCommon WHERE comid=" & 10
        Dim szSvrVer As String = mdSQLTransEndRet(szSql)
        Dim szAppVer As String = mdGetVersion()
        Dim nAppVer As Integer = mdVal(szAppVer.Replace(".", ""))
        Dim nSvrVer As Integer = mdVal(szSvrVer.Replace(".", ""))

        If nAppVer > nSvrVer Then
            If gnBchid <> 9999 Then
                mdSqlComm.mdDBExecString(" UPDATE TCommon SET comString='" & szAppVer.Replace("'", "''") & "' WHERE comid=" & 10)
            End If
        End If

        ' On any mismatch with no company code and the updater executable in the working
        ' directory, it starts the updater and kills every mPos, mPosBack and companion process,
        ' waiting for each to exit; the mPosBack list can hold the running process. With a company
        ' code, a failed update and connection check returns False and stops startup; all other
        ' paths return True.
        If nAppVer <> nSvrVer Then
            Dim szCmpCode As String = ""
            clsCommon.GetCompanyCode(szCmpCode)
            If szCmpCode = "" AndAlso System.IO.File.Exists("wyUpdate.exe") Then
                Diagnostics.Process.Start("wyUpdate.exe", "")
                Try
                    For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("mPos")
                        proc.Kill()
                        proc.WaitForExit()
                    Next
                Catch ex As Exception
                    clsCommon.LogException("Force Close mPos : ", ex)
                End Try

                Try
                    For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("mPosBack")
                        proc.Kill()
                        proc.WaitForExit()
                    Next
                Catch ex As Exception
                    clsCommon.LogException("Force Close mPosBack : ", ex)
                End Try

                Try
                    For Each proc As System.Diagnostics.Process In clsCommon.GetProcessesByName("lanlaTor")
                        proc.Kill()
                        proc.WaitForExit()
                    Next
                Catch ex As Exception
                    clsCommon.LogException("Force Close lanlaTor : ", ex)
                End Try

            ElseIf szCmpCode <> "" AndAlso Not dlgDBDataSync.CheckUpdateAndInternetConnection(szCmpCode, False) Then
                Return False
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Builds one batch: every TSyncCtrl row is moved to the current branch, then syncType of the
    ''' customer tables and of TStoItmMvg is flipped between 0 and 1 to follow the
    ''' CustomerCentralized bit and the CalculateCostType setting. Values other than 0 and 1 are
    ''' left alone.
    ''' </summary>
    Private Sub CheckSyncCtrl()
        If gnBchid = 0 AndAlso gszSyncMchtCode = "" Then
            Exit Sub
        End If

        Dim szSQL As String = ""

        szSQL &= " UPDATE TSyncCtrl SET bchid=" & gnBchid & " WHERE bchid<>" & gnBchid & vbNewLine

        If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
            szSQL &= " UPDATE TSyncCtrl SET syncType=1 WHERE syncType=0 AND syncTblName IN ('TCst','TCstmg')" & vbNewLine
        Else
            szSQL &= " UPDATE TSyncCtrl SET syncType=0 WHERE syncType=1 AND syncTblName IN ('TCst','TCstmg')" & vbNewLine
        End If
        szSQL &= " IF ((SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.CalculateCostType & ")=" & 1 & ") BEGIN " & vbNewLine
        szSQL &= "   UPDATE TSyncCtrl SET syncType=1 WHERE syncType=0 AND syncTblName='TStoItmMvg'" & vbNewLine
        szSQL &= " END ELSE BEGIN " & vbNewLine
        szSQL &= "   UPDATE TSyncCtrl SET syncType=0 WHERE syncType=1 AND syncTblName='TStoItmMvg'" & vbNewLine
        szSQL &= " END " & vbNewLine
        mdSQLTransEndRet(szSQL)
    End Sub

    ''' <summary>
    ''' Sync control, program type, version, schema update and tax are done in this order before any
    ''' UI; a failing step ends startup before the main form exists.
    ''' </summary>
    Private Sub DoMainOrder()
        Call DoStartupLog()
        CheckSyncCtrl()
        '=============================================
        Dim szSqlGCE As String = " SELECT comInt32 FROM TCommon WHERE comid=" & 177 & " "
        ' comid 177 must hold 1 when a value exists; no value passes, and anything else ends
        ' startup with the mismatch message.
        Dim gce As Object = mdSQLTransEndRet(szSqlGCE)
        If Not gce Is Nothing Then
            If CInt(gce) <> 1 Then
                MsgBox("The program you are using is not match.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        ' Runs started with -userid: skip the version check. Otherwise comFloat of comid 10 equal
        ' to 1 forces it, branch 0 checks only when comid 177 is 2 or the registry CheckUpdate
        ' value is "1", and any other branch always checks.
        If gLoginType <> enumLoginType.TypeMain Then
            Dim bDoCheck As Boolean = False

            szSqlGCE = " SELECT ISNULL(comFloat,0) FROM TCommon WHERE comid=" & 10 & " "
            Dim objCheck As Object = mdSQLTransEndRet(szSqlGCE)
            If mdVal(objCheck) = 1 Then
                bDoCheck = True
            ElseIf gnBchid = 0 Then
                If Not gce Is Nothing AndAlso CInt(gce) = 2 OrElse _
                        mdRegGetLocalMachineString("CheckUpdate", "0") = "1" Then
                    bDoCheck = True
                End If
            Else
                bDoCheck = True
            End If

            If bDoCheck AndAlso Not CheckVersion() Then
                Exit Sub
            End If
        End If

        '--------------------------
        Using oUpdateSQL = New clsUpdateSQL
            ' Schema updates must finish before the tables are read; a False result ends startup.
            If Not oUpdateSQL.Run() Then
                Exit Sub
            End If
        End Using

        Call clsCommon.GetSSTTax()

        ' An empty WorkFolder registry value ends startup with a message and a log entry.
        Dim szDir As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szDir = "" Then
            MsgBox("Error on working folder registry")
            clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If
        '-----------------------------------------------------------------------------
        If Screen.PrimaryScreen.WorkingArea.Height < 500 Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
            MsgBox("Screen too small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
        Else
            If Not fMain Is Nothing Then
                Threading.Thread.Sleep(2000)
            End If

            ' The companion process is started with the database name only outside HQ mode, off
            ' branch 9999 and when none is running; a start failure is logged and startup goes on.
            If Not gbRunHQMode AndAlso gnBchid <> 9999 Then
                Try
                    If clsCommon.GetProcessesByName("lanlaTor").Length = 0 Then
                        Diagnostics.Process.Start("lanlaTor.exe", "-dbname:" & mdGetSQLDBName())
                    End If
                Catch ex As Exception
                    clsCommon.LogException("lanlaTor Error : ", ex)
                End Try
            End If

            ' A -userid: launch logs that user in directly and ends on an unknown id; otherwise
            ' cancelling the login dialog ends startup.
            If gszInitUsrid <> "" Then
                If mdLogon.DoLogonUserid(gszInitUsrid) = False Then
                    MsgBox("Wrong User", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Else
                Dim dlg As New dlgLogin
                If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            fMain = New frmMain
            fMain.Icon = My.Resources.icoMain
            fMain.Top = 0
            fMain.Left = 0
            fMain.Height = Screen.PrimaryScreen.WorkingArea.Height
            fMain.Width = Screen.PrimaryScreen.WorkingArea.Width
            ' The form is first sized to the working area, then maximised through clsShare.
            clsShare.MaximizedWindow(fMain)
            Application.EnableVisualStyles()
            Application.DoEvents()
            Try
                Application.Run(fMain)
            Catch ex As Exception
                mdLogException(ex, True, True)
            End Try

            ' When the main form closes, a -userid: launch hands back by starting mPos with the
            ' logged-in id and the original -dbname argument, if one was given.
            If gLoginType = enumLoginType.TypeMain Then
                System.Diagnostics.Process.Start("mPos.exe", "-userid:" & CStr(glUsrid) & " " & gszProgramArgs)
            End If

            gbNotShowConnMsg = True
        End If

        ' For other launches the companion process is killed once no mPos process is left.
        If gLoginType <> enumLoginType.TypeMain Then
            If System.Diagnostics.Process.GetProcessesByName("mPos").Length = 0 Then
                Try
                    For Each proc As System.Diagnostics.Process In clsCommon.GetProcessesByName("lanlaTor")
                        proc.Kill()
                        proc.WaitForExit()
                    Next
                Catch ex As Exception
                    clsCommon.LogException("Force Close lanlaTor : ", ex)
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' The kitchen path makes the same working-folder and size checks as DoMainOrder but runs no
    ''' login, version check or schema update; a missing folder is only logged.
    ''' </summary>
    Private Sub DoMainKitchen()
        Call DoStartupLog()
        Dim szDir As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szDir = "" Then
            clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If

        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        If rect.Height < 500 Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
            MsgBox("Screen to small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
        Else
            fMain = New frmKtnMain()
            fMain.Icon = My.Resources.icoMain
            Application.DoEvents()
            Application.EnableVisualStyles()
            ' mdLogMsg always logs, and shows a box only when gbDebug is set, so "-debug" placed
            ' before "-kitchen" pauses here.
            mdLogMsg("System.Windows.Forms.Application.Run(fMain)...")
            Try
                Application.Run(fMain)
            Catch ex As Exception
                mdLogException(ex, True, True)
            End Try
            gbNotShowConnMsg = True
        End If
    End Sub

    Private Sub DoMainTimeAtt()
        Call DoStartupLog()
        ' The system time is verified before anything else; a failure is logged and ends the run.
        If mdVerifyTime() = False Then
            clsCommon.LogException(" mdVerifyTime Fail  ", Nothing)
            Exit Sub
        End If

        Dim szDir As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szDir = "" Then
            clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If

        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        If rect.Height < 500 Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
            MsgBox("Screen to small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
        Else
            ' As mPos's own time clock: the clock-in or clock-out choice opens the log form.
            Dim fTimeAtt As New dlgTimeAttSel
            fTimeAtt.StartPosition = FormStartPosition.CenterScreen
            If fTimeAtt.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' The selection dialog's _bIsClockIn picks the clock-in or clock-out mode of the log
            ' form.
            fMain = New frmTimeAttLog With {._enumType = If(fTimeAtt._bIsClockIn, clsTimeAtt.enumType.TimeAttnClockIn, clsTimeAtt.enumType.TimeAttnClockOut)}
            fMain.Icon = My.Resources.icoMain
            Application.EnableVisualStyles()
            Application.DoEvents()
            mdLogMsg("System.Windows.Forms.Application.Run(fMain)...")
            Try
                Application.Run(fMain)
            Catch ex As Exception
                mdLogException(ex, True, True)
            End Try
            gbNotShowConnMsg = True
        End If
    End Sub

    Private Function DoStartupLog() As Boolean
        Return True
    End Function

End Module
