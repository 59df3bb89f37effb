' Stand-in for Microsoft.Office.Interop.Excel, the Excel automation classes that the back office
' uses to export grids and tables and to import customer and menu sheets. Written from those
' callers (002 clsExcel, clsExcelCom, dlgImportCustomer, dlgImportMenu), with only the members
' they use. There is no Excel process: each workbook is an .xlsx package, written and read
' through EPPlus. A workbook made visible is saved to a temporary .xlsx and opened with the
' desktop's viewer, as Excel would show it.
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Public Enum XlHAlign
    xlHAlignLeft
    xlHAlignCenter
    xlHAlignRight
End Enum

Public Enum XlBordersIndex
    xlEdgeTop
    xlEdgeBottom
End Enum

Public Enum XlBorderWeight
    xlThin
    xlMedium
End Enum

Public Enum XlLineStyle
    xlContinuous
End Enum

Public Enum XlColorIndex
    xlColorIndexAutomatic
End Enum

Public Enum XlUnderlineStyle
    xlUnderlineStyleNone
    xlUnderlineStyleSingle
End Enum

Public Class Application
    Private ReadOnly _cWorkbooks As New Workbooks

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _cWorkbooks
        End Get
    End Property

    ''' <summary>
    ''' The sheets of the workbook added or opened last.
    ''' </summary>
    Public ReadOnly Property Sheets As Sheets
        Get
            Return _cWorkbooks.lstOpen.Last.Worksheets
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return _cWorkbooks.bVisible
        End Get
        Set(ByVal value As Boolean)
            _cWorkbooks.bVisible = value
            If value Then _cWorkbooks.Show()
        End Set
    End Property

    ''' <summary>
    ''' Closes every workbook without saving.
    ''' </summary>
    Public Sub Quit()
        _cWorkbooks.Close()
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly lstOpen As New List(Of Workbook)
    Friend bVisible As Boolean

    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        Dim wb As New Workbook(Me, New ExcelPackage)
        wb.pkg.Workbook.Worksheets.Add("Sheet1")
        lstOpen.Add(wb)
        Return wb
    End Function

    ''' <summary>
    ''' Opens an .xlsx file; the callers' read-only and editable flags change nothing, as nothing is
    ''' written back unless SaveAs is called.
    ''' </summary>
    Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, _
                         Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Format As Object = Nothing, _
                         Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing, _
                         Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal Origin As Object = Nothing, _
                         Optional ByVal Delimiter As Object = Nothing, Optional ByVal Editable As Object = Nothing) As Workbook
        If Not File.Exists(Filename) Then Throw New FileNotFoundException("Cannot open the workbook.", Filename)
        Dim wb As New Workbook(Me, New ExcelPackage(New FileInfo(Filename)))
        lstOpen.Add(wb)
        Return wb
    End Function

    Public Sub Close()
        For Each wb As Workbook In lstOpen.ToArray()
            wb.Close()
        Next
    End Sub

    Friend Sub Show()
        For Each wb As Workbook In lstOpen
            Dim szFile As String = Path.Combine(Path.GetTempPath(), "Book" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".xlsx")
            wb.pkg.SaveAs(New FileInfo(szFile))
            Try
                Process.Start(New ProcessStartInfo(szFile) With {.UseShellExecute = True})
            Catch ex As Exception
                Trace.WriteLine("No viewer for " & szFile & ": " & ex.Message)
            End Try
        Next
    End Sub
End Class

Public Class Workbook
    Private ReadOnly _cOwner As Workbooks
    Friend ReadOnly pkg As ExcelPackage

    Public Property EnableAutoRecover As Boolean

    Friend Sub New(ByVal cOwner As Workbooks, ByVal pkgFile As ExcelPackage)
        _cOwner = cOwner
        pkg = pkgFile
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return New Sheets(pkg)
        End Get
    End Property

    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        _cOwner.lstOpen.Remove(Me)
        pkg.Dispose()
    End Sub
End Class

Public Class Sheets
    Private ReadOnly _pkg As ExcelPackage

    Friend Sub New(ByVal pkg As ExcelPackage)
        _pkg = pkg
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _pkg.Workbook.Worksheets.Count
        End Get
    End Property

    ''' <summary>
    ''' A sheet by its 1-based position or by its name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            Dim ws As ExcelWorksheet
            If TypeOf Index Is String Then
                ws = _pkg.Workbook.Worksheets.FirstOrDefault(Function(o) o.Name = CStr(Index))
            Else
                ws = _pkg.Workbook.Worksheets.ElementAtOrDefault(CInt(Index) - 1)
            End If
            If ws Is Nothing Then Throw New ArgumentException("No such sheet: " & CStr(Index))
            Return New Worksheet(_pkg, ws)
        End Get
    End Property
