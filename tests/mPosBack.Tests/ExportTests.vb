' Runs the Sales Report With Detail form on a fresh database holding one item and two sales, then
' searches. It exports the grid once for each format by setting the format list and clicking
' Export. Each file is then read back: the CSV's line count, row order and footer sum, a receipt
' string inside the workbook's XML, and the PDF header plus a receipt string.
Imports System.IO
Imports System.IO.Compression
Imports Xunit
Imports mPosBack

' Export of a report grid to a file (the Export button beside the format list of every report form),
' here from the Sales Report With Detail: CSV, Excel (XLSX) and PDF.
Public Class ExportTests

    Private Const DBName As String = "mPosBackExportTest"

    <Fact>
    Public Sub SalesReportExportsItsRowsToCsvXlsxAndPdf()
        UseNewDatabase(DBName)
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        AddSale(1, 1, Today.AddHours(10), 1, 1, 2D, 3D, 1D, "SR", 0D, 0D, 1)
        AddSale(2, 1, Today.AddHours(11), 1, 1, 5D, 3D, 1D, "SR", 0D, 0D, 1)
        Dim szDir As String = Path.Combine(Path.GetTempPath(), "mPosBackExport")
        Directory.CreateDirectory(szDir)
        Dim frm As New frmSalesReport With {._nViewType = frmSalesReport.enumViewType.Sales}
        ' szFile lives outside the lambdas, so the lambda passed to MessagesOf calls SaveAs with
        ' whatever path the loop set last. Passing SaveAs(szFile) directly would evaluate it once,
        ' with the value szFile held before the loop.
        Dim szFile As String = ""
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    For Each szType As String In {"CSV", "XLSX", "PDF"}
                                        szFile = Path.Combine(szDir, "sales." & szType.ToLower())
                                        ' File.Delete does not throw for a missing file. Clearing
                                        ' a leftover from an earlier run makes the reads below
                                        ' depend on this run's export alone.
                                        File.Delete(szFile)
                                        frm.cbExport.Text = szType
                                        frm.btExport.PerformClick()
                                    Next
                                    frm.Close()
                                End Sub, Sub(f) SaveAs(szFile)(f)))

        Dim lstCsv As String() = File.ReadAllLines(Path.Combine(szDir, "sales.csv"))
        ' The header, the rows newest first, then the footer sums.
        Assert.Equal(4, lstCsv.Length)
        Assert.Contains("R00002", lstCsv(1))
        ' 21.00 is the 2 × 3 of the first sale plus the 5 × 3 of the second. The currency sign the
        ' culture puts in front is trimmed first.
        Assert.StartsWith("21.00", lstCsv(3).TrimStart("¤"c, "$"c))
        Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(szDir, "sales.xlsx"))
            ' A workbook may hold text cells inline in the sheet or in its shared-string table, so
            ' the receipt string is searched for in both joined together.
            Dim szSheet As String = New StreamReader(zip.GetEntry("xl/worksheets/sheet1.xml").Open()).ReadToEnd()
            Assert.Contains("R00001", szSheet & New StreamReader(zip.GetEntry("xl/sharedStrings.xml").Open()).ReadToEnd())
        End Using
        Dim szPdf As String = File.ReadAllText(Path.Combine(szDir, "sales.pdf"))
        Assert.StartsWith("%PDF", szPdf)
        Assert.Contains("R00001", szPdf)
    End Sub

End Class
