' Stand-in for DevExpress.Spreadsheet and DevExpress.XtraSpreadsheet: a workbook read from an .xls or
' .xlsx file through ExcelDataReader, with the cells and typed values the parts read.
Imports System.IO
Imports ExcelDataReader

Namespace DevExpress.Spreadsheet

    Public Enum CellValueType
        Unknown
        Empty
        Numeric
        Text
        [Boolean]
        DateTime
        [Error]
    End Enum

    Public Class CellValue
        Private ReadOnly _Value As Object

        Friend Sub New(value As Object)
            _Value = If(IsDBNull(value), Nothing, value)
        End Sub

        ''' <summary>
        ''' Type never comes out as Error in this stub, so IsError is always False here, whereas
        ''' DevExpress reports a cell holding an error value such as #DIV/0! as Error.
        ''' </summary>
        Public ReadOnly Property Type As CellValueType
            Get
                If _Value Is Nothing OrElse (TypeOf _Value Is String AndAlso CStr(_Value) = "") Then Return CellValueType.Empty
                If TypeOf _Value Is Boolean Then Return CellValueType.Boolean
                If TypeOf _Value Is Date Then Return CellValueType.DateTime
                If TypeOf _Value Is String Then Return CellValueType.Text
                If TypeOf _Value Is Double OrElse TypeOf _Value Is Integer OrElse TypeOf _Value Is Decimal Then Return CellValueType.Numeric
                Return CellValueType.Unknown
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Type = CellValueType.Empty
            End Get
        End Property

        Public ReadOnly Property IsBoolean As Boolean
            Get
                Return Type = CellValueType.Boolean
            End Get
        End Property

        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return Type = CellValueType.DateTime
            End Get
        End Property

        Public ReadOnly Property IsError As Boolean
            Get
                Return Type = CellValueType.Error
            End Get
        End Property

        Public ReadOnly Property IsNumeric As Boolean
            Get
                Return Type = CellValueType.Numeric
            End Get
        End Property

        Public ReadOnly Property IsText As Boolean
            Get
                Return Type = CellValueType.Text
            End Get
        End Property

        Public ReadOnly Property BooleanValue As Boolean
            Get
                Return IsBoolean AndAlso CBool(_Value)
            End Get
        End Property

        Public ReadOnly Property DateTimeValue As Date
            Get
                Return If(IsDateTime, CDate(_Value), Date.MinValue)
            End Get
        End Property

        Public ReadOnly Property NumericValue As Double
            Get
                Return If(IsNumeric, Convert.ToDouble(_Value), 0)
            End Get
        End Property

        ''' <summary>The text of a text cell; Nothing for other cells.</summary>
        Public ReadOnly Property TextValue As String
            Get
                Return If(IsText, CStr(_Value), Nothing)
            End Get
        End Property
    End Class

    Public Class Cell
        Public ReadOnly Property Value As CellValue

        Friend Sub New(value As Object)
            Me.Value = New CellValue(value)
        End Sub
    End Class

    Public Class Range
        Public ReadOnly Property BottomRowIndex As Integer
        Public ReadOnly Property RightColumnIndex As Integer

        Friend Sub New(bottomRow As Integer, rightColumn As Integer)
            BottomRowIndex = bottomRow
            RightColumnIndex = rightColumn
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly _Rows As New List(Of Object())

        Public ReadOnly Property Name As String

        Friend Sub New(name As String, rows As List(Of Object()))
            Me.Name = name
            _Rows = rows
        End Sub

        ''' <summary>The cell at a row and column, counted from 0; outside the sheet it is empty.</summary>
        Public ReadOnly Property Cells(row As Integer, column As Integer) As Cell
            Get
                If row < _Rows.Count AndAlso column < _Rows(row).Length Then Return New Cell(_Rows(row)(column))
                Return New Cell(Nothing)
            End Get
        End Property

        ''' <summary>
        ''' An empty sheet gives -1 for both BottomRowIndex and RightColumnIndex in this stub,
        ''' whereas DevExpress returns the cell A1, with both indexes 0, for an empty worksheet.
        ''' </summary>
        Public Function GetUsedRange() As Range
            Return New Range(_Rows.Count - 1, _Rows.Select(Function(r) r.Length).DefaultIfEmpty(0).Max() - 1)
        End Function
    End Class

    Public Interface IWorkbook
        ReadOnly Property Worksheets As IList(Of Worksheet)
        Function LoadDocument(fileName As String) As Boolean
    End Interface

    Friend Class Workbook
        Implements IWorkbook
        Private ReadOnly _Sheets As New List(Of Worksheet)

        Public ReadOnly Property Worksheets As IList(Of Worksheet) Implements IWorkbook.Worksheets
            Get
                Return _Sheets
            End Get
        End Property

        Public Function LoadDocument(fileName As String) As Boolean Implements IWorkbook.LoadDocument
            _Sheets.Clear()
            Using stream As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim values(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To values.Length - 1
                                values(i) = reader.GetValue(i)
                            Next
                            rows.Add(values)
                        End While
                        _Sheets.Add(New Worksheet(reader.Name, rows))
                    Loop While reader.NextResult()
                End Using
            End Using
            Return _Sheets.Count > 0
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraSpreadsheet

    Public Class SpreadsheetControl
        Inherits ComponentModel.Component

        Public ReadOnly Property Document As Spreadsheet.IWorkbook = New Spreadsheet.Workbook
    End Class
End Namespace
