' Exports tabular data from the UI. Grid export goes to a CSV file instead. A DataTable is written
' through Excel COM interop into a new workbook, with a bold header row, data starting on row 2,
' date columns formatted as dates and all other columns as text. The wait indicator runs from
' after the file is chosen until the COM objects are released.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class clsExcel
    Public Shared Sub LVExportToExcel(ByVal owner As System.Windows.Forms.Form, _
                                       ByVal dgLV As DataGridView)
        ' Grid export does not touch Excel at all; it relies fully on the CSV export.
        clsCSV.LVExportToCSV(owner, dgLV)
        Exit Sub
    End Sub

    Public Shared Sub ExportToExcel(ByVal owner As System.Windows.Forms.Form, ByVal dt As DataTable)
        Dim i As Integer
        Dim j As Integer
        Dim iIndex As Integer
        Dim vr As Excel.Range
        Dim sfdFile As New SaveFileDialog
        Dim szFileName As String

        sfdFile.RestoreDirectory = True
        sfdFile.DefaultExt = "*.xls"
        sfdFile.Filter = "Excel File|*.xls"
        ' Cancelling returns before the wait indicator is shown or Excel is started.
        If sfdFile.ShowDialog(owner) = DialogResult.Cancel Then Exit Sub

        szFileName = sfdFile.FileName

        mdUtil.mdWait(True)

        Dim xlWBk As Excel.Workbook
        Dim xlWSht As Excel.Worksheet
        Dim xlApp As New Excel.Application
        xlWBk = xlApp.Workbooks.Add
        xlWSht = xlApp.Sheets(1)

        ' Turns off recalculation and related features so that each cell write does not trigger
        ' extra work.
        xlWSht.EnableCalculation = False
        xlWSht.EnableFormatConditionsCalculation = False
        xlWSht.EnableAutoFilter = False
        xlWSht.EnableOutlining = False
        xlWBk.EnableAutoRecover = False

        iIndex = 0
        For j = 0 To dt.Columns.Count - 1
            iIndex += 1
            xlWSht.Cells(1, iIndex).Value = dt.Columns(j).ColumnName
            xlWSht.Cells(1, iIndex).font.bold = True

            vr = xlWSht.Cells.Range(xlWSht.Cells(2, iIndex), xlWSht.Cells(dt.Rows.Count + 1, iIndex))
            If dt.Columns(j).DataType Is GetType(DateTime) Then
                vr.NumberFormatLocal = "dd/MM/yyyy"
            Else
                ' Text format "@" stores values exactly as written, for example keeping leading
                ' zeros.
                vr.NumberFormat = "@"
            End If

            For i = 0 To dt.Rows.Count - 1
                ' DBNull values are skipped, so those cells stay blank.
                If dt.Rows(i)(j) Is DBNull.Value Then Continue For
                With vr
                    ' Cells here is relative to vr, so the first data row (i = 0) lands on sheet
                    ' row 2, under the header.
                    .Cells(i + 1, 1).Value = dt.Rows(i)(j)
                End With
            Next
        Next

        xlWSht.SaveAs(szFileName)
        xlApp.Workbooks.Close()


        ' This call releases any remaining COM objects automatically
        GC.Collect()
        GC.WaitForPendingFinalizers()

        ' The sheet and workbook are released before Quit, and the application after it, so no
        ' Excel process keeps a reference.
        If Runtime.InteropServices.Marshal.IsComObject(xlWSht) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWSht)
        xlWSht = Nothing
        If Runtime.InteropServices.Marshal.IsComObject(xlWBk) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWBk)
        xlWBk = Nothing
        xlApp.Quit()
        If Runtime.InteropServices.Marshal.IsComObject(xlApp) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(xlApp)
        xlApp = Nothing

        mdUtil.mdWait(False)
    End Sub

End Class
