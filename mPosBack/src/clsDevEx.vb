' Helpers around DevExpress grids and spreadsheets. They add preconfigured columns to grid views,
' widen a search-lookup filter to every visible column, import workbooks into DataTables, and
' export DataTables or grids to files. ExcelToDataTable and ExcelToDataSet load a workbook and
' pass worksheets to DoWorkSheet. DoWorkSheet types each column through GetCellValueType and
' coerces every cell through GetCellValue. DataTableToExcel reuses GridViewAddColumn on an
' off-screen grid. The search-lookup handler is an instance method, so
' DoSearchLookUpEditViewColumnFilterContain is called on a clsDevEx instance.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports System.Collections.Generic
Imports DevExpress.Data.Filtering

Public Class clsDevEx
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Adds an unbound-by-default column to a search-lookup popup view. It is read-only unless
    ''' bEditable is True.
    ''' </summary>
    Public Shared Function SearchlookupeditAddColumn(ByVal sluStoitmView As GridView, ByVal szFieldName As String, ByVal szCaption As String, Optional ByVal bVisible As Boolean = True, Optional ByVal bEditable As Boolean = False) As GridColumn
        Dim newColX As GridColumn

        newColX = sluStoitmView.Columns.AddField(szFieldName)
        newColX.Caption = szCaption
        newColX.Visible = bVisible
        newColX.OptionsColumn.AllowEdit = bEditable

        Return newColX
    End Function
    ''' <summary>
    ''' Adds a column whose ReadOnly and TabStop settings both follow bEditable, so read-only
    ''' columns are skipped by Tab. A format string switches the column to custom formatting. Any
    ''' summary type other than None adds both a footer total and a group summary on this column.
    ''' </summary>
    Public Shared Function GridViewAddColumn(ByRef gvList As GridView, ByVal szFieldName As String, ByVal szCaption As String, ByVal bVisible As Boolean, Optional ByVal bEditable As Boolean = False, Optional ByVal szFormatString As String = "", Optional ByVal SummaryType As DevExpress.Data.SummaryItemType = DevExpress.Data.SummaryItemType.None, Optional AllowShowHide As Boolean = True) As GridColumn
        Dim newGridCol As GridColumn

        newGridCol = gvList.Columns.AddField(szFieldName)
        newGridCol.Caption = szCaption
        newGridCol.Visible = bVisible
        newGridCol.OptionsColumn.ReadOnly = Not bEditable
        newGridCol.OptionsColumn.AllowShowHide = AllowShowHide
        newGridCol.OptionsColumn.TabStop = bEditable
        If Not szFormatString = "" Then
            newGridCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            newGridCol.DisplayFormat.FormatString = szFormatString
        End If

        If Not SummaryType = DevExpress.Data.SummaryItemType.None Then
            If szFormatString = "" Then
                ' With no format string, the footer total uses currency format with two decimals.
                newGridCol.Summary.Add(SummaryType, szFieldName, "{0:c2}")
            Else
                newGridCol.Summary.Add(SummaryType, szFieldName, "{0:" & szFormatString & "}")
            End If

            Dim gridGrpSum As New DevExpress.XtraGrid.GridGroupSummaryItem
            gridGrpSum.FieldName = szFieldName
            gridGrpSum.SummaryType = SummaryType
            ' The group summary gets an empty display format when no format string is given;
            ' otherwise it uses the same pattern as the footer.
            gridGrpSum.DisplayFormat = If(szFormatString = "", szFormatString, "{0:" & szFormatString & "}")
            ' Places the group summary under this column in the group footer, not in the group row
            ' text.
            gridGrpSum.ShowInGroupColumnFooter = newGridCol
            gvList.GroupSummary.Add(gridGrpSum)
        End If

        Return newGridCol
    End Function


    ''' <summary>
    ''' Sets the popup to Contains filtering and hooks the view so that typed search text is matched
    ''' against all visible columns.
    ''' </summary>
    Public Sub DoSearchLookUpEditViewColumnFilterContain(ByVal slu As SearchLookUpEdit, ByVal gridView As GridView)
        slu.Properties.PopupFilterMode = PopupFilterMode.Contains
        AddHandler gridView.ColumnFilterChanged, AddressOf SearchLookUpEdit1View_ColumnFilterChanged
    End Sub

    Private Sub SearchLookUpEdit1View_ColumnFilterChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim view As GridView = TryCast(sender, GridView)
        ' Only a single function criterion, the Contains filter built from the search text, is
        ' rewritten. Once the criterion becomes a GroupOperator, this cast yields Nothing, so the
        ' event raised by the assignment below does not rewrite it again.
        Dim filterCondition As FunctionOperator = TryCast(view.DataController.FilterCriteria, FunctionOperator)

        If Not Object.ReferenceEquals(filterCondition, Nothing) Then
            Dim groupOperator As New GroupOperator()
            groupOperator.OperatorType = GroupOperatorType.Or
            ' Builds one Contains test per visible column on the same search constant and ORs
            ' them. A row then shows when any visible column contains the text.
            For Each column As GridColumn In view.VisibleColumns
                Dim makeSameNameCondition As New FunctionOperator()
                makeSameNameCondition.OperatorType = FunctionOperatorType.Contains
                makeSameNameCondition.Operands.Add(New OperandProperty(column.FieldName))
                makeSameNameCondition.Operands.Add(New ConstantValue(CType(filterCondition.Operands(1), ConstantValue).Value))
                groupOperator.Operands.Add(makeSameNameCondition)
            Next
            view.DataController.FilterCriteria = groupOperator
        End If
    End Sub

    ''' <summary>
    ''' Loads the workbook into a temporary SpreadsheetControl document and converts only the first
    ''' worksheet, treating row 0 as headers. A failed load throws, and every error is rethrown to
    ''' the caller.
    ''' </summary>
    Public Shared Function ExcelToDataTable(ByVal szFileName As String) As DataTable
        Dim rtn As DataTable = Nothing
        Try
            Using SpreadsheetControl1 As DevExpress.XtraSpreadsheet.SpreadsheetControl = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
            Dim workbook As DevExpress.Spreadsheet.IWorkbook = SpreadsheetControl1.Document
            If (workbook.LoadDocument(szFileName) = False) Then
                Throw New Exception("Error : fail to load document fail")
            End If
            rtn = DoWorkSheet(workbook.Worksheets(0), True)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Converts every worksheet into its own DataTable, each named after its sheet, with row 0 as
    ''' headers. Load and conversion errors propagate to the caller.
    ''' </summary>
    Public Shared Function ExcelToDataSet(ByVal szFileName As String) As DataSet
        Dim rtn As DataSet = Nothing
        Try
            Using SpreadsheetControl1 As DevExpress.XtraSpreadsheet.SpreadsheetControl = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
            Dim workbook As DevExpress.Spreadsheet.IWorkbook = SpreadsheetControl1.Document
            If (workbook.LoadDocument(szFileName) = False) Then
                Throw New Exception("Error : fail to load document fail")
            End If
            Dim dsX As New DataSet
            For Each workSheet As DevExpress.Spreadsheet.Worksheet In workbook.Worksheets
                dsX.Tables.Add(DoWorkSheet(workSheet, True))
            Next
            rtn = dsX
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Exports through an off-screen grid, so the file has the same layout as a grid export.
    ''' Returns True or throws.
    ''' </summary>
    Public Shared Function DataTableToExcel(ByVal szFileName As String, ByVal dt As DataTable, ByVal bUseXlsx As Boolean) As Boolean
        Try
            Using dg As New DevExpress.XtraGrid.GridControl
            Using dv As New DevExpress.XtraGrid.Views.Grid.GridView

            dg.ViewCollection.Add(dv)
            dg.MainView = dv
            ' The grid is never placed on a form, so it needs its own BindingContext for the
            ' DataSource binding to produce rows.
            dg.BindingContext = New System.Windows.Forms.BindingContext

            ' With auto width off, BestFitColumns sizes each column to its content, and the export
            ' keeps those widths.
            dv.OptionsView.ColumnAutoWidth = False
            dv.OptionsPrint.AutoWidth = False

            For Each dcX As DataColumn In dt.Columns
                clsDevEx.GridViewAddColumn(dv, dcX.ColumnName, dcX.ColumnName, True)
            Next

            dg.DataSource = dt.DefaultView
            dv.BestFitColumns()

            If bUseXlsx Then
                dg.ExportToXlsx(szFileName)
            Else
                dg.ExportToXls(szFileName)
            End If


            Return True
            End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns a worksheet's used range, scanned from column 0 and row 0, into a DataTable named
    ''' after the sheet. Columns are dropped when their cell in row 0 is empty. Every row down to
    ''' the used range's bottom becomes a row, blank ones included.
    ''' </summary>
    Private Shared Function DoWorkSheet(ByVal worksheet As DevExpress.Spreadsheet.Worksheet, ByVal ContainHeader As Boolean) As DataTable
        Dim rtn As DataTable = Nothing
        ' Columns with these header names are always typed Numeric, whatever the second row holds.
        Dim ExpectFieldType As New Hashtable
        ExpectFieldType.Add("DepartmentID", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("ItemID", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebActive", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebSoldOut", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebHide", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebSvcChg", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebTaxPercent", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("PricePrice", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebPricePrice", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("PropType", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("PropPrice", DevExpress.Spreadsheet.CellValueType.Numeric)
        ExpectFieldType.Add("WebPropPrice", DevExpress.Spreadsheet.CellValueType.Numeric)

        Try
            Dim Rng As DevExpress.Spreadsheet.Range = worksheet.GetUsedRange()
            Dim dt As New DataTable(worksheet.Name)
            Dim ColumnIdx As Integer
            Dim ColumnNOName As Integer = 1
            Dim ColumnDataType As DevExpress.Spreadsheet.CellValueType

            Dim ListOfColumnsToBeRemove As New List(Of Integer)
            Dim ColumnClassType As New List(Of DevExpress.Spreadsheet.CellValueType)


            Dim ColumnEndIdx As Integer = Rng.RightColumnIndex
            Dim RowEndIdx As Integer = Rng.BottomRowIndex

            ' Add Column Name
            For ColumnIdx = 0 To ColumnEndIdx
                If ContainHeader Then
                    ' An empty header cell drops the whole column. Its index is remembered so the
                    ' row loop skips it too.
                    If worksheet.Cells(0, ColumnIdx).Value.IsEmpty Then
                        ListOfColumnsToBeRemove.Add(ColumnIdx)
                        Continue For
                    Else
                        Dim ColumnName As String = worksheet.Cells(0, ColumnIdx).Value.TextValue
                        ' A header cell that has a value but no text value gets a generated name
                        ' such as Column_1.
                        If ColumnName = "" Then
                            ColumnName = "Column_" & ColumnNOName
                            ColumnNOName += 1
                        End If

                        If ExpectFieldType.ContainsKey(ColumnName) Then

                            ColumnDataType = CInt(ExpectFieldType(ColumnName))
                        Else
                            ' Other columns take the type of the first data row, with an empty
                            ' cell falling back to Text. For example, header Price over 9.5 gives
                            ' a Decimal column, and over an empty cell a String column.
                            If (worksheet.Cells(1, ColumnIdx).Value.Type = DevExpress.Spreadsheet.CellValueType.Empty) Then
                                ColumnDataType = DevExpress.Spreadsheet.CellValueType.Text
                            Else
                                ColumnDataType = worksheet.Cells(1, ColumnIdx).Value.Type
                            End If
                        End If

                        ColumnClassType.Add(ColumnDataType)
                        dt.Columns.Add(ColumnName, Type.GetType(GetCellValueType(ColumnDataType)))
                    End If
                Else  ' No header    
                    If worksheet.Cells(0, ColumnIdx).Value.IsEmpty Then
                        ListOfColumnsToBeRemove.Add(ColumnIdx)
                        Continue For
                    Else
                        ' Without headers, the type is taken from row 0 itself and the columns are
                        ' named Column_1, Column_2 and so on.
                        ColumnClassType.Add(worksheet.Cells(0, ColumnIdx).Value.Type)
                        dt.Columns.Add("Column_" & ColumnNOName, Type.GetType(GetCellValueType(worksheet.Cells(0, ColumnIdx).Value.Type)))
                        ColumnNOName += 1
                    End If
                End If
            Next

            'Add Row Data
            Dim RowStartIdx As Integer = 0
            If ContainHeader Then RowStartIdx = 1
            Dim dr As DataRow
            For RowIdx As Integer = RowStartIdx To RowEndIdx
                dr = dt.NewRow
                ' ColumnNOName now counts output columns, which lag behind sheet columns by the
                ' number of skipped ones. For example, with sheet column B dropped, sheet column C
                ' fills DataTable column 1.
                ColumnNOName = 0
                For ColumnIdx = 0 To ColumnEndIdx
                    If ListOfColumnsToBeRemove.Contains(ColumnIdx) Then
                        Continue For
                    End If
                    ' ColumnClassType is aligned with the DataTable columns, not the sheet
                    ' columns, because skipped columns never added an entry.
                    dr(ColumnNOName) = GetCellValue(ColumnClassType(ColumnNOName), worksheet.Cells(RowIdx, ColumnIdx).Value)
                    ColumnNOName += 1
                Next
                dt.Rows.Add(dr)
            Next
            rtn = dt
        Catch ex As Exception
            Throw ex
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Maps a spreadsheet value type to the .NET type name used for the DataTable column. Boolean
    ''' and DateTime keep their types, Numeric becomes Decimal, and every other case becomes String.
    ''' </summary>
    Private Shared Function GetCellValueType(ByVal CellValue As DevExpress.Spreadsheet.CellValueType) As String
        Select Case CellValue
            Case DevExpress.Spreadsheet.CellValueType.Boolean
                Return "System.Boolean"
            Case DevExpress.Spreadsheet.CellValueType.DateTime
                Return "System.DateTime"
            Case DevExpress.Spreadsheet.CellValueType.Error
                Return "System.String"
            Case DevExpress.Spreadsheet.CellValueType.Empty
                Return "System.String"
            Case DevExpress.Spreadsheet.CellValueType.Numeric
                Return "System.Decimal"
            Case DevExpress.Spreadsheet.CellValueType.Text
                Return "System.String"
            Case DevExpress.Spreadsheet.CellValueType.Unknown
                Return "System.String"
            Case Else
        End Select
        Return "System.String"
    End Function

    ''' <summary>
    ''' Reads the cell's own value first, then coerces it to the column's type. An empty cell yields
    ''' an empty string for an Empty-typed column and DBNull for any other type. A cell that does
    ''' not fit its column, such as text under a DateTime column, can throw in the conversion, and
    ''' the error propagates out of DoWorkSheet.
    ''' </summary>
    Private Shared Function GetCellValue(ByVal ColumnDataType As DevExpress.Spreadsheet.CellValueType, ByVal CellValue As DevExpress.Spreadsheet.CellValue) As Object
        Dim TmpData As Object = Nothing
        If CellValue.IsEmpty Then
            TmpData = Nothing
        Else
            If CellValue.IsBoolean Then
                TmpData = CellValue.BooleanValue
            ElseIf CellValue.IsDateTime Then
                TmpData = CellValue.DateTimeValue
            ElseIf CellValue.IsError Then
                TmpData = CellValue.TextValue
            ElseIf CellValue.IsNumeric Then
                TmpData = CellValue.NumericValue
            ElseIf CellValue.IsText Then
                TmpData = CellValue.TextValue
            End If
        End If

        If TmpData Is Nothing Then
            Select Case ColumnDataType
                Case DevExpress.Spreadsheet.CellValueType.Empty
                    Return ""
                Case Else
                    Return DBNull.Value
            End Select
        End If


        Select Case ColumnDataType
            Case DevExpress.Spreadsheet.CellValueType.Boolean
                Return CBool(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.DateTime
                Return CDate(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.Error
                Return CStr(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.Empty
                Return CStr(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.Numeric
                ' For example, a numeric cell of 12 in a Numeric column is passed through mdVal
                ' before being stored in the Decimal column.
                Return mdVal(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.Text
                Return CStr(TmpData)
            Case DevExpress.Spreadsheet.CellValueType.Unknown
                Return CStr(TmpData)
            Case Else
        End Select
        Return CStr(TmpData)
    End Function

    ''' <summary>
    ''' Exports the grid's rows as the list forms do, in the format named by szType (CSV, PDF,
    ''' Text, XLS or XLSX) to a file the user picks. Any other name does nothing.
    ''' </summary>
    Public Shared Sub ExportGrid(ByVal fOwner As Form, ByVal gcList As GridControl, ByVal szType As String)
        ' The type name is matched case-sensitively, so "csv" exits here without showing a dialog.
        Dim arrExt() As String = {"CSV", "PDF", "Text", "XLS", "XLSX"}
        If Array.IndexOf(arrExt, szType) < 0 Then Exit Sub
        ' The Text format is saved with a TXT extension, while the other names double as their
        ' extensions.
        Dim szExt As String = If(szType = "Text", "TXT", szType)
        Dim dlg As New SaveFileDialog
        dlg.RestoreDirectory = False
        dlg.DefaultExt = "*." & szExt
        dlg.Filter = szExt & " File|*." & szExt
        ' Only Cancel stops the export. Any other dialog result goes on to write to the chosen
        ' file name.
        If dlg.ShowDialog(fOwner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Select Case szType
            Case "CSV" : gcList.ExportToCsv(dlg.FileName)
            Case "PDF" : gcList.ExportToPdf(dlg.FileName)
            Case "Text" : gcList.ExportToText(dlg.FileName)
            Case "XLS" : gcList.ExportToXls(dlg.FileName)
            Case "XLSX" : gcList.ExportToXlsx(dlg.FileName)
        End Select
    End Sub

End Class
