' Keeps border and indent styles for grid rows in a hidden style column, draws them over a
' DataGridView after each row paints, and exports the visible grid to a new Excel workbook through
' COM interop. Each row's styles are an array of tagCellStyle objects held in that row's _ExStyle
' value, with one entry per styled column name plus one entry keyed by _ExRowStyle for the whole
' row. Setters create entries on demand; readers return defaults when nothing was stored. The
' paint handler and the exporter read through the same lookups, so styles set on a bound DataRow
' reach both, provided the grid has an _ExStyle column. Generate writes a title block, a header on
' worksheet row 5 and data from row 6, then leaves Excel open for the user.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Public Class clsExcelCom
    ''' <summary>
    ''' Style record for one cell or for a whole row; szName is the lookup key inside the per-row
    ''' array.
    ''' </summary>
    Public Class tagCellStyle
        ''' <summary>
        ''' Holds either a grid column name or _szRowStyleColumnName for the row-wide entry.
        ''' </summary>
        Public szName As String = ""
        Public BorderLineTop As Boolean = False
        Public BorderLineBottom As Boolean = False
        ''' <summary>
        ''' Only the row-wide entry uses this; Generate copies it into the Excel indent level of the
        ''' row's first cell.
        ''' </summary>
        Public PaddingLeft As Integer = 0
        ''' <summary>
        ''' When True, a row bottom line is drawn only under cells that show a non-empty, non-String
        ''' value (see IsRowStyleBorderLineBottom).
        ''' </summary>
        Public OnlyContainValue As Boolean
    End Class

    ''' <summary>
    ''' Name of the column whose per-row value is the style array; it must be DBNull or an array
    ''' that this class placed there.
    ''' </summary>
    Public Const _szCellStyleColumnName As String = "_ExStyle"
    ''' <summary>
    ''' Not a real column: it is the szName key of the row-wide entry, so a grid column with this
    ''' name would share that entry.
    ''' </summary>
    Public Const _szRowStyleColumnName As String = "_ExRowStyle"

    ''' <summary>
    ''' Exposes only the cell-style column name, so callers can add a matching column to their table
    ''' or grid.
    ''' </summary>
    Public Shared ReadOnly Property CellStyleColumnName() As String
        Get
            Return _szCellStyleColumnName
        End Get
    End Property

    ''' <summary>
    ''' Finds the style entry for szColName in the row's array; with bCreate True it allocates the
    ''' array or a free slot as needed, with bCreate False it returns Nothing when there is no
    ''' column, array or entry.
    ''' </summary>
    Private Shared Function GetCreateCellStyle(ByVal dr As DataRow, ByVal szColName As String, ByVal bCreate As Boolean) As tagCellStyle
        ' Tables without the style column never hold styles, even when bCreate is True.
        If dr.Table.Columns.Contains(_szCellStyleColumnName) = False Then Return Nothing

        Dim ary As Array
        Dim nCurIndex As Integer
        If dr(_szCellStyleColumnName) Is DBNull.Value Then
            If bCreate = False Then
                Return Nothing
            End If

            ' Sized to the row's field count, so a row holds at most that many distinct style
            ' names, the row-wide entry included.
            ary = Array.CreateInstance(GetType(tagCellStyle), dr.ItemArray.Length)
            nCurIndex = 0
            ary(nCurIndex) = New tagCellStyle
            CType(ary(nCurIndex), tagCellStyle).szName = szColName
            ' The array is stored by reference, so later edits to entries returned from it change
            ' the row's styles without another write.
            dr(_szCellStyleColumnName) = ary
        Else
            ary = dr(_szCellStyleColumnName)
            ' Linear search by name; a name appears at most once because new entries are only
            ' added after this search fails.
            nCurIndex = CellStyleFindIndex(ary, szColName)
            If nCurIndex = -1 Then
                If bCreate = False Then Return Nothing
                ' Takes the first Nothing slot; the array has no spare room beyond the field count
                ' sized above.
                nCurIndex = CellStyleFindEmptyIndex(ary)
                ary(nCurIndex) = New tagCellStyle
                CType(ary(nCurIndex), tagCellStyle).szName = szColName
            End If
        End If

        Return ary(nCurIndex)
    End Function
    ''' <summary>
    ''' Same lookup as the DataRow overload, but through the grid row's _ExStyle cell, so the grid
    ''' must have a column with that name for styles to be found.
    ''' </summary>
    Private Shared Function GetCreateCellStyle(ByVal dgvr As DataGridViewRow, ByVal szColName As String, ByVal bCreate As Boolean) As tagCellStyle
        If dgvr.DataGridView.Columns.Contains(_szCellStyleColumnName) = False Then Return Nothing

        Dim ary As Array
        Dim nCurIndex As Integer
        ' When the grid is bound, this cell's value is the array written by the DataRow overload,
        ' so both overloads see the same entries.
        If dgvr.Cells(_szCellStyleColumnName).Value Is DBNull.Value Then
            If bCreate = False Then
                Return Nothing
            End If

            ' Sized to the grid row's cell count, which can differ from the bound table's field
            ' count.
            ary = Array.CreateInstance(GetType(tagCellStyle), dgvr.Cells.Count)
            nCurIndex = 0
            ary(nCurIndex) = New tagCellStyle
            CType(ary(nCurIndex), tagCellStyle).szName = szColName
            dgvr.Cells(_szCellStyleColumnName).Value = ary
        Else
            ary = dgvr.Cells(_szCellStyleColumnName).Value
            nCurIndex = CellStyleFindIndex(ary, szColName)
            If nCurIndex = -1 Then
                If bCreate = False Then Return Nothing
                nCurIndex = CellStyleFindEmptyIndex(ary)
                ary(nCurIndex) = New tagCellStyle
                CType(ary(nCurIndex), tagCellStyle).szName = szColName
            End If
        End If

        Return ary(nCurIndex)
    End Function
    Public Shared Sub SetCellStyleBorderLineTop(ByVal dr As DataRow, ByVal szColName As String, ByVal bBorderLineTop As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, szColName, True)
        cs.BorderLineTop = bBorderLineTop
    End Sub
    Public Shared Sub SetCellStyleBorderLineBottom(ByVal dr As DataRow, ByVal szColName As String, ByVal bBorderLineBottom As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, szColName, True)
        cs.BorderLineBottom = bBorderLineBottom
    End Sub
    ''' <summary>
    ''' Row-wide setters all share the single entry keyed by _szRowStyleColumnName, so top line,
    ''' bottom line and padding accumulate on one object.
    ''' </summary>
    Public Shared Sub SetRowStyleBorderLineTop(ByVal dr As DataRow, ByVal bBorderLineTop As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, _szRowStyleColumnName, True)
        cs.BorderLineTop = bBorderLineTop
    End Sub
    ''' <summary>
    ''' OnlyContainValue is set together with the bottom line because it only affects how that line
    ''' is drawn.
    ''' </summary>
    Public Shared Sub SetRowStyleBorderLineBottom(ByVal dr As DataRow, ByVal bBorderLineBottom As Boolean, ByVal bOnlyContainValue As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, _szRowStyleColumnName, True)
        cs.BorderLineBottom = bBorderLineBottom
        cs.OnlyContainValue = bOnlyContainValue
    End Sub
    Public Shared Sub SetRowStylePaddingLeft(ByVal dr As DataRow, ByVal nPaddingLeft As Integer)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, _szRowStyleColumnName, True)
        cs.PaddingLeft = nPaddingLeft
    End Sub
    Public Shared Sub SetCellStyleBorderLine(ByVal dr As DataRow, ByVal szColName As String, ByVal bBorderLineTop As Boolean, ByVal bBorderLineBottom As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, szColName, True)
        cs.BorderLineTop = bBorderLineTop
        cs.BorderLineBottom = bBorderLineBottom
    End Sub
    Public Shared Sub SetCellStyleBorderLineTop(ByVal dgvr As DataGridViewRow, ByVal szColName As String, ByVal bBorderLineTop As Boolean)
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, szColName, True)
        cs.BorderLineTop = bBorderLineTop
    End Sub
    ''' <summary>
    ''' Readers pass bCreate False so that a query never adds an array or entry to the row.
    ''' </summary>
    Public Shared Function IsCellStyleBorderLineTop(ByVal dgvr As DataGridViewRow, ByVal szColName As String) As Boolean
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, szColName, False)
        If cs Is Nothing Then Return False
        Return cs.BorderLineTop
    End Function
    Public Shared Function IsRowStyleBorderLineTop(ByVal dgvr As DataGridViewRow) As Boolean
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, _szRowStyleColumnName, False)
        If cs Is Nothing Then Return False
        Return cs.BorderLineTop
    End Function
    Public Shared Function IsRowStyleBorderLineTop(ByVal dr As DataRow) As Boolean
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, _szRowStyleColumnName, False)
        If cs Is Nothing Then Return False
        Return cs.BorderLineTop
    End Function
    ''' <summary>
    ''' A row without a row-wide entry reads as padding 0 here.
    ''' </summary>
    Public Shared Function GetRowStylePaddingLeft(ByVal dr As DataRow) As Integer
        Dim cs As tagCellStyle = GetCreateCellStyle(dr, _szRowStyleColumnName, False)
        If cs Is Nothing Then Return 0
        Return cs.PaddingLeft
    End Function
    ''' <summary>
    ''' Unlike the DataRow overload, a missing entry returns -1 here; Generate then writes -1 as the
    ''' indent level because it is not 6.
    ''' </summary>
    Public Shared Function GetRowStylePaddingLeft(ByVal dgvr As DataGridViewRow) As Integer
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, _szRowStyleColumnName, False)
        If cs Is Nothing Then Return -1
        Return cs.PaddingLeft
    End Function

    Public Shared Function IsCellStyleBorderLineBottom(ByVal dgvr As DataGridViewRow, ByVal szColName As String) As Boolean
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, szColName, False)
        If cs Is Nothing Then Return False
        Return cs.BorderLineBottom
    End Function
    ''' <summary>
    ''' Decides per column whether the row-wide bottom line goes under that cell; szColName picks
    ''' the cell to inspect, not the style entry.
    ''' </summary>
    Public Shared Function IsRowStyleBorderLineBottom(ByVal dgvr As DataGridViewRow, ByVal szColName As String) As Boolean
        Dim cs As tagCellStyle = GetCreateCellStyle(dgvr, _szRowStyleColumnName, False)
        If cs Is Nothing Then Return False

        ' Without OnlyContainValue the line spans every visible column.
        If cs.BorderLineBottom AndAlso cs.OnlyContainValue = False Then Return True

        If cs.BorderLineBottom Then
            ' With OnlyContainValue, cells whose formatted value is DBNull, Nothing, String-typed
            ' or empty get no line; e.g. a Decimal cell showing "12.50" gets one, a blank Decimal
            ' cell does not.
            If IsDBNull(dgvr.Cells(szColName).FormattedValue) Then Return False
            If IsNothing(dgvr.Cells(szColName).FormattedValue) Then Return False
            If dgvr.Cells(szColName).ValueType.Equals(GetType(String)) Then Return False  'String Type column always display
            If CStr(dgvr.Cells(szColName).FormattedValue) = "" Then Return False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the first slot whose entry has the given name, skipping empty slots; -1 when absent.
    ''' </summary>
    Public Shared Function CellStyleFindIndex(ByVal ary As Array, ByVal szColName As String) As Integer
        For nLoop As Integer = 0 To ary.Length - 1
            If ary(nLoop) Is Nothing = False AndAlso ary(nLoop).szName = szColName Then
                Return nLoop
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns -1 when every slot is in use.
    ''' </summary>
    Public Shared Function CellStyleFindEmptyIndex(ByVal ary As Array) As Integer
        For nLoop As Integer = 0 To ary.Length - 1
            If ary(nLoop) Is Nothing Then
                Return nLoop
            End If
        Next
        Return -1
    End Function

    '===== Handle: dgLV_RowPostPaint Event
    Public Shared Sub LVRowPostPaint(ByVal dgLV As DataGridView, ByVal e As DataGridViewRowPostPaintEventArgs)
        ' -- PS: RowBounds  &  Y-axis only
        ' -- PS: *DO NOT Rigister Any RowPaint Event
        If dgLV.Rows(e.RowIndex).Displayed = False Then Exit Sub

        Dim drv As DataRowView = dgLV.Rows(e.RowIndex).DataBoundItem
        ' -1 marks "no visible column found yet", so the first visible column is recorded once.
        Dim nFirstColumnIndex As Integer = -1
        Dim nLastColumnIndex As Integer
        Dim nLoop As Integer
        For nLoop = 0 To dgLV.Columns.Count - 1
            If dgLV.Columns(nLoop).Visible Then
                If nFirstColumnIndex = -1 Then nFirstColumnIndex = nLoop
                ' The last column is the rightmost visible one with a non-zero on-screen width, so
                ' a top line stops at the visible edge when the grid is scrolled horizontally.
                If dgLV.GetCellDisplayRectangle(dgLV.Columns(nLoop).Index, e.RowIndex, True).Width > 0 Then
                    nLastColumnIndex = nLoop
                End If
            End If
        Next

        ' Top line runs along RowBounds.Top from the content start of the first visible column
        ' (offset by the row's left edge) to the right edge of the last displayed cell.
        If IsRowStyleBorderLineTop(dgLV.Rows(e.RowIndex)) Then
            Dim rcRow As Rectangle = e.RowBounds
            Dim rcContent As Rectangle = dgLV.Rows(e.RowIndex).Cells(nFirstColumnIndex).ContentBounds
            Dim rcLastCell As Rectangle = dgLV.GetCellDisplayRectangle(dgLV.Columns(nLastColumnIndex).Index, e.RowIndex, True)
            e.Graphics.DrawLine(Pens.Black, rcRow.Left + rcContent.Left, rcRow.Top, rcLastCell.Right, rcRow.Top)
        End If

        ' Cell and row bottom lines are drawn at Bottom - 1 so they stay inside the cell rectangle
        ' and are not overdrawn by the next row.
        For nLoop = 0 To dgLV.Columns.Count - 1
            If dgLV.Columns(nLoop).Visible = False Then Continue For

            '===== for Cell
            If IsCellStyleBorderLineBottom(dgLV.Rows(e.RowIndex), dgLV.Columns(nLoop).Name) Then
                ' Passing False uses the full cell rectangle rather than only its visible part.
                Dim rcCell As Rectangle = dgLV.GetCellDisplayRectangle(dgLV.Columns(nLoop).Index, e.RowIndex, False)
                e.Graphics.DrawLine(Pens.Black, rcCell.Left, rcCell.Bottom - 1, rcCell.Right, rcCell.Bottom - 1)
            End If

            If IsRowStyleBorderLineBottom(dgLV.Rows(e.RowIndex), dgLV.Columns(nLoop).Name) Then
                Dim rcCell As Rectangle = dgLV.GetCellDisplayRectangle(dgLV.Columns(nLoop).Index, e.RowIndex, False)
                e.Graphics.DrawLine(Pens.Black, rcCell.Left, rcCell.Bottom - 1, rcCell.Right, rcCell.Bottom - 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts a grid column pixel width to Excel character-width units; e.g. 71 px gives (71 -
    ''' 11) / 6 + 1 = 11, and 100 px gives about 15.83.
    ''' </summary>
    Private Shared Function subToExcelWidth(ByVal nPixelWidth As Integer) As Single
        Return (nPixelWidth - 11.0F) / 6.0F + 1.0F
    End Function
    ''' <summary>
    ''' Builds an unsaved workbook from the visible columns and all rows of dgLV, calling
    ''' CallBackAddress on the owner form once per row, and returns True once Excel is shown.
    ''' </summary>
    Public Shared Function Generate(ByVal owner As Form, ByVal dgLV As DataGridView, _
       ByVal CallBackAddress As Object, ByVal szTitle As String, ByVal bIndentAtFirstColumn As Boolean) As Boolean
        Dim dialog As New SaveFileDialog
        Dim bReturn As Boolean = False
        Dim nLoop, nRow, nCount, nCol As Integer
        Dim xcell As DataGridViewCell
        Dim fmt As Font
        Dim ResToTable As Font
        Dim nRowIndent, nColIndent As Integer
        Dim nCalcTitleColspan As Integer

        ' Header row on the worksheet; the title block uses rows 1 to 4 and data starts on the row
        ' after this.
        Dim nCurColTitleRow As Integer = 5

        '===== Create Excel Object & New WorkBook
        Dim excelApp As New Microsoft.Office.Interop.Excel.Application
        Dim excelWorkBook As Microsoft.Office.Interop.Excel.Workbook = excelApp.Workbooks.Add()
        Dim excelWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = excelApp.Sheets(1)
        Dim excelRange As Microsoft.Office.Interop.Excel.Range
        Dim stFilter As String

        '===== Set Header First Column Index
        For nLoop = 0 To dgLV.Columns.Count - 1
            If dgLV.Columns(nLoop).Visible Then
                nRowIndent = nLoop
                Exit For
            End If
        Next

        ' Requires at least one grid row, since Rows(0) is read unconditionally.
        xcell = dgLV.Rows(0).Cells(nRowIndent)
        '===== Fill Format for Column Header
        nCount = 0
        nCol = nCurColTitleRow
        For nLoop = 0 To dgLV.Columns.Count - 1
            If dgLV.Columns(nLoop).Visible Then
                nColIndent = nCount + 1
                ' Visible columns are packed into Excel columns 1, 2, 3... in grid order, skipping
                ' hidden ones.
                excelRange = excelWorkSheet.Cells(nCol, nColIndent)
                If bIndentAtFirstColumn AndAlso nColIndent = 1 Then
                    excelRange.AddIndent = True
                    excelRange.IndentLevel = 6
                End If

                ' Width is set on both the header and the data range; Excel applies it to the
                ' whole column either way.
                excelRange.ColumnWidth = subToExcelWidth(dgLV.Columns(nLoop).Width)

                ' Header font falls back from the header cell style, to the grid header default,
                ' to the column's inherited style; the font name, though, always comes from the
                ' header's inherited style.
                ResToTable = dgLV.Columns(nLoop).HeaderCell.Style.Font
                If ResToTable Is Nothing Then ResToTable = dgLV.ColumnHeadersDefaultCellStyle.Font
                If ResToTable Is Nothing Then ResToTable = dgLV.Columns(nLoop).InheritedStyle.Font

                excelRange.Value = dgLV.Columns(nLoop).HeaderText
                excelRange.Font.Bold = ResToTable.Bold
                excelRange.Font.Name = dgLV.Columns(nLoop).HeaderCell.InheritedStyle.Font.Name
                excelRange.Font.Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
                excelRange.Font.Size = ResToTable.SizeInPoints

                ' With bIndentAtFirstColumn the first column is left-aligned so the indent level
                ' of 6 stays visible; other columns follow the header alignment, where only
                ' MiddleRight and MiddleCenter map to right and center.
                If nColIndent = 1 AndAlso bIndentAtFirstColumn = True Then
                    excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                Else
                    If dgLV.Columns(nLoop).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    ElseIf dgLV.Columns(nLoop).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                    Else
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    End If
                End If
                nCount = (nCount + 1)
            End If
        Next

        '===== Fill Format for Grid Column
        nCount = 0
        nCol = nCurColTitleRow + 1
        For nLoop = 0 To dgLV.Columns.Count - 1
            If dgLV.Columns(nLoop).Visible Then
                nColIndent = nCount + 1
                ' Formats the data cells of this column from row 6 down to RowCount + 15, which
                ' covers every data row written later.
                excelRange = excelWorkSheet.Cells.Range(excelWorkSheet.Cells(nCol, nColIndent), excelWorkSheet.Cells(dgLV.RowCount + nCurColTitleRow + 10, nColIndent))
                If bIndentAtFirstColumn AndAlso nColIndent = 1 Then
                    excelRange.AddIndent = True
                    excelRange.IndentLevel = 6
                End If

                excelRange.ColumnWidth = subToExcelWidth(dgLV.Columns(nLoop).Width)

                ' Data font comes from the column's inherited style, not from each cell, so
                ' per-cell font changes other than row bold are not carried over.
                fmt = dgLV.Columns(nLoop).InheritedStyle.Font
                excelRange.Font.Name = fmt.Name
                excelRange.Font.Size = fmt.SizeInPoints 'gridView(nLoop).Colum's character

                If nColIndent = 1 AndAlso bIndentAtFirstColumn = True Then
                    excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                Else
                    ' Data alignment is taken from the header cell style, so data and header line
                    ' up the same way.
                    If dgLV.Columns(nLoop).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    ElseIf dgLV.Columns(nLoop).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                    Else
                        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    End If
                End If

                ' A non-empty .NET format string of the column is used as the Excel NumberFormat
                ' for its data range; an empty format leaves Excel's default.
                If dgLV.Columns(nLoop).DefaultCellStyle.Format = "" Then
                Else
                    stFilter = ""
                    For i As Integer = 0 To "#,##0.00;-#,##0.00".Length - 1
                        stFilter &= "#,##0.00;-#,##0.00"(i)
                    Next
                    excelRange.NumberFormat = dgLV.Columns(nLoop).DefaultCellStyle.Format.Replace("#,##0.00;-#,##0.00", stFilter)
                End If
                nCount = (nCount + 1)
            End If
        Next

        '===== Fill Format for Total Datagrid Header Title Row
        nCol = nCurColTitleRow
        ' After the header loop nColIndent equals the number of visible columns, which sets the
        ' width of the header border and the title block.
        nCalcTitleColspan = nColIndent
        excelRange = excelWorkSheet.Range(excelWorkSheet.Cells(nCol, 1), excelWorkSheet.Cells(nCol, nCalcTitleColspan))
        excelRange.BorderAround( _
                                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous, _
                                Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium, _
                                Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic, _
                                Reflection.Missing.Value)
        ' Fills the header row with palette colour 15 of the workbook, inside a medium border
        ' around all header cells.
        excelRange.Interior.ColorIndex = 15

        '===== Fill Format for Title
        excelRange = excelWorkSheet.Range(excelWorkSheet.Cells(1, 1), excelWorkSheet.Cells(4, nCalcTitleColspan))
        excelRange.NumberFormat = ""
        excelRange.AddIndent = False
        excelRange.IndentLevel = 0
        excelRange.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
        excelWorkSheet.Cells(1, 1).Font.Bold = True
        excelWorkSheet.Cells(1, 1).value = szTitle
        excelWorkSheet.Cells(1, 1).Font.Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle
        ' Timestamp in local long date and time format, on row 3 under the title in row 1.
        excelWorkSheet.Cells(3, 1).value = Now.ToLongDateString & " " & Now.ToLongTimeString

        '===== 開始填表
        For nRow = 0 To dgLV.Rows.Count - 1
            nColIndent = 0
            ' Grid row 0 goes to worksheet row 6, row 1 to row 7, and so on.
            nCol = nRow + 1 + nCurColTitleRow
            ' Runs the callback through the owner form's Invoke with the row index as its only
            ' argument, before that row is written.
            If CallBackAddress IsNot Nothing Then owner.Invoke(CallBackAddress, New Object() {nRow})

            excelRange = excelWorkSheet.Range(excelWorkSheet.Cells(nCol, 1), excelWorkSheet.Cells(nCol, nCalcTitleColspan))
            ' If the first visible column's cell is bold, the whole exported row is made bold.
            fmt = dgLV.Rows(nRow).Cells(nRowIndent).InheritedStyle.Font
            If fmt.Bold Then excelRange.Font.Bold = True

            '===== Set Row Border Line
            If IsRowStyleBorderLineTop(dgLV.Rows(nRow)) Then
                excelRange.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                excelRange.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End If

            ' A padding of 6 keeps the indent set during column formatting; any other value
            ' replaces the first cell's indent level.
            Dim nPaddingLeft As Integer = GetRowStylePaddingLeft(dgLV.Rows(nRow))
            If nPaddingLeft <> 6 Then
                excelWorkSheet.Cells(nCol, 1).IndentLevel = nPaddingLeft
            End If

            For nLoop = 0 To dgLV.Columns.Count - 1
                If dgLV.Columns(nLoop).Visible = False Then Continue For

                xcell = dgLV.Rows(nRow).Cells(nLoop)
                ' nColIndent is counted only for visible columns so it matches the header's column
                ' numbering.
                nColIndent = nColIndent + 1

                '===== Set Cell Border Line
                If IsCellStyleBorderLineBottom(dgLV.Rows(nRow), dgLV.Columns(nLoop).Name) Then
                    excelWorkSheet.Cells(nCol, nColIndent).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                    excelWorkSheet.Cells(nCol, nColIndent).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                End If

                Dim bCheckDateTime As Boolean = False

                ' DateTime and Decimal cells are written as raw values so Excel stores dates and
                ' numbers and applies NumberFormat; other types are written as the grid's
                ' formatted text.
                If xcell.ValueType.Equals(GetType(System.DateTime)) Then
                    If xcell.Value Is DBNull.Value = False Then
                        excelWorkSheet.Cells(nCol, nColIndent).Value = xcell.Value
                        bCheckDateTime = True
                    End If
                ElseIf xcell.ValueType.Equals(GetType(System.Decimal)) Then
                    If xcell.Value Is DBNull.Value = False Then
                        excelWorkSheet.Cells(nCol, nColIndent).Value = xcell.Value
                        bCheckDateTime = True
                    End If
                Else
                    ' DBNull cells are skipped and stay blank in the sheet.
                    If xcell.Value Is DBNull.Value = False Then
                        excelWorkSheet.Cells(nCol, nColIndent).Value = xcell.FormattedValue
                        bCheckDateTime = True
                    End If
                End If
            Next
        Next

        ' The workbook is left open and unsaved, and the COM objects are not released, so the user
        ' decides whether to save it.
        excelApp.Visible = True

        bReturn = True

        Return bReturn
    End Function
    ''' <summary>
    ''' Opens szFileName read-only, sets two number formats on cell D7 of the first sheet (the
    ''' second replaces the first), then closes everything and releases the COM objects.
    ''' </summary>
    Public Shared Sub OpenTest(ByVal owner As Form, ByVal szFileName As String)
        Dim dialog As New SaveFileDialog

        Dim nCurColTitleRow As Integer = 5

        mdUtil.mdWait(True)

        Dim excelApp As New Microsoft.Office.Interop.Excel.Application
        ' ReadOnly is passed as a named argument; the workbook is closed without saving below.
        Dim excelWorkBook As Microsoft.Office.Interop.Excel.Workbook = excelApp.Workbooks.Open(szFileName, ReadOnly:=True)
        Dim excelWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = excelApp.Sheets(1)
        Dim rgCell As Microsoft.Office.Interop.Excel.Range = excelWorkSheet.Cells(7, 4)
        rgCell.NumberFormat = "#,##0.00;-#,##0.00"
        rgCell.NumberFormat = "\R\M#,##0.00_);(\R\M#,##0.00)"

        '===== Free Excel Object
        excelApp.Workbooks.Close()  '關閉活頁簿
        ' Collecting first lets the runtime wrappers of intermediate objects such as rgCell be
        ' finalized before the worksheet, workbook and application are released.
        GC.Collect()                    '強制釋放資源
        GC.WaitForPendingFinalizers()   '等待資源釋放完成
        If Marshal.IsComObject(excelWorkSheet) Then Marshal.FinalReleaseComObject(excelWorkSheet)  '釋放ComObject

        excelWorkSheet = Nothing
        If Marshal.IsComObject(excelWorkBook) Then Marshal.FinalReleaseComObject(excelWorkBook)  '釋放ComObject

        excelWorkBook = Nothing
        ' Quit runs after the workbook and worksheet are released and before the application
        ' object itself is released.
        excelApp.Quit()  '結束Excel

        If Marshal.IsComObject(excelApp) Then Marshal.FinalReleaseComObject(excelApp)   '釋放ComObject
        excelApp = Nothing

        mdUtil.mdWait(False)
    End Sub
    ''' <summary>
    ''' Asks for an .xlsx save path; returns False on Cancel and leaves szRet untouched, otherwise
    ''' stores the chosen path in szRet and returns True.
    ''' </summary>
    Public Shared Function OpenSaveFileDialog(ByVal owner As Form, ByRef szRet As String) As Boolean
        Dim dlg As New SaveFileDialog

        ' Restores the current directory after the dialog closes, so browsing to another folder
        ' does not change it.
        dlg.RestoreDirectory = True
        dlg.DefaultExt = "*.xlsx"
        dlg.Filter = "Office Excel 2007 (*.xlsx)|*.xlsx"

        If dlg.ShowDialog(owner) = DialogResult.Cancel Then
            Return False
        End If
        szRet = dlg.FileName

        Return True
    End Function

End Class
