' Stand-in for PKZIPC.exe, PKWARE's command-line zip tool, which the programs start from their own
' folder: the backup and restore (002 clsSQLBackupRestore), the log upload (002 dlgSendLogFile) and
' the accounting export and import (002 frmPostAutoCount). Written from those callers, with only the
' two forms they use, done for real with System.IO.Compression:
'   PKZIPC -add <archive> <file or wildcard> ...   adds the files, by name without their folders,
'                                                  to the archive (made if missing), replacing
'                                                  entries of the same name
'   PKZIPC -extract <archive>                      extracts every entry into the current folder,
'                                                  overwriting files of the same name
' Exit code 0 on success; otherwise the error goes to the standard error and the code is 1.
Imports System.IO
Imports System.IO.Compression

Module mdMain

    Function Main(ByVal args() As String) As Integer
        ' The callers pass Windows paths.
        args = args.Select(Function(a) If(Path.DirectorySeparatorChar = "/"c, a.Replace("\"c, "/"c), a)).ToArray()
        Try
            If args.Length >= 3 AndAlso args(0).ToLower = "-add" Then
                Using zip As ZipArchive = ZipFile.Open(args(1), ZipArchiveMode.Update)
                    For Each szPattern As String In args.Skip(2)
                        Dim szDir As String = Path.GetDirectoryName(Path.GetFullPath(szPattern))
                        Dim szFiles() As String = Directory.GetFiles(szDir, Path.GetFileName(szPattern))
                        If szFiles.Length = 0 Then Throw New FileNotFoundException("Nothing to add: " & szPattern)
                        For Each szFile As String In szFiles
                            Dim szName As String = Path.GetFileName(szFile)
                            zip.GetEntry(szName)?.Delete()
                            zip.CreateEntryFromFile(szFile, szName)
                            Console.WriteLine("Adding " & szName)
                        Next
                    Next
                End Using
            ElseIf args.Length = 2 AndAlso args(0).ToLower = "-extract" Then
                Using zip As ZipArchive = ZipFile.OpenRead(args(1))
                    For Each entry As ZipArchiveEntry In zip.Entries
                        Dim szFile As String = Path.Combine(Environment.CurrentDirectory, entry.FullName)
                        If entry.Name = "" Then Directory.CreateDirectory(szFile) : Continue For
                        Directory.CreateDirectory(Path.GetDirectoryName(szFile))
                        entry.ExtractToFile(szFile, True)
                        Console.WriteLine("Extracting " & entry.FullName)
                    Next
                End Using
            Else
                Console.Error.WriteLine("Usage: PKZIPC -add <archive> <files>... | -extract <archive>")
                Return 1
            End If
        Catch ex As Exception
            Console.Error.WriteLine("PKZIPC: " & ex.Message)
            Return 1
        End Try
        Return 0
    End Function

End Module
