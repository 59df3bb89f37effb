' Test helper shared by the test projects of mPos and mPosBack (linked into each): what the programs
' printed on the CUPS PDF queue, the default printer (README), read back as text (pdftotext).
Public Module PrintedPdf

    ' The texts of the first nDocs PDFs the queue writes after dtFrom (into ~/PDF), in the order written;
    ' with szHas, of those holding that text (other programs print on the same queue).
    Public Function PrintedTexts(ByVal dtFrom As DateTime, ByVal nDocs As Integer, Optional ByVal szHas As String = "") As List(Of String)
        Dim szDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim lstText As New List(Of String)
        For i As Integer = 1 To 100
            ' A file written in the last half second may still be written to.
            If IO.Directory.Exists(szDir) Then lstText = New IO.DirectoryInfo(szDir).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= dtFrom AndAlso f.LastWriteTime < Now.AddMilliseconds(-500) AndAlso f.Length > 0).OrderBy(Function(f) f.LastWriteTime).Select(AddressOf PdfText).Where(Function(t) t.Contains(szHas)).ToList()
            If lstText.Count >= nDocs Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Return lstText.Take(nDocs).ToList()
    End Function

    Private Function PdfText(ByVal fi As IO.FileInfo) As String
        Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & fi.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim szText As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Text.RegularExpressions.Regex.Replace(szText, " +", " ")
        End Using
    End Function

End Module