End Class

Public Class Worksheet
    Private ReadOnly _pkg As ExcelPackage
    Private ReadOnly _ws As ExcelWorksheet

    Public Property EnableCalculation As Boolean = True
    Public Property EnableFormatConditionsCalculation As Boolean = True
    Public Property EnableAutoFilter As Boolean
    Public Property EnableOutlining As Boolean

    Friend Sub New(ByVal pkg As ExcelPackage, ByVal ws As ExcelWorksheet)
        _pkg = pkg
        _ws = ws
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _ws.Name
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(_ws, 1, 1, ExcelPackage.MaxRows, ExcelPackage.MaxColumns)
        End Get
    End Property

    Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Return Cells.Range(Cell1, Cell2)
    End Function

    ''' <summary>
    ''' Writes the whole workbook to Filename as an .xlsx package, whatever its extension.
    ''' </summary>
    Public Sub SaveAs(ByVal Filename As String)
        _pkg.SaveAs(New FileInfo(Filename))
    End Sub
End Class

''' <summary>
''' A block of cells from (nRow1, nCol1) to (nRow2, nCol2), 1-based.
''' </summary>
Public Class Range
    Private ReadOnly _ws As ExcelWorksheet
    Private ReadOnly _nRow1, _nCol1, _nRow2, _nCol2 As Integer

    Public Property AddIndent As Boolean

    Friend Sub New(ByVal ws As ExcelWorksheet, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer)
        _ws = ws
        _nRow1 = nRow1 : _nCol1 = nCol1 : _nRow2 = nRow2 : _nCol2 = nCol2
    End Sub

    Private ReadOnly Property xlsCells As ExcelRange
        Get
            Return _ws.Cells(_nRow1, _nCol1, _nRow2, _nCol2)
        End Get
    End Property

    ''' <summary>
    ''' The cell at RowIndex, ColumnIndex counted from this range's top left cell.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Dim nRow As Integer = _nRow1 + RowIndex - 1
            Dim nCol As Integer = _nCol1 + ColumnIndex - 1
            Return New Range(_ws, nRow, nCol, nRow, nCol)
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The block that spans from Cell1 to Cell2 (both ranges); Cell1 alone when Cell2 is missing.
    ''' </summary>
    Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Dim rg1 As Range = CType(Cell1, Range)
        Dim rg2 As Range = If(Cell2 Is Nothing, rg1, CType(Cell2, Range))
        Return New Range(_ws, Math.Min(rg1._nRow1, rg2._nRow1), Math.Min(rg1._nCol1, rg2._nCol1), _
                         Math.Max(rg1._nRow2, rg2._nRow2), Math.Max(rg1._nCol2, rg2._nCol2))
    End Function

    ''' <summary>
    ''' Reads the top left cell (Nothing when empty; a date for a number in a date format);
    ''' writes every cell of the range. A date put into a General cell gets a date format, as
    ''' Excel gives it.
    ''' </summary>
    Public Property Value As Object
        Get
            Dim rg As ExcelRange = _ws.Cells(_nRow1, _nCol1)
            If TypeOf rg.Value Is Double AndAlso IsDateFormat(rg.Style.Numberformat.Format) Then Return DateTime.FromOADate(CDbl(rg.Value))
            Return rg.Value
        End Get
        Set(ByVal value As Object)
            Dim rg As ExcelRange = xlsCells
            rg.Value = value
            If TypeOf value Is DateTime AndAlso rg.Style.Numberformat.Format = "General" Then
                Dim szFmt As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                If CDate(value).TimeOfDay <> TimeSpan.Zero Then szFmt &= " hh:mm:ss"
                rg.Style.Numberformat.Format = szFmt
            End If
        End Set
    End Property

    ''' <summary>
    ''' A number format shows a date when, outside quoted text and [..] parts, it has a day or
    ''' year code.
    ''' </summary>
    Private Shared Function IsDateFormat(ByVal szFormat As String) As Boolean
        Dim szCode As String = Text.RegularExpressions.Regex.Replace(szFormat, "\"".*?""|\[.*?\]", "")
        Return szCode.IndexOfAny({"d"c, "D"c, "y"c, "Y"c}) >= 0
    End Function

    Public ReadOnly Property Font As Font
        Get
            Return New Font(xlsCells.Style.Font)
        End Get
    End Property

    Public WriteOnly Property HorizontalAlignment As Object
        Set(ByVal value As Object)
            Select Case CType(value, XlHAlign)
                Case XlHAlign.xlHAlignCenter : xlsCells.Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                Case XlHAlign.xlHAlignRight : xlsCells.Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                Case Else : xlsCells.Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
            End Select
        End Set
    End Property

    Public WriteOnly Property NumberFormat As Object
        Set(ByVal value As Object)
            xlsCells.Style.Numberformat.Format = If(CStr(value) = "", "General", CStr(value))
        End Set
    End Property

    Public WriteOnly Property NumberFormatLocal As Object
        Set(ByVal value As Object)
            NumberFormat = value
        End Set
    End Property

    Public WriteOnly Property IndentLevel As Object
        Set(ByVal value As Object)
            xlsCells.Style.Indent = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' The width of every column of the range, in characters.
    ''' </summary>
    Public WriteOnly Property ColumnWidth As Object
        Set(ByVal value As Object)
            For nCol As Integer = _nCol1 To _nCol2
                _ws.Column(nCol).Width = CDbl(value)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The top edge of the range's first row or the bottom edge of its last row.
    ''' </summary>
    Public ReadOnly Property Borders(ByVal Index As XlBordersIndex) As Border
        Get
            If Index = XlBordersIndex.xlEdgeTop Then Return New Border(_ws.Cells(_nRow1, _nCol1, _nRow1, _nCol2).Style.Border.Top)
            Return New Border(_ws.Cells(_nRow2, _nCol1, _nRow2, _nCol2).Style.Border.Bottom)
        End Get
    End Property

    Public Sub BorderAround(Optional ByVal LineStyle As Object = Nothing, Optional ByVal Weight As XlBorderWeight = XlBorderWeight.xlThin, _
                            Optional ByVal ColorIndex As XlColorIndex = XlColorIndex.xlColorIndexAutomatic, Optional ByVal Color As Object = Nothing)
        xlsCells.Style.Border.BorderAround(Border.StyleOf(Weight))
    End Sub

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(xlsCells.Style.Fill)
        End Get
    End Property
End Class

Public Class Font
    Private ReadOnly _xlsFont As ExcelFont

    Friend Sub New(ByVal xlsFont As ExcelFont)
        _xlsFont = xlsFont
    End Sub

    Public Property Bold As Object
        Get
            Return _xlsFont.Bold
        End Get
        Set(ByVal value As Object)
            _xlsFont.Bold = CBool(value)
        End Set
    End Property

    Public WriteOnly Property Name As Object
        Set(ByVal value As Object)
            _xlsFont.Name = CStr(value)
        End Set
    End Property

    Public WriteOnly Property Size As Object
        Set(ByVal value As Object)
            _xlsFont.Size = CSng(value)
        End Set
    End Property

    Public WriteOnly Property Underline As Object
        Set(ByVal value As Object)
            _xlsFont.UnderLine = (CType(value, XlUnderlineStyle) = XlUnderlineStyle.xlUnderlineStyleSingle)
        End Set
    End Property
End Class

Public Class Border
    Private ReadOnly _xlsBorder As ExcelBorderItem

    Friend Sub New(ByVal xlsBorder As ExcelBorderItem)
        _xlsBorder = xlsBorder
    End Sub

    Friend Shared Function StyleOf(ByVal nWeight As XlBorderWeight) As ExcelBorderStyle
        Return If(nWeight = XlBorderWeight.xlMedium, ExcelBorderStyle.Medium, ExcelBorderStyle.Thin)
    End Function

    ''' <summary>
    ''' A continuous line; its thickness comes from Weight.
    ''' </summary>
    Public WriteOnly Property LineStyle As Object
        Set(ByVal value As Object)
            If _xlsBorder.Style = ExcelBorderStyle.None Then _xlsBorder.Style = ExcelBorderStyle.Thin
        End Set
    End Property

    Public WriteOnly Property Weight As Object
        Set(ByVal value As Object)
            _xlsBorder.Style = StyleOf(CType(value, XlBorderWeight))
        End Set
    End Property
End Class

Public Class Interior
    Private ReadOnly _xlsFill As ExcelFill

    Friend Sub New(ByVal xlsFill As ExcelFill)
        _xlsFill = xlsFill
    End Sub

    ''' <summary>
    ''' A solid fill from Excel's colour palette; palette entry n is the file's indexed colour n + 7.
    ''' </summary>
    Public WriteOnly Property ColorIndex As Object
        Set(ByVal value As Object)
            _xlsFill.PatternType = ExcelFillStyle.Solid
            _xlsFill.BackgroundColor.Indexed = CInt(value) + 7
        End Set
    End Property
End Class
