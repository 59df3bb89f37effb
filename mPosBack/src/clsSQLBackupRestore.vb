' Runs SQL Server database backups and restores, packing the .bak file the server produces into a
' .rbak archive made by the external PKZIPC.exe or into a .rbakx file made by
' clsCommon.CompressFile, and unpacking it the same way to restore. Backup and Restore take the
' file path from a dialog or an automatic path, set the shared bBackup flag, then start the single
' BackgroundWorker, whose DoWork handler dispatches on that flag to DoWorkBackup or DoWorkRestore.
' Each worker reports through a small status file holding "process", "error|message" or
' "complete", and stores failures in szError, which RunWorkerCompleted passes to the dialog form.
' The shared entry points DoBackup and StartupRestore relaunch the executable with -runbackup or
' -runrestore and wait for it; DoBackup then reads back the path left in ~lstfile.tmp.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' One instance serves one operation at a time: Backup and Restore share the single worker and the
''' bBackup flag, so a second call while the worker is busy makes RunWorkerAsync throw
''' InvalidOperationException.
''' </summary>
Public Class clsSQLBackupRestore

	''' <summary>
	''' Runs DoWorkBackup or DoWorkRestore off the calling thread; its argument is the full path of
	''' the backup file.
	''' </summary>
	Friend WithEvents bgwkCreateBackup As ComponentModel.BackgroundWorker = New ComponentModel.BackgroundWorker
	''' <summary>
	''' Progress dialog shown modally while the worker runs; it receives the outcome through
	''' RunComplete.
	''' </summary>
	Dim fBackupRestore As New frmBackupRestore

	''' <summary>
	''' Error text set by the worker steps; when non-empty it takes precedence over e.Error in
	''' RunWorkerCompleted.
	''' </summary>
	Private szError As String = ""
	''' <summary>
	''' True for a backup, False for a restore; the DoWork handler reads it to choose the worker
	''' method and the bl_ or rl_ status file prefix.
	''' </summary>
	Private bBackup As Boolean = False

	Private Const _szPreName As String = "mPos"
	''' <summary>
	''' File in the temp path through which a backup run hands its output path back to DoBackup.
	''' </summary>
	Private Const _szPastBackupFile As String = "~lstfile.tmp"
	''' <summary>
	''' Database name used by the workers; empty makes BackupDB and RestoreDB fall back to
	''' mdConst.mdGetSQLDBName.
	''' </summary>
	Private _szDBName As String = ""

	Public Sub Backup(ByVal szAutoPath As String, ByVal OwnerHandle As IntPtr, ByVal bVisible As Boolean, Optional szDBName As String = "")
		bBackup = True
		fBackupRestore.lcbBackup = bBackup
		' An empty name keeps whatever name an earlier call on this instance stored.
		If szDBName <> "" Then
			_szDBName = szDBName
		End If

		'Create New Backup
		Dim szBackupFilePath As String = ""
		'mPos_yyyyMMdd_HH-mm-ss.rbak

		Dim szFullFileName As String = _szPreName & "_" & Now.Year & Now.Month.ToString("00") & Now.Day.ToString("00") & "_" _
		& Now.Hour.ToString("00") & "-" & Now.Minute.ToString("00") & "-" & Now.Second.ToString("00") & ".rbak"

		' Example of the default name: at 09:05:07 on day 4 of month 3 it becomes
		' mPos_<year>0304_09-05-07.rbak. Without an automatic path the user picks the location,
		' and cancelling returns before the worker starts.
		If szAutoPath = "" Then
			Dim sfdBackup As New SaveFileDialog
			With sfdBackup
				.RestoreDirectory = True
				.DefaultExt = "*.rbak"
				.Filter = "Backup File|*.rbak"
				.FileName = szFullFileName
				' A zero handle means no owner window; otherwise the raw handle is wrapped so the
				' dialog is parented to that window.
				If .ShowDialog(If(OwnerHandle = IntPtr.Zero, Nothing, New WindowWrapper(OwnerHandle))) = DialogResult.Cancel Then
					Exit Sub
				End If
				szBackupFilePath = .FileName
			End With

		Else
			'Use Auto File Path
			Dim szDirectory As String

			' An automatic path ending in .rbak or .rbakx names the file itself; any other path
			' contributes only its GetDirectoryName part plus the timestamped name, so "D:\Bk\"
			' keeps D:\Bk while "D:\Bk" yields D:\.
			If Path.GetExtension(szAutoPath) = ".rbak" OrElse Path.GetExtension(szAutoPath) = ".rbakx" Then
				szDirectory = Path.GetDirectoryName(szAutoPath)
				szFullFileName = Path.GetFileName(szAutoPath)
			Else
				szDirectory = Path.GetDirectoryName(szAutoPath)
			End If

			If Directory.Exists(szDirectory) = False Then
				MsgBox("Folder : '" & szDirectory & "' not found.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			' The probe writes and deletes a file; if that fails, the folder's permissions are
			' opened to NetworkService before the worker writes there.
			If IsFolderSecurityOK(szDirectory) = False Then
				clsShare.SetDirectoryPermission_NetworkService(szDirectory)
			End If

			szBackupFilePath = szDirectory & "\" & szFullFileName
		End If

		' The worker must start before the modal dialog or message loop below, since both block
		' this thread.
		bgwkCreateBackup.RunWorkerAsync(szBackupFilePath)

		If bVisible Then
			fBackupRestore.Text = "mPos System Backup"
			fBackupRestore.ShowDialog(If(OwnerHandle = IntPtr.Zero, Nothing, New WindowWrapper(OwnerHandle)))
		Else
			' Without a visible dialog the thread still gets a message loop; Application.Run with
			' no form returns only after Application.ExitThread or Application.Exit is called.
			Application.Run()
		End If

	End Sub

	''' <summary>
	''' Restore counterpart of Backup: an automatic path must name a .rbak or .rbakx file, and any
	''' other path is logged and nothing runs.
	''' </summary>
	Public Sub Restore(ByVal szAutoPath As String, ByVal szDBName As String, ByVal bVisible As Boolean)
		bBackup = False
		fBackupRestore.lcbBackup = bBackup
		If szDBName <> "" Then
			_szDBName = szDBName
		End If

		Dim szBackupFilePath As String = ""
		'mPos_yyyyMMdd_HH-mm.rbak
		Dim szFullFileName As String = _szPreName & "_" & Now.Year & Now.Month.ToString("00") & Now.Day.ToString("00") & "_" _
		& Now.Hour.ToString("00") & "-" & Now.Minute.ToString("00") & ".rbak"

		If szAutoPath = "" Then

			Dim ofdBackup As New OpenFileDialog
			With ofdBackup
				.RestoreDirectory = False
				.DefaultExt = "*.rbak"
				.Filter = "Backup File|*.rbak;*.rbakx"
				' This dialog has no owner and accepts both archive formats; cancelling returns
				' before the worker starts.
				If .ShowDialog() = DialogResult.Cancel Then
					Exit Sub
				End If
				szBackupFilePath = .FileName
			End With
		Else
			'Use Auto File Path
			Dim szDirectory As String
			szDirectory = Path.GetDirectoryName(szAutoPath)
			If Path.GetExtension(szAutoPath) = ".rbak" OrElse Path.GetExtension(szAutoPath) = ".rbakx" Then

			Else
				clsCommon.LogException("Restore Error Auto Path Not Match : " & szAutoPath)
				Exit Sub
			End If
			If Directory.Exists(szDirectory) = False Then
				MsgBox("Folder : '" & szDirectory & "' not found.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			' Same write probe and permission fallback as in Backup.
			If IsFolderSecurityOK(szDirectory) = False Then
				clsShare.SetDirectoryPermission_NetworkService(szDirectory)
			End If

			szBackupFilePath = szAutoPath
		End If

		' Same worker as Backup; bBackup being False makes its DoWork handler run DoWorkRestore.
		bgwkCreateBackup.RunWorkerAsync(szBackupFilePath)

		If bVisible Then
			fBackupRestore.Text = "mPosSystem Restore"
			fBackupRestore.ShowDialog()
		Else
			Application.Run()
		End If

	End Sub

	''' <summary>
	''' Creates the archive at the path in e.Argument. In order: the SQL statement writes
	''' mPosBkup.bak into a per-target temp folder, the file moves into an mPosBkup subfolder, any
	''' existing target is deleted, the .bak is compressed or zipped onto the target, the temp
	''' folders are removed and the backup time is stored in TCommon.
	''' </summary>
	Private Sub DoWorkBackup(e As System.ComponentModel.DoWorkEventArgs)

		Dim szBackupFilePath As String = e.Argument

		' Status file for this run, e.g. target X.rbak gives temp\bl_X.tmp under the tmp folder;
		' it is rewritten at each outcome so another process can poll it.
		Dim szTempFilePath As String = clsCommon.GetTmpFolder & "temp\" & "bl_" & Path.GetFileNameWithoutExtension(szBackupFilePath) & ".tmp"
		If Directory.Exists(Path.GetDirectoryName(szTempFilePath)) = False Then
			Directory.CreateDirectory(Path.GetDirectoryName(szTempFilePath))
		End If
		File.WriteAllText(szTempFilePath, "process")

		' PKZIPC.exe is required up front, even when the .rbakx branch, which does not call it,
		' will be taken.
		Dim szPKZIPCProcess As String = Application.StartupPath & "\PKZIPC.exe"
		If File.Exists(szPKZIPCProcess) = False Then
			szError = "PKZIPC.exe not found. '" & szPKZIPCProcess & "'"
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End If

		Dim szBackupFileName As String = "mPosBkup"

		Dim szSQLBackupDir As String
		' In create folder.
		Try
			szSQLBackupDir = clsCommon.GetTmpFolder() & "\" & Path.GetFileNameWithoutExtension(szBackupFilePath) & "\"

			If Directory.Exists(szSQLBackupDir) = False Then
				Directory.CreateDirectory(szSQLBackupDir)
			End If
			' The .bak is produced by the SQL statement BackupDB runs, so the folder's permissions
			' are widened when the write probe fails.
			If IsFolderSecurityOK(szSQLBackupDir) = False Then
				clsShare.SetDirectoryPermission_NetworkService(szSQLBackupDir)
			End If
		Catch ex As Exception
			szError = ex.Message
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End Try

		If szSQLBackupDir Is DBNull.Value Then
			szError = "Cannot get SQL Backup Directory"
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End If

		Try
			' A stale .bak from an earlier run is removed first so the existence check after
			' BackupDB shows that this run produced the file; a failed delete is ignored.
			If File.Exists(szSQLBackupDir & "\" & szBackupFileName & ".bak") Then
				File.Delete(szSQLBackupDir & "\" & szBackupFileName & ".bak")
			End If
		Catch ex As Exception
		End Try

		' BackupDB returns True or throws; its exceptions land in the Catch below and are written
		' to the status file.
		Try
			'Generate sql bak file
			If BackupDB(szSQLBackupDir & "\" & szBackupFileName & ".bak", _szDBName) = False Then
				Exit Sub
			End If
			If File.Exists(szSQLBackupDir & "\" & szBackupFileName & ".bak") = False Then
				szError = "SQL Create Backup Fail! '" & szSQLBackupDir & "\" & szBackupFileName & ".bak'"
				File.WriteAllText(szTempFilePath, "error|" & szError)
				Exit Sub
			End If
		Catch ex As Exception
			szError = ex.Message
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End Try

		'this is for folder handle.
		Dim szStoreBackupPath As String = szSQLBackupDir & szBackupFileName
		' The .bak is isolated in a fresh mPosBkup subfolder, which becomes PKZIPC's working
		' directory and the place where zzz.zip is created.
		If Directory.Exists(szStoreBackupPath) Then
			Directory.Delete(szStoreBackupPath, True)
		End If
		Directory.CreateDirectory(szStoreBackupPath)

		File.Move(szSQLBackupDir & "\" & szBackupFileName & ".bak", szStoreBackupPath & "\" & szBackupFileName & ".bak")

		Dim szExcludeFile As String = """" & szStoreBackupPath & "\" & szBackupFileName & ".bak"""

		'Delete backup file that folder is backup file path.
		Try
			' An existing file at the target is removed before the new archive is written or moved
			' there, since File.Move fails when the destination exists; a failed delete is
			' ignored.
			If File.Exists(szBackupFilePath) Then
				File.Delete(szBackupFilePath)
			End If
		Catch ex As Exception
		End Try

		' The extension picks the format: .rbakx through clsCommon.CompressFile, anything else
		' through PKZIPC.
		If Path.GetExtension(szBackupFilePath).ToLower = ".rbakx" Then
			clsCommon.CompressFile(szStoreBackupPath & "\" & szBackupFileName & ".bak", szBackupFilePath)
		Else

			szExcludeFile = """" & szStoreBackupPath & "\" & szBackupFileName & ".bak"""

			Dim processInfo4 As New ProcessStartInfo
			processInfo4.UseShellExecute = False
			processInfo4.WorkingDirectory = szStoreBackupPath
			processInfo4.FileName = szPKZIPCProcess
			' Example: with subfolder F the arguments are -add "F\zzz.zip" "F\mPosBkup.bak", both
			' paths quoted so spaces survive.
			processInfo4.Arguments = " -add """ & szStoreBackupPath & "\zzz.zip"" " & szExcludeFile
			processInfo4.WindowStyle = ProcessWindowStyle.Hidden
			processInfo4.CreateNoWindow = True

			Dim process4 As Process = Process.Start(processInfo4)
			' The wait ensures zzz.zip is complete before it is moved onto the target.
			process4.WaitForExit()

			File.Move(szStoreBackupPath & "\zzz.zip", szBackupFilePath)
		End If

		Directory.Delete(szStoreBackupPath, True)

		'delete directory
		If Directory.Exists(szSQLBackupDir) Then
			Directory.Delete(szSQLBackupDir, True)
		End If

		'update backup file path to temp file.
		Dim szPastBackupFilePath As String = mdUtil.mdGetTmpPath() & "\" & _szPastBackupFile

		' The target path is handed back only when ~lstfile.tmp already exists; DoBackup reads and
		' deletes it after the process exits.
		If File.Exists(szPastBackupFilePath) Then
			File.WriteAllText(szPastBackupFilePath, szBackupFilePath)
		End If

		' Stores the backup time in the TCommon row for scheduled backups; this runs for manual
		' backups too, while NeedBackup judges age from file times instead.
		Using conn As New clsSQLConn(mdConst.mdGetSQLConnectString)
			conn.ExecString("UPDATE TCommon SET comDateTime=GETDATE() WHERE comid=" & enumTCommon.ScheduleBackup)
		End Using

		' Written last, so "complete" appears only after the archive, the cleanup and the TCommon
		' update all succeeded.
		File.WriteAllText(szTempFilePath, "complete")

	End Sub

	''' <summary>
	''' Restores the database from the archive in e.Argument: the archive is unpacked to
	''' mPosBkup.bak in a per-file temp folder, NetworkService is given access to it, RestoreDB
	''' runs, and the temp folders are removed whether or not the restore worked.
	''' </summary>
	Private Sub DoWorkRestore(e As System.ComponentModel.DoWorkEventArgs)

		Dim szBackupFilePath As String = e.Argument

		' Status file temp\rl_<name>.tmp, following the same process, error and complete protocol
		' as the backup's bl_ file.
		Dim szTempFilePath As String = clsCommon.GetTmpFolder & "temp\" & "rl_" & Path.GetFileNameWithoutExtension(szBackupFilePath) & ".tmp"
		If Directory.Exists(Path.GetDirectoryName(szTempFilePath)) = False Then
			Directory.CreateDirectory(Path.GetDirectoryName(szTempFilePath))
		End If
		File.WriteAllText(szTempFilePath, "process")

		Dim szPKZIPCProcess As String = Application.StartupPath & "\PKZIPC.exe"
		If File.Exists(szPKZIPCProcess) = False Then
			szError = "PKZIPC.exe not found. '" & szPKZIPCProcess & "'"
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End If
		Dim szBackupFileName As String = "mPosBkup"

		Dim szSQLBackupDir As String
		' In create folder.
		Try
			szSQLBackupDir = clsCommon.GetTmpFolder() & "\" & Path.GetFileNameWithoutExtension(szBackupFilePath) & "\"

			If Directory.Exists(szSQLBackupDir) = False Then
				Directory.CreateDirectory(szSQLBackupDir)
			End If
			' Unlike the backup path, permissions are granted here without probing first; errors
			' in this block are only logged.
			clsShare.SetDirectoryPermission_NetworkService(szSQLBackupDir)
		Catch ex As Exception
			szError = ex.Message
			clsCommon.LogException("DoWorkRestore 1 :  ", ex)
			Exit Sub
		End Try

		If szSQLBackupDir Is DBNull.Value Then
			szError = "Cannot get SQL Backup Directory"
			clsCommon.LogException("Cannot get SQL Backup Directory")
			File.WriteAllText(szTempFilePath, "error|" & szError)
			Exit Sub
		End If

		Dim szStoreBackupPath As String = szSQLBackupDir & szBackupFileName
		If Directory.Exists(szStoreBackupPath) Then
			Directory.Delete(szStoreBackupPath, True)
		End If

		Dim bRestoreOK As Boolean = True

		' .rbakx archives are decompressed straight to mPosBkup.bak in the work folder, with no
		' extraction subfolder.
		If Path.GetExtension(szBackupFilePath).ToLower = ".rbakx" Then
			clsCommon.DecompressFile(szBackupFilePath, szSQLBackupDir & "\" & szBackupFileName & ".bak")

		Else
			Dim szExcludeFile As String

			Directory.CreateDirectory(szStoreBackupPath)

			' PKZIPC extracts into its working directory, so the archive is copied into the fresh
			' subfolder and unpacked there.
			File.Copy(szBackupFilePath, szStoreBackupPath & "\zzz.zip")

			szExcludeFile = """" & szStoreBackupPath & "\zzz.zip"""

			Dim processInfo4 As New ProcessStartInfo
			processInfo4.UseShellExecute = False
			processInfo4.WorkingDirectory = szStoreBackupPath
			processInfo4.FileName = szPKZIPCProcess
			processInfo4.Arguments = " -extract " & szExcludeFile
			processInfo4.WindowStyle = ProcessWindowStyle.Hidden
			processInfo4.CreateNoWindow = True

			Dim process4 As Process = Process.Start(processInfo4)
			process4.WaitForExit()

			Try : File.Delete(szStoreBackupPath & "\zzz.zip") : Catch ex As Exception : End Try

			Try
				' Clears any stale .bak at the destination so the File.Move below does not fail on
				' an existing file.
				If File.Exists(szSQLBackupDir & "\" & szBackupFileName & ".bak") Then
					File.Delete(szSQLBackupDir & "\" & szBackupFileName & ".bak")
				End If
			Catch ex As Exception
			End Try

			Dim szSQLOriginalBackupFile As String = szBackupFileName
			' Archives whose .bak is named RestantBkup.bak are accepted as well; if neither name
			' was extracted, the move below throws and the restore is marked failed.
			If File.Exists(szStoreBackupPath & "\" & szSQLOriginalBackupFile & ".bak") = False Then
				szSQLOriginalBackupFile = "RestantBkup"
			End If

			'store backup database from mPosStore folder to SQL Backup Path
			Try
				File.Move(szStoreBackupPath & "\" & szSQLOriginalBackupFile & ".bak", szSQLBackupDir & "\" & szBackupFileName & ".bak")
			Catch ex As Exception
				szError = ex.Message
				clsCommon.LogException("DoWorkRestore 2 : ", ex)
				File.WriteAllText(szTempFilePath, "error|" & szError)
				bRestoreOK = False
			End Try

		End If

		' Only when the .bak is in place: waits three seconds, grants NetworkService access to the
		' file, runs the restore script, then deletes the .bak.
		If bRestoreOK Then
			'Restore Db Here
			Threading.Thread.Sleep(3000)

			Try
				clsShare.SetFilePermission_NetworkService(szSQLBackupDir & "\" & szBackupFileName & ".bak")

				RestoreDB(szSQLBackupDir & "\" & szBackupFileName & ".bak", _szDBName)

				File.Delete(szSQLBackupDir & "\" & szBackupFileName & ".bak")
			Catch ex As Exception
				szError = ex.Message
				clsCommon.LogException("DoWorkRestore 3 : ", ex)
				File.WriteAllText(szTempFilePath, "error|" & szError)
				bRestoreOK = False
			End Try
		End If

		If bRestoreOK Then
			File.WriteAllText(szTempFilePath, "complete")
		End If

		' Cleanup runs after success and failure alike, and its errors are ignored.
		Try
			If Directory.Exists(szStoreBackupPath) Then
				Directory.Delete(szStoreBackupPath, True)
			End If
		Catch ex As Exception
		End Try

		'delete directory
		Try
			If Directory.Exists(szSQLBackupDir) Then
				Directory.Delete(szSQLBackupDir, True)
			End If
		Catch ex As Exception
		End Try

	End Sub

	Private Sub bgwkCreateBackup_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwkCreateBackup.DoWork
		Try
			If bBackup Then
				DoWorkBackup(e)
			Else
				DoWorkRestore(e)
			End If
		Catch ex As Exception
			' An error outside the workers' own Try blocks still leaves "error|<message>" in the status file.
			File.WriteAllText(clsCommon.GetTmpFolder & "temp\" & If(bBackup, "bl_", "rl_") & Path.GetFileNameWithoutExtension(e.Argument) & ".tmp", "error|" & ex.Message)
			' Rethrowing keeps the exception in RunWorkerCompleted's e.Error.
			Throw
		End Try
	End Sub

	''' <summary>
	''' szError wins over e.Error so the form gets the message a worker step recorded, and an empty
	''' string when neither is set.
	''' </summary>
	Private Sub bgwkCreateBackup_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkCreateBackup.RunWorkerCompleted
		If e.Error IsNot Nothing AndAlso szError = "" Then
			szError = e.Error.Message
		End If
		fBackupRestore.RunComplete(szError)
	End Sub

	Private Shared Function GetConnectionString() As String
		Dim szCloudMode As String = mdRegistry.mdRegGetLocalMachineString("IsCloud", "0")

		' A missing IsCloud value reads as "0", the local instance, reached as the rest of the program
		' reaches it. Both modes connect to master, so this connection does not hold the database being
		' restored.
		If szCloudMode = "0" Then
			Return mdConst.mdGetMasterSQLConnectString()
		Else
			' Cloud mode builds an sa login on master from the configured instance name and the
			' cloud password.
			Return String.Format("Server={0};Database=master;User ID=sa;Password={1}", mdConst.mdGetSQLInst, mdConst.mdGetSQLSaPw(mdConst.enumSQLConnType.Cloud))
		End If
	End Function

	''' <summary>
	''' Opens the connection, disposing it if Open fails; the rethrown exception carries only the
	''' original message.
	''' </summary>
	Private Shared Function SQLOpenConnection(ByVal szConn As String) As SqlConnection
		Dim conBackup As SqlConnection = Nothing

		Try
			conBackup = New SqlConnection(szConn)
			conBackup.Open()
		Catch ex As Exception
			If conBackup IsNot Nothing Then conBackup.Dispose()
			Throw New Exception(ex.Message)
		End Try

		Return conBackup
	End Function

	''' <summary>
	''' Runs one statement on a fresh master connection from GetConnectionString; szDBName is not
	''' used. Errors from ExecuteNonQuery are captured, the command and connection are disposed, and
	''' only then is the error rethrown, so the connection never outlives the call.
	''' </summary>
	Private Shared Sub SQLExecString(ByVal szSQL As String, ByVal szDBName As String)
		Dim comSend As SqlCommand
		Dim nRowEffected As Integer
		Dim szException As String = ""
		Dim exInner As Exception = Nothing

		Dim conBackup As SqlConnection

		Try
			conBackup = SQLOpenConnection(GetConnectionString)
		Catch ex As Exception
			clsCommon.LogException("SQLExecString SQLOpenConnection : ", ex)
			Throw New Exception(ex.Message, ex.InnerException)
		End Try


		comSend = New SqlCommand(szSQL, conBackup)
		' CommandTimeout counts seconds, so 120000 allows about 33 hours for a long backup or
		' restore.
		comSend.CommandTimeout = 120000

		Try

			nRowEffected = comSend.ExecuteNonQuery

		Catch ex As Exception
			' Any error whose text mentions "password failure" is reported as "Wrong Password!",
			' keeping the inner exception.
			If ex.ToString.Contains("password failure") Then
				szException = "Wrong Password!"
				exInner = ex.InnerException
			Else
				szException = ex.Message
				exInner = ex.InnerException
			End If

			clsCommon.LogException("SQLExecString nRowEffected : ", ex)

		End Try

		comSend.Dispose()
		conBackup.Close()
		conBackup.Dispose()

		If szException <> "" Then
			Throw New Exception(szException, exInner)
		End If

	End Sub

	''' <summary>
	''' Fills the SQL_RestoreDB resource by plain text replacement: the database name (defaulting to
	''' mdConst's), the .bak path, and an empty {DATABASEPATH}; the values go into the script
	''' unescaped.
	''' </summary>
	Private Shared Sub RestoreDB(ByVal szRestoreFileFullPath As String, Optional ByVal szDatabaseName As String = "")
		Dim szSql As String

		If szDatabaseName = "" Then
			szDatabaseName = mdConst.mdGetSQLDBName()
		End If
		szSql = My.Resources.SQL_RestoreDB
		szSql = szSql.Replace("{DATABASENAME}", szDatabaseName)
		szSql = szSql.Replace("{RESTOREFILEFULLPATH}", szRestoreFileFullPath)
		szSql = szSql.Replace("{DATABASEPATH}", "")

		Try
			SQLExecString(szSql, "master")
		Catch ex As Exception
			clsCommon.LogException("RestoreDB - ", ex)
			Throw New Exception(ex.Message, ex.InnerException)
		End Try

	End Sub

	''' <summary>
	''' Same placeholder scheme with SQL_ShrinkBackupDB; it returns True on success and signals
	''' failure only by throwing.
	''' </summary>
	Private Shared Function BackupDB(ByVal szBackupFileFullPath As String, Optional ByVal szDatabaseName As String = "") As Boolean
		Dim szSql As String

		If szDatabaseName = "" Then
			szDatabaseName = mdConst.mdGetSQLDBName()
		End If
		szSql = My.Resources.SQL_ShrinkBackupDB
		szSql = szSql.Replace("{DATABASENAME}", szDatabaseName)
		szSql = szSql.Replace("{BACKUPFULLPATH}", szBackupFileFullPath)

		Try
			SQLExecString(szSql, "master")
		Catch ex As Exception
			Throw New Exception(ex.Message, ex.InnerException)
		End Try

		Return True

	End Function

	''' <summary>
	''' Probes write access by deleting, creating, closing and deleting Rest_~.tmp in the folder;
	''' any exception, including a missing folder, yields False. File.Delete does not throw for a
	''' missing file, so the first delete only clears a leftover probe.
	''' </summary>
	Private Shared Function IsFolderSecurityOK(szFolder As String) As Boolean
		Dim bResult As Boolean = True
		Dim szTmpDir As String = mdUtil.mdGetTmpPath
		Dim szFilePath As String = szFolder + "\Rest_~.tmp"

		Dim fs As FileStream
		Try
			File.Delete(szFilePath)
			fs = File.Create(szFilePath)

			fs.Close()
			File.Delete(szFilePath)
		Catch ex As Exception
			bResult = False
		End Try

		Return bResult
	End Function

#Region "Entry Point"
	''' <summary>
	''' Runs a backup in a separate copy of this executable and waits for it. Example: folder D:\Bk,
	''' database PosDB and handle 1234 give -runbackup -owner 1234 -folder 'D:\Bk|PosDB'. Returns
	''' the archive path the child left in ~lstfile.tmp, or an empty string when this is not a
	''' server or no path was written.
	''' </summary>
	Public Shared Function DoBackup(szHandle As String, szFolder As String, Optional ByVal szDBName As String = "") As String

		Dim szResult As String = ""
		Dim szPastBackupFilePath As String

		If clsCommon.IsServer = False Then Return ""

		Dim bResult As Boolean = True
		Dim szTmpDir As String = mdUtil.mdGetTmpPath

		Dim infoProcess As New ProcessStartInfo
		infoProcess.UseShellExecute = True
		infoProcess.WorkingDirectory = Application.StartupPath
		infoProcess.FileName = Application.ExecutablePath
		infoProcess.Arguments = " -runbackup "
		If szHandle <> "" Then
			infoProcess.Arguments += " -owner " & szHandle
		End If
		If szFolder <> "" Then
			infoProcess.Arguments += " -folder '" & szFolder & "|" & szDBName & "'"
			bResult = IsFolderSecurityOK(szFolder)
		End If
		infoProcess.WindowStyle = ProcessWindowStyle.Normal

		' No runas verb is set here, unlike StartupRestore, so the child runs with the caller's
		' rights.
		Dim procBackup As Process = Process.Start(infoProcess)
		procBackup.WaitForExit()

		szPastBackupFilePath = mdUtil.mdGetTmpPath & "\" & _szPastBackupFile

		If File.Exists(szPastBackupFilePath) Then
			szResult = File.ReadAllText(szPastBackupFilePath)
			' The handoff file is deleted after reading so a later call cannot return a stale
			' path.
			File.Delete(szPastBackupFilePath)
		End If

		Return szResult

	End Function
#End Region

#Region "clsCommon"

	''' <summary>
	''' Decides whether a scheduled backup is due: False when not a server, when the folder was
	''' missing (it is then created), or when any mPos_*.rbak* file there was last written under 15
	''' hours ago. Example: files written 20 and 30 hours ago give True, one written 10 hours ago
	''' gives False, and an empty folder gives True.
	''' </summary>
	Public Shared Function NeedBackup(szBackupFolder As String) As Boolean
		Dim dtFileDate As DateTime
		Dim dtCurrDate As DateTime

		Dim szAllFiles() As String

		If clsCommon.IsServer = False Then Return False

		If Directory.Exists(szBackupFolder) = False Then
			Try
				Directory.CreateDirectory(szBackupFolder)
			Catch ex As Exception
			End Try
			Return False
		End If

		' The pattern matches both .rbak and .rbakx archives.
		szAllFiles = Directory.GetFiles(szBackupFolder, _szPreName & "_*.rbak*")

		dtCurrDate = Now
		For i As Integer = 0 To szAllFiles.Length - 1
			dtFileDate = File.GetLastWriteTime(szAllFiles(i))

			If (dtCurrDate - dtFileDate).TotalHours < 15 Then
				Return False
			End If
		Next

		Return True

	End Function

	''' <summary>
	''' Launches this executable with -runrestore and waits; outside Windows XP the runas verb
	''' requests elevation. The database name defaults to mdConst's before being packed as
	''' 'folder|db', and any start failure, such as a declined elevation prompt, is swallowed.
	''' </summary>
	Public Shared Sub StartupRestore(Optional ByVal szFolder As String = "", Optional ByVal szDBName As String = "")

		Dim bResult As Boolean = True

		Dim infoProcess As New ProcessStartInfo
		infoProcess.UseShellExecute = True
		infoProcess.WorkingDirectory = Application.StartupPath
		infoProcess.FileName = Application.ExecutablePath
		infoProcess.Arguments = "  -runrestore  "
		If szFolder <> "" Then
			If szDBName = "" Then
				szDBName = mdConst.mdGetSQLDBName()
			End If
			infoProcess.Arguments += " -folder '" & szFolder & "|" & szDBName & "'"
			bResult = IsFolderSecurityOK(szFolder)
		End If
		infoProcess.WindowStyle = ProcessWindowStyle.Normal

		If clsCommon.IsWinXP() = False Then
			infoProcess.Verb = "runas"
		End If

		Try
			Dim procRestore As Process = Process.Start(infoProcess)
			procRestore.WaitForExit()
		Catch ex As Exception
		End Try

	End Sub

#End Region

End Class

''' <summary>
''' Wraps a raw window handle as an IWin32Window so dialogs can be shown with that window as their
''' owner.
''' </summary>
Public Class WindowWrapper
	Implements System.Windows.Forms.IWin32Window
	Public Sub New(ByVal handle As IntPtr)
		_hwnd = handle
	End Sub

	Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
		Get
			Return _hwnd
		End Get
	End Property

	Private _hwnd As IntPtr
End Class
