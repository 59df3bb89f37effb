' Entry point for the mPos program. Sub Main blocks a second instance, notes which screen the
' cursor is on, installs the exception handler and regional settings, and reads display settings
' from the registry. It then walks the command-line arguments. Mode arguments (backup, restore,
' time attendance, kitchen, e-order auto-send, new database) run their mode and return, while the
' other arguments only set globals for the POS path. On a POS machine that path checks the SQL
' connection, offering a new database on a server. DoMainOrder then checks the TCommon rows,
' version and schema, starts lanlaTor and runs the login form as the message loop.
Imports mPos.clsPkgCtrl.PkgCfg

Module mdMain

    ''' <summary>
    ''' Holds the form that the chosen mode passes to Application.Run. DoMainOrder checks it before
    ''' replacing it, and sleeps two seconds when it is already set.
    ''' </summary>
    Public fMain As Form = Nothing

    Public _fOrder_Main As frmOrder_Main_1 = Nothing
    Public _fOrder_Retail As frmMainRetail = Nothing
    Public _fOrder_RtlTouch As frmMainRetailTouch = Nothing
    Public _fTimeAtt As frmTimeAttLog = Nothing


    ''' <summary>
    ''' Both objects are shut down before the forced update in CheckVersion, where _gcPntMon is also
    ''' cleared. _gcVFD is also stopped at the end of Main.
    ''' </summary>
    Public _gcVFD As clsVFD = Nothing
    Public _gcPntMon As clsPntMon = Nothing

    Public _gfDualScreen As frmDualScreen = Nothing

    ''' <summary>
    ''' TCommon/TSyncCommon rows that start-up reads, numbered as mPosBack reads the same rows.
    ''' </summary>
    Private Enum AppmetaKey
        EmpTimeClockVerification = 4
        ''' <summary>
        ''' The pkgVersion row is read in two ways: its comString holds version text for
        ''' CheckVersion, and its comFloat is the forced-update flag in DoMainOrder.
        ''' </summary>
        pkgVersion = 10
        stockCentralized = 103
    End Enum

    ''' <summary>TCommon row that must hold 1 for this program to run against the database.</summary>
    Private Const pkgModule As Integer = 177

    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Long) As Long


    Sub Main()
        Dim sArgs() As String = System.Environment.GetCommandLineArgs()

        If sArgs.Length > 1 Then

            ' The empty branches exempt these first arguments from the single-instance check, so
            ' those modes can start beside a running copy. Any other first argument, or none,
            ' exits when another process already has this name. The count includes this process
            ' itself, hence the test for more than 1.
            If sArgs(1).ToLower().StartsWith("-eorderautosend") Then
            ElseIf (sArgs(1).ToLower() = "-runbackup") Then
            ElseIf (sArgs(1).ToLower() = "-runrestore") Then
            ElseIf sArgs(1).ToLower().StartsWith("-userid") Then
            Else
                If System.Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                    Exit Sub
                End If
            End If
        Else
            If System.Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Exit Sub
            End If
        End If

        '-----------
        gptScreenPoint = System.Windows.Forms.Cursor.Position
        ' gnScreenPos is 0 when the cursor is on the primary screen at start-up and 1 otherwise.
        ' For example, a cursor on a second monitor gives 1.
        Dim scrFind As Screen = Screen.FromPoint(gptScreenPoint)
        If (scrFind.Equals(Screen.PrimaryScreen)) Then
            gnScreenPos = 0
        Else
            gnScreenPos = 1
        End If

        ' The handler is attached before any form runs, so UI-thread exceptions in every mode
        ' reach clsExceptionHandler.
        Dim NewExpHndl As New clsExceptionHandler
        AddHandler Application.ThreadException, AddressOf NewExpHndl.OnThreadException
        Call mdTools.mdSetRegional()
        Call mdTools.mdSetCulture()

        ' On a POS machine a missing Server registry value ends start-up before any argument is
        ' read, so even the backup and restore modes cannot run there.
        If clsCommon.IsPos() Then
            If mdRegGetLocalMachineString("Server", "") = "" Then
                MsgBox("This software not yet register", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        gszFontName = mdRegGetLocalMachineString("FontName", "Arial")
        gnOrderListFontSize = mdVal(mdRegGetLocalMachineString("OrderListFontSize", "10"))
        ' Any FingerPrintDevice value other than "0" turns the flag on, for example "1" or "yes".
        gbFingetPnt = IIf(mdRegGetLocalMachineString("FingerPrintDevice", "0") = "0", False, True)

        Dim nWaitTime As Integer = 1
        If sArgs.Length > 1 Then
            ' Arguments are examined in order. A mode argument ends Main at once, so only settings
            ' that come before it take effect. For example, "-dbname:Shop -kitchen" sets gszDBName
            ' before kitchen mode starts, but "-kitchen -dbname:Shop" does not. "-debug" is
            ' compared case-sensitively, unlike the others.
            For i = 1 To sArgs.Length - 1
                If sArgs(i) = "-debug" Then
                    gbDebug = True
                End If
                ' The -runbackup arguments are read from the rest of the list. "-folder" takes the
                ' next argument as the backup target and makes the run visible (bHide False).
                ' "-owner" takes the next argument as a numeric window handle passed to Backup.
                ' Each option moves c past its value.
                If sArgs(i).ToLower() = "-runbackup" Then 'run from lanlaTor
                    Dim szFolder As String = ""
                    Dim bHide As Boolean = True
                    Dim szRestoreDBName As String = ""
                    Dim t As IntPtr = IntPtr.Zero
                    For c = i + 1 To sArgs.Length - 1
                        If sArgs(c).ToLower() = "-folder" Then
                            c = c + 1
                            szFolder = sArgs(c)
                            bHide = False
                        ElseIf sArgs(c).ToLower() = "-owner" Then
                            c = c + 1
                            t = New IntPtr(Long.Parse(sArgs(c)))
                        End If
                    Next

                    ' Quotes and apostrophes are stripped before splitting on "|". For example,
                    ' "'Shop|ShopCopy'" gives szDBName "Shop" and szRestoreDBName "ShopCopy". One
                    ' part sets only the name, and three or more parts leave both empty.
                    szFolder = szFolder.Replace("""", "")
                    szFolder = szFolder.Replace("'", "")
                    Dim cls As New clsSQLBackupRestore
                    Dim bsArg() As String
                    Dim szDBName As String = ""
                    If szFolder <> "" Then
                        bsArg = szFolder.Split("|"c)
                        If bsArg.Length = 1 Then
                            szDBName = bsArg(0)
                        ElseIf bsArg.Length = 2 Then
                            szDBName = bsArg(0)
                            szRestoreDBName = bsArg(1)
                        End If
                    End If

                    cls.Backup(szDBName, t, bHide, szRestoreDBName)
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-backup" Then
                    ' -backup needs exactly two arguments, so it must come first and sArgs(2) is
                    ' the folder. For example, "mPos -backup D:\Bak" passes "D:\Bak". Any other
                    ' count shows the usage text.
                    If sArgs.Length <> 3 Then
                        ShowCmdMsg()
                        Exit Sub
                    End If
                    Dim szFolder As String = ""
                    szFolder = sArgs(2)
                    clsSQLBackupRestore.DoBackup("", szFolder, "")
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-restore" Then
                    clsSQLBackupRestore.StartupRestore("", "")
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-runrestore" Then 'run from lanlaTor
                    Dim szFolder As String = ""
                    Dim szRestoreDBName As String = ""
                    Dim bHide As Boolean = True
                    ' Same parsing as -runbackup, except that the first "|" part is the folder
                    ' handed to Restore. Without -folder, Restore gets two empty strings and runs
                    ' hidden.
                    For c = i + 1 To sArgs.Length - 1
                        If sArgs(c).ToLower() = "-folder" Then
                            c = c + 1
                            Dim szFolderArg As String = sArgs(c)
                            szFolderArg = szFolderArg.Replace("""", "")
                            szFolderArg = szFolderArg.Replace("'", "")

                            Dim bsArg() As String
                            If szFolderArg <> "" Then
                                bsArg = szFolderArg.Split("|"c)
                                If bsArg.Length = 1 Then
                                    szFolder = bsArg(0)
                                ElseIf bsArg.Length = 2 Then
                                    szFolder = bsArg(0)
                                    szRestoreDBName = bsArg(1)
                                End If
                            End If
                            bHide = False
                        End If
                    Next
                    Dim cls As New clsSQLBackupRestore
                    cls.Restore(szFolder, szRestoreDBName, bHide)
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-timeatt" Then
                    DoMainTimeAtt()
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-timeatthqmode" Then
                    gbRunHQMode = True
                    DoMainTimeAtt()
                    Exit Sub
                ElseIf sArgs(i).ToLower() = "-kitchen" Then
                    DoMainKitchen()
                    Exit Sub
                ElseIf sArgs(i).ToLower().StartsWith("-eorderautosend") Then
                    DoMainEOrderAutoSend()
                    Exit Sub
                ElseIf sArgs(i).ToLower().StartsWith("-newdb") Then
                    ' Both _bGenNewDB and _bCheckDB are True here. GenerateNewDatabase passes
                    ' _bCheckDB False because it has already checked for the database itself. The
                    ' process ends whatever the dialog returns.
                    Dim fPkgCofig As New dlgProgramModule
                    fPkgCofig._bGenNewDB = True
                    fPkgCofig._bCheckDB = True
                    fPkgCofig.StartPosition = FormStartPosition.CenterScreen
                    If fPkgCofig.ShowDialog = Windows.Forms.DialogResult.OK Then
                        MsgBox("Database Generate Successful. Please run mPos to update.", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    Exit Sub
                ElseIf sArgs(i).ToLower().StartsWith("-dbname:") Then
                    gszProgramArgs = sArgs(i)
                    ' Substring(8) drops the eight-character "-dbname:" prefix, so "-dbname:Shop"
                    ' gives "Shop". The whole argument is kept in gszProgramArgs and later passed
                    ' on to mPosBack.
                    gszDBName = sArgs(i).Substring(8, sArgs(i).Length - 8)
                End If

                ' These checks sit outside the ElseIf chain, so one argument can match several of
                ' them. "-userid:7" does not match "-user:" because "i" follows "user".
                If sArgs(i).ToLower().StartsWith("-user:") Then
                    gszInitUsrName = sArgs(i).Substring(6, sArgs(i).Length - 6)
                End If
                If sArgs(i).ToLower().StartsWith("-userid:") Then
                    gszInitUsrid = sArgs(i).Substring(8, sArgs(i).Length - 8)
                    ' TypeMain makes DoMainOrder start mPosBack after the login form closes, and
                    ' skip the lanlaTor cleanup.
                    gLoginType = enumLoginType.TypeMain
                End If
                If sArgs(i).ToLower().StartsWith("-autotakeaway") Then
                    gbAutoTakeAway = True
                End If

                ' Each argument sets at most one of these: 1 for PLU, 2 for barcode, a 3000 wait
                ' time, or HQ mode. The first prefix that matches wins.
                If sArgs(i).ToLower().StartsWith("-defaultplu") Then
                    gbOrderDefault_NonPLUBarcode = 1
                ElseIf sArgs(i).ToLower().StartsWith("-defaultbarcode") Then
                    gbOrderDefault_NonPLUBarcode = 2
                ElseIf sArgs(i).ToLower().StartsWith("-startup") Then
                    nWaitTime = 3000
                ElseIf sArgs(i).ToLower().StartsWith("-hqmode") Then
                    gbRunHQMode = True
                End If
            Next
        End If

        ' Non-POS machines skip the whole order path, and Main only stops the VFD.
        If clsCommon.IsPos() Then 'Only for POS
            Using cSQLConn As New clsSQLConn(mdGetSQLConnectString)
                If cSQLConn.IsConnOK(True) Then
                    'Start Main Application
                Else
                    ' If the connection fails, HQ mode and non-server machines report an error and
                    ' stop. A server machine is offered a new database and continues only when
                    ' GenerateNewDatabase returns True.
                    If gbRunHQMode Then
                        MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
                        Exit Sub
                    Else
                        If clsCommon.IsServer() Then
                            If GenerateNewDatabase() = False Then
                                Exit Sub
                            End If
                        Else
                            MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    End If
                End If
            End Using

            ' Runs after the connection is confirmed or the database is created, and before
            ' DoMainOrder. The e-order mode calls it too.
            clsPkgCtrl.SetModuleStartupType()

            Call DoMainOrder()
        End If

        ' Only the POS path and non-POS machines reach this point, because every mode argument
        ' returns earlier.
        If _gcVFD IsNot Nothing Then
            _gcVFD.StopExit()
        End If
    End Sub

    ''' <summary>
    ''' Checks master.dbo.sysdatabases through the master connection for the configured database
    ''' name. Returns True only when the database is missing, the user answers Yes and the dialog
    ''' returns OK. If the database exists, the main connection failed for another reason, so an
    ''' error is shown. A failed connection or query is logged and the function falls through to
    ''' Precess, returning False.
    ''' </summary>
    Private Function GenerateNewDatabase()
        Dim bRes As Object = False
        Dim oChkRes As Object
        Dim szChkStr As String = ""
        'check database exist
        Dim DTChk As New DataTable
        ' Doubling apostrophes keeps a name such as O'Hare inside the SQL string literal.
        szChkStr = "IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name = '" & mdGetSQLDBName().Replace("'", "''") & "') select 1 else select 0"
        Using sConn As New clsSQLConn(mdGetMasterSQLConnectString)
            With sConn
                If .IsConnOK(False) Then
                    Try
                        oChkRes = .ExecuteScalar(szChkStr)
                    Catch ex As Exception
                        mdExceptionHandler.mdLogException(ex, False, False, "CheckNewDatabase ExecuteScalar ")
                        GoTo Precess
                    End Try
                Else 'sql conn error
                    mdExceptionHandler.mdLogException(Nothing, False, False, "SQL Connection Error ")
                    GoTo Precess
                End If
            End With
        End Using

        ' The query returns 0 when no database has that name.
        If oChkRes = 0 Then
            Select Case (MsgBox("Database not found! Do you wish to generate new database?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical))
                Case MsgBoxResult.Yes
                    Dim fPkgCofig As New dlgProgramModule
                    fPkgCofig._bGenNewDB = True
                    fPkgCofig._bCheckDB = False
                    fPkgCofig.StartPosition = FormStartPosition.CenterScreen
                    If fPkgCofig.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Return True
                    End If
                Case MsgBoxResult.No

            End Select
        Else
            MsgBox("SQL Server Error! ", MsgBoxStyle.Critical)
        End If
Precess:
        Return bRes
    End Function

    ''' <summary>
    ''' Reads the first TCompany row. A DBNull becomes 0 or an empty string, and an empty table
    ''' leaves the three globals as they were. In this module only time-attendance mode calls it,
    ''' before its TSyncCommon query that filters by gnBchid.
    ''' </summary>
    Private Sub GetBchID()

        Dim DT As New DataTable, szSQL As String
        szSQL = " Select bchid, cmpBchName, cmpMchtId from TCompany; "
        Call mdSqlComm.mdSQLFillData(szSQL, DT, Nothing)
        If DT.Rows.Count > 0 Then
            gnBchid = If(DT.Rows(0)("bchid") Is DBNull.Value, 0, DT.Rows(0)("bchid"))
            gszBchName = If(DT.Rows(0)("cmpBchName") Is DBNull.Value, "", DT.Rows(0)("cmpBchName"))
            gszSyncMchtCode = If(DT.Rows(0)("cmpMchtId") Is DBNull.Value, "", DT.Rows(0)("cmpMchtId"))
        End If
    End Sub

    ''' <summary>
    ''' Usage text shown when -backup gets the wrong number of arguments.
    ''' </summary>
    Private Sub ShowCmdMsg()
        Dim szMsg As String = ""
        szMsg = "-debug" & vbCrLf & _
        "-backup" & vbCrLf & _
        "-backup -folder c:" & vbCrLf & _
        "-backuphide c:" & vbCrLf & _
        "-restore" & vbCrLf
        MsgBox(szMsg, MsgBoxStyle.Information)
    End Sub

    'FOR check version management part.
    Private Function CheckVersion() As Boolean
        ' The result stays True unless the activated update check fails. Both versions are
        ' compared as integers after removing the dots, so "2.1.5" becomes 215. A newer program
        ' writes its version into the pkgVersion row. An older program does nothing unless
        ' wyUpdate.exe is in the working directory.
        CheckVersion = True
        Dim szDBVersion As String = mdTools.mdGetVersion, szServerVersion As String
        Dim szSQL As String = " SELECT comString FROM TCommon WHERE comid=" & AppmetaKey.pkgVersion
        szServerVersion = mdSQLTransEndRet(szSQL)

        Dim nDBVer As Integer = mdVal(szDBVersion.Replace(".", "")), nServerVer As Integer = mdVal(szServerVersion.Replace(".", ""))
        If nDBVer > nServerVer Then
            mdDBExecString(" UPDATE TCommon SET comString='" & szDBVersion & "' WHERE comid=" & AppmetaKey.pkgVersion)
        ElseIf nDBVer < nServerVer Then 'localDB < serverDB
            If IO.File.Exists("wyUpdate.exe") Then
                Dim szCurCompCode As String = ""
                clsCommon.GetCompanyCode(szCurCompCode)


                ' With no company code, wyUpdate is launched first and every mPos, mPosBack and
                ' lanlaTor process is then killed. The mPos loop includes this process, so the VFD
                ' and the print monitor are shut down before it.
                If szCurCompCode = "" Then 'User not activate
                    System.Diagnostics.Process.Start("wyUpdate.exe", "")

                    If _gcVFD IsNot Nothing Then
                        _gcVFD.StopExit()
                    End If
                    If _gcPntMon IsNot Nothing Then
                        _gcPntMon.EndRun()
                        _gcPntMon = Nothing
                    End If

                    Try
                        Dim myProcess As System.Diagnostics.Process
                        For Each myProcess In System.Diagnostics.Process.GetProcessesByName("mPos")
                            myProcess.Kill()
                            myProcess.WaitForExit()
                        Next
                    Catch ex As Exception
                        clsCommon.LogException("Force Close mPos : ", ex)
                    End Try
                    Try
                        Dim myProcess As System.Diagnostics.Process
                        For Each myProcess In System.Diagnostics.Process.GetProcessesByName("mPosBack")
                            myProcess.Kill()
                            myProcess.WaitForExit()
                        Next
                    Catch ex As Exception
                        clsCommon.LogException("Force Close mPosBack : ", ex)
                    End Try
                    Try
                        Dim myProcess As System.Diagnostics.Process
                        For Each myProcess In clsCommon.GetProcessesByName("lanlaTor")
                            myProcess.Kill()
                            myProcess.WaitForExit()
                        Next
                    Catch ex As Exception
                        clsCommon.LogException("Force Close lanlaTor : ", ex)
                    End Try

                Else
                    'User activate
                    If dlgDBDataSync.CheckUpdateAndInternetConnection(szCurCompCode, False) = False Then
                        Return False
                    End If
                End If


            End If
        End If

    End Function

    ''' <summary>
    ''' Skips only when both the branch id is 0 and the merchant code is empty. Otherwise it sends
    ''' one batch: TSyncCtrl rows get the current bchid, TCst and TCstmg follow the
    ''' CustomerCentralized bit, and TStoItmMvg follows the stockCentralized comInt32 row. Only
    ''' syncType values 0 and 1 are swapped, and other values are left alone.
    ''' </summary>
    Private Sub CheckSyncCtrl()
        If gnBchid = 0 AndAlso gszSyncMchtCode = "" Then
            Exit Sub
        End If
        Dim szQuery As String = ""
        szQuery = szQuery & _
      " UPDATE TSyncCtrl SET bchid=" & gnBchid & " WHERE bchid<>" & gnBchid & vbCrLf


        ' A bit test on gModuleType. Any set CustomerCentralized bit makes the customer tables
        ' syncType 1.
        If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
            szQuery = szQuery & " UPDATE TSyncCtrl SET syncType=1 WHERE syncType=0 AND syncTblName IN ('TCst','TCstmg')" & vbCrLf
        Else
            szQuery = szQuery & " UPDATE TSyncCtrl SET syncType=0 WHERE syncType=1 AND syncTblName IN ('TCst','TCstmg')" & vbCrLf
        End If

        ' The stock condition is evaluated by SQL Server, so a missing TCommon row compares as
        ' NULL and takes the ELSE branch, giving syncType 0.
        szQuery = szQuery & " IF ((SELECT comInt32 FROM TCommon WHERE comid=" & AppmetaKey.stockCentralized & _
        ")=" & 1 & ") BEGIN " & vbCrLf & _
        "   UPDATE TSyncCtrl SET syncType=1 WHERE syncType=0 AND syncTblName='TStoItmMvg'" & vbCrLf & _
        " END ELSE BEGIN " & vbCrLf & _
        "   UPDATE TSyncCtrl SET syncType=0 WHERE syncType=1 AND syncTblName='TStoItmMvg'" & vbCrLf & _
        " END " & vbCrLf
        mdSQLTransEndRet(szQuery)

    End Sub

    ''' <summary>
    ''' Runs the POS start in order: sync control, the branch guard, the program-module row, the
    ''' version check, schema updates, tax settings, working folder and screen size, lanlaTor, and
    ''' then the login loop. A failed step returns before the login form is shown.
    ''' </summary>
    Private Sub DoMainOrder()
        Call DoStartupLog()
        CheckSyncCtrl()

        ' Branch id 9999 is refused here.
        If gnBchid = 9999 Then
            MsgBox("HQ Version cannot open mPOS", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim bCheckUpdate As Boolean = False
        Dim rsTmp As Object
        Dim rsUpdate As Object
        Dim szStatement As String
        ' The module row must hold 1. A missing row (Nothing) lets start-up go on.
        szStatement = " SELECT comInt32 FROM TCommon WHERE comid=" & pkgModule & " "
        rsTmp = mdSqlComm.mdSQLTransEndRet(szStatement)
        If Not rsTmp Is Nothing Then
            If 1 <> rsTmp Then
                MsgBox("The program you are using is not match.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        bCheckUpdate = False
        szStatement = " SELECT ISNULL(comFloat,0) FROM TCommon WHERE comid=" & AppmetaKey.pkgVersion & " "
        rsUpdate = mdSQLTransEndRet(szStatement)
        ' A comFloat of 1 forces the version check. Otherwise an activated branch always checks.
        ' An unactivated one (gnBchid 0) checks when its module row reads 2 or the CheckUpdate
        ' registry value is "1". AndAlso binds tighter than OrElse, so the registry test stands
        ' alone.
        If mdVal(rsUpdate) = 1 Then
            bCheckUpdate = True
        Else
            If gnBchid = 0 Then 'Not activated
                If Not rsTmp Is Nothing AndAlso CInt(rsTmp) = 2 _
                OrElse mdRegGetLocalMachineString("CheckUpdate", "0") = "1" Then
                    bCheckUpdate = True
                End If
            Else
                bCheckUpdate = True
            End If
        End If

        If bCheckUpdate Then
            'Get New Version
            If Not CheckVersion() Then Exit Sub
        End If

        ' A False from Run stops start-up, and Using disposes the updater either way.
        Using fUpdateSql As New clsUpdateSQL
            If fUpdateSql.Run = False Then Exit Sub
        End Using

        Call clsCommon.GetSSTTax()

        ' Only the presence of WorkFolder is tested, and its value is not used further here.
        Dim szWorkFileDir As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szWorkFileDir = "" Then
            MsgBox("Error on working folder registry", vbOKOnly)
            clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If

        ' The check fails when the working area is under 500 high or under 700 wide. For example,
        ' 1024×480 is rejected.
        If Screen.PrimaryScreen.WorkingArea.Height < 500 _
            Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
            MsgBox("Screen to small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
        Else

            If fMain IsNot Nothing Then
                'wait for restore finish
                Threading.Thread.Sleep(2000)
            End If


            Try
                ' lanlaTor is started only when it is not already running, with the same database
                ' name.
                If clsCommon.GetProcessesByName("lanlaTor").Length = 0 Then
                    System.Diagnostics.Process.Start("lanlaTor.exe", "-dbname:" & mdGetSQLDBName())
                End If
            Catch ex As Exception
                clsCommon.LogException("lanlaTor Error : ", ex)
                Exit Try
            End Try

            ' The login form fills the primary working area from 0,0. Application.Run blocks until
            ' it closes, and an exception escaping the loop is logged.
            fMain = New frmOrder_Login()
            fMain.Icon = My.Resources.icoMain
            fMain.Top = 0
            fMain.Left = 0
            fMain.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
            fMain.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.DoEvents()
            Try
                System.Windows.Forms.Application.Run(fMain)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "")
                Exit Try
            End Try

            ' The mPosBack arguments are "-userid:" with glUsrid, then gszProgramArgs, which is
            ' the original -dbname: argument or empty.
            If gLoginType = enumLoginType.TypeMain Then
                System.Diagnostics.Process.Start("mPosBack.exe", "-userid:" & glUsrid & " " & gszProgramArgs)
            End If
            gbNotShowConnMsg = True
        End If

        ' With no mPosBack running, any lanlaTor process is killed.
        If gLoginType <> enumLoginType.TypeMain Then
            If System.Diagnostics.Process.GetProcessesByName("mPosBack").Length = 0 Then
                Try
                    Dim myProcess As System.Diagnostics.Process
                    For Each myProcess In clsCommon.GetProcessesByName("lanlaTor")
                        myProcess.Kill()
                        myProcess.WaitForExit()
                    Next
                Catch ex As Exception
                    clsCommon.LogException("Force Close lanlaTor : ", ex)
                End Try
            End If
        End If

    End Sub

  ''' <summary>
  ''' Kitchen mode checks only the working folder and screen size. It makes no SQL connection check,
  ''' version check or schema update before running frmKtnMain.
  ''' </summary>
  Private Sub DoMainKitchen()
    Call DoStartupLog()
    Dim szWorkFileDir As String = mdRegGetLocalMachineString("WorkFolder", "")
    If szWorkFileDir = "" Then
      clsCommon.LogException("Error on working folder", Nothing)
      Exit Sub
    End If

    Dim fRect As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
    If fRect.Height < 500 _
      Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
      MsgBox("Screen to small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
    Else
      fMain = New frmKtnMain()
      fMain.Icon = My.Resources.icoMain

      System.Windows.Forms.Application.DoEvents()
      System.Windows.Forms.Application.EnableVisualStyles()

      mdExceptionHandler.mdLogMsg("System.Windows.Forms.Application.Run(fMain)...")
      Try
        System.Windows.Forms.Application.Run(fMain)
      Catch ex As Exception
        mdExceptionHandler.mdLogException(ex, True, True, "")
        Exit Try
      End Try
      gbNotShowConnMsg = True
    End If
  End Sub

    ''' <summary>
    ''' The e-order auto-send window, beside an open POS: it takes the shop's e-order merchant code
    ''' and tax settings as the POS start does, then sends each online order to its table.
    ''' </summary>
    Private Sub DoMainEOrderAutoSend()
        Call DoStartupLog()
        If mdRegGetLocalMachineString("WorkFolder", "") = "" Then
            clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If
        ' The module type and SST tax are loaded before the form is created. This mode has no
        ' screen-size check.
        clsPkgCtrl.SetModuleStartupType()
        Call clsCommon.GetSSTTax()

        fMain = New frmEOrder_AutoSend()
        fMain.Icon = My.Resources.icoMain
        System.Windows.Forms.Application.EnableVisualStyles()
        Try
            System.Windows.Forms.Application.Run(fMain)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "")
        End Try
        gbNotShowConnMsg = True
    End Sub

    ''' <summary>
    ''' GetBchID runs first so that the TSyncCommon query can filter by gnBchid. mdVerifyTime must
    ''' pass. A failed query, for example a missing result table, is logged and ends the mode.
    ''' </summary>
    Private Sub DoMainTimeAtt()
        DoStartupLog()

        GetBchID()

        If Not mdTools.mdVerifyTime() Then
            clsCommon.LogException(" mdVerifyTime Fail  ", Nothing)
            Exit Sub
        End If

        Try
            Dim szSQL As String = "", DS As DataSet, dtServerDateTime As Date
            szSQL = szSQL & " Select GetDate(); " & vbCrLf
            szSQL = szSQL & " Select comInt32 from TSyncCommon where comid=" & AppmetaKey.EmpTimeClockVerification & " and bchid=" & gnBchid & "; " & vbCrLf
            DS = New DataSet
            Call mdSqlComm.mdSQLFillData(szSQL, DS, Nothing)
            dtServerDateTime = DS.Tables(0)(0)(0)
            ' The offset is server time minus local time. For example, server 10:00:05 and local
            ' 10:00:00 give +5 seconds.
            gdtServerTimeSpan = dtServerDateTime - Now
            If DS.Tables(1).Rows.Count > 0 Then
                ' NULL or 0 gives 0 and any other value gives 1. A missing row leaves the global
                ' unchanged.
                gbTimeAttPromptInputBox = If(DS.Tables(1)(0)(0) Is DBNull.Value, 0, If(DS.Tables(1)(0)(0) = 0, 0, 1))
            End If
        Catch ex As Exception
            clsCommon.LogException(" Error gdtServerTimeSpan  ", ex)
            Exit Sub
        End Try

        Dim szWorkFileDir As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szWorkFileDir = "" Then
            Call clsCommon.LogException("Error on working folder", Nothing)
            Exit Sub
        End If

        Dim fRect As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        If fRect.Height < 500 _
            Or Screen.PrimaryScreen.WorkingArea.Width < 700 Then
            MsgBox("Screen to small. Please adjust your screen to minimun 800 x 600.", MsgBoxStyle.Exclamation)
        Else

            Dim fTimeAtt As dlgTimeAttSel
            fTimeAtt = New dlgTimeAttSel
            fTimeAtt.StartPosition = FormStartPosition.CenterScreen
            ' Any result other than Cancel opens the log form, with clock-in or clock-out taken
            ' from the dialog. It runs in _fTimeAtt, not fMain.
            If fTimeAtt.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                _fTimeAtt = New frmTimeAttLog
                If fTimeAtt._bIsClockIn Then
                    _fTimeAtt._enumType = clsTimeAtt.enumType.TimeAttnClockIn
                Else
                    _fTimeAtt._enumType = clsTimeAtt.enumType.TimeAttnClockOut
                End If

                _fTimeAtt.Icon = My.Resources.icoMain

                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.DoEvents()
                mdExceptionHandler.mdLogMsg("System.Windows.Forms.Application.Run(fMain)...")
                Try
                    System.Windows.Forms.Application.Run(_fTimeAtt)
                Catch ex As Exception
                    mdExceptionHandler.mdLogException(ex, True, True, "")
                    Exit Try
                End Try
                gbNotShowConnMsg = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Does nothing but return True, and every caller ignores the result.
    ''' </summary>
    Private Function DoStartupLog() As Boolean
        Return True
    End Function

End Module
