Imports System.IO
Imports System.IO.Compression
Imports Xunit

' Tools > Backup and the restore: the program starts itself with -runbackup or -runrestore, and that
' start (mdMain) calls clsSQLBackupRestore's Backup or Restore on its main thread, which waits in
' Application.Run until the worker (PKZIPC and the SQL Server's BACKUP or RESTORE) ends it. Here the
' test's thread takes that place.
Public Class BackupTests

    Private Const DBName As String = "mPosBackBackupTest"

    <Fact>
    Public Sub RestoreBringsBackTheRowsOfTheBackup()
        UseNewDatabase(DBName)
        PutPKZIPC() ' the worker runs it
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        Dim szFile As String = clsCommon.GetTmpFolder() & "mPos_BackupTest.rbak"
        Call New clsSQLBackupRestore().Backup(szFile, IntPtr.Zero, False, DBName)
        Assert.Equal("complete", File.ReadAllText(clsCommon.GetTmpFolder() & "temp\bl_mPos_BackupTest.tmp"))
        Using zip As ZipArchive = ZipFile.OpenRead(szFile)
            Assert.Equal("mPosBkup.bak", zip.Entries.Single().Name)
        End Using

        ExecSQL(" UPDATE TStoItmAcc SET stoitmPrice=9 WHERE stoitmid=1 ")
        Call New clsSQLBackupRestore().Restore(szFile, DBName, False)
        Assert.Equal("complete", File.ReadAllText(clsCommon.GetTmpFolder() & "temp\rl_mPos_BackupTest.tmp"))
        Assert.Equal(3D, CDec(ExecSQL(" SELECT stoitmPrice FROM TStoItmAcc WHERE stoitmid=1 ")))
    End Sub

    ' A damaged .rbakx backup (not packed): the worker fails, and its status file says so.
    <Fact>
    Public Sub RestoreOfADamagedBackupReportsTheError()
        UseNewDatabase(DBName)
        Dim szFile As String = clsCommon.GetTmpFolder() & "mPos_Damaged.rbakx"
        File.WriteAllText(szFile, "not a backup")
        Call New clsSQLBackupRestore().Restore(szFile, DBName, False)
        Assert.StartsWith("error|", File.ReadAllText(clsCommon.GetTmpFolder() & "temp\rl_mPos_Damaged.tmp"))
    End Sub

End Class
