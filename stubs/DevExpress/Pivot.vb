' Stand-in for DevExpress.XtraPivotGrid: a PivotGridControl groups its DataSource rows by the fields
' in the row and column areas and sums the fields in the data area. Each field is a button above the
' grid whose menu moves it to another area; the layout of the areas is saved and restored as XML.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports DevExpress.Utils

Namespace DevExpress.XtraPivotGrid

    Public Enum PivotArea
        RowArea
        ColumnArea
        FilterArea
        DataArea
    End Enum

    Public Enum PivotGroupInterval
        [Default]
        DateYear
        DateMonth
        DateDay
        DateDayOfWeek
        DateQuarter
        Hour
        Minute
        Second
    End Enum

    Public Class PivotGridField
        Inherits Component
        Friend Owner As PivotGridControl
        Private _Area As PivotArea

        Public Sub New(fieldName As String, area As PivotArea)
            Me.FieldName = fieldName
            _Area = area
        End Sub

        Public Property FieldName As String
        Public Property Name As String = ""
        Public Property Caption As String = ""
        Public Property GroupInterval As PivotGroupInterval
        Public Property UseNativeFormat As DefaultBoolean
        Public ReadOnly Property ValueFormat As New FormatInfo
        Public ReadOnly Property CellFormat As New FormatInfo
        ''' <summary>
        ''' A Friend field in this stub, whereas DevExpress exposes AreaIndex as a public property
        ''' of PivotGridField.
        ''' </summary>
        Friend AreaIndex As Integer

        ''' <summary>
        ''' Friend here, unlike DevExpress, where Area is a public property. Outside code can move a
        ''' field only through the field-button menu or RestoreLayoutFromStream.
        ''' </summary>
        Friend Property Area As PivotArea
            Get
                Return _Area
            End Get
            Set(value As PivotArea)
                _Area = value
                AreaIndex = If(Owner Is Nothing, 0, Owner.Fields.Where(Function(f) f.Area = value).Count())
                Owner?.RefreshData()
            End Set
        End Property

        Friend ReadOnly Property HeaderText As String
            Get
                Return If(Caption <> "", Caption, FieldName)
            End Get
        End Property

        ''' <summary>The group a row value falls in, and the text shown for it.</summary>
        Friend Function GroupValue(v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) OrElse Not TypeOf v Is Date Then Return v
            Dim d As Date = CDate(v)
            Select Case GroupInterval
                Case PivotGroupInterval.DateYear : Return d.Year
                Case PivotGroupInterval.DateMonth : Return d.Month
                Case PivotGroupInterval.DateDay : Return d.Day
                Case PivotGroupInterval.DateDayOfWeek : Return d.DayOfWeek
                Case PivotGroupInterval.DateQuarter : Return (d.Month - 1) \ 3 + 1
                Case PivotGroupInterval.Hour : Return d.Hour
                Case PivotGroupInterval.Minute : Return d.Minute
                Case PivotGroupInterval.Second : Return d.Second
            End Select
            Return v
        End Function

        Friend Function GroupText(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If ValueFormat.FormatType <> FormatType.None Then Return ValueFormat.Format(v)
            If GroupInterval = PivotGroupInterval.DateMonth Then Return MonthName(CInt(v))
            Return v.ToString()
        End Function
    End Class

    Public Class PivotGridFieldCollection
        Inherits Collection(Of PivotGridField)
        Private ReadOnly _Owner As PivotGridControl

        Friend Sub New(owner As PivotGridControl)
            _Owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(fieldName As String) As PivotGridField
            Get
                Return Me.FirstOrDefault(Function(f) f.FieldName = fieldName)
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As PivotGridField)
            item.Owner = _Owner
            item.AreaIndex = Me.Where(Function(f) f.Area = item.Area).Count()
            MyBase.InsertItem(index, item)
            _Owner.RefreshData()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _Owner.RefreshData()
        End Sub
    End Class

    Public Class PivotGridOptionsPrint
        Public Property PrintHeadersOnEveryPage As Boolean
        Public Property MergeColumnFieldValues As Boolean = True
        Public Property MergeRowFieldValues As Boolean = True
        Public Property PrintFilterHeaders As DefaultBoolean
        Public Property PrintColumnHeaders As DefaultBoolean
        Public Property PrintRowHeaders As DefaultBoolean
        Public Property PrintDataHeaders As DefaultBoolean
    End Class

    Public Class PivotGridControl
        Inherits UserControl
        Implements ISupportInitialize
        Private ReadOnly _Fields As PivotGridFieldCollection
        Private ReadOnly _Areas As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
        Private ReadOnly _Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                                         .RowHeadersVisible = False, .BackgroundColor = SystemColors.Window}
        Private _DataSource As Object
        Private _nUpdate As Integer
        Private _Result As DataTable

        Public Sub New()
            _Fields = New PivotGridFieldCollection(Me)
            Controls.Add(_Grid)
            Controls.Add(_Areas)
        End Sub

        Public ReadOnly Property Fields As PivotGridFieldCollection
            Get
                Return _Fields
            End Get
        End Property

        Public ReadOnly Property OptionsPrint As New PivotGridOptionsPrint

        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                RefreshData()
            End Set
        End Property

        Public Sub BeginUpdate()
            _nUpdate += 1
        End Sub

        Public Sub EndUpdate()
            _nUpdate = Math.Max(0, _nUpdate - 1)
            RefreshData()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        Private Function AreaFields(area As PivotArea) As List(Of PivotGridField)
            Return _Fields.Where(Function(f) f.Area = area).OrderBy(Function(f) f.AreaIndex).ToList()
        End Function

        ''' <summary>Shows each area with its field buttons and the summed rows.</summary>
        Friend Sub RefreshData()
            ' RefreshData is Friend in this stub, unlike DevExpress, where it is a public method
            ' of PivotGridControl.
            If _nUpdate > 0 Then Return
            _Areas.Controls.Clear()
            For Each area As PivotArea In [Enum].GetValues(GetType(PivotArea))
                _Areas.Controls.Add(New Label With {.Text = area.ToString().Replace("Area", "") & ":", .AutoSize = True, .Margin = New Padding(6, 8, 0, 0)})
                For Each field As PivotGridField In AreaFields(area)
                    Dim btn As New Button With {.Text = field.HeaderText, .AutoSize = True, .Tag = field}
                    AddHandler btn.Click, AddressOf FieldButton_Click
                    _Areas.Controls.Add(btn)
                Next
            Next
            _Result = Summarize()
            _Grid.DataSource = _Result
        End Sub

        Private Sub FieldButton_Click(sender As Object, e As EventArgs)
            Dim btn As Button = CType(sender, Button)
            Dim field As PivotGridField = CType(btn.Tag, PivotGridField)
            Dim menu As New ContextMenuStrip
            For Each area As PivotArea In [Enum].GetValues(GetType(PivotArea))
                Dim target As PivotArea = area
                Dim item As ToolStripItem = menu.Items.Add(area.ToString(), Nothing, Sub() field.Area = target)
                item.Enabled = area <> field.Area
            Next
            menu.Show(btn, New Point(0, btn.Height))
        End Sub

        ''' <summary>
        ''' One row per group of the row fields, one column per group of the column fields and data
        ''' field, with grand totals. A data field that is not a number is counted.
        ''' </summary>
        Private Function Summarize() As DataTable
            Dim result As New DataTable("Pivot")
            Dim rowFields As List(Of PivotGridField) = AreaFields(PivotArea.RowArea)
            Dim colFields As List(Of PivotGridField) = AreaFields(PivotArea.ColumnArea)
            Dim dataFields As List(Of PivotGridField) = AreaFields(PivotArea.DataArea)
            Dim src As IList = Nothing
            Dim srcObj As Object = _DataSource
            If TypeOf srcObj Is DataSet AndAlso CType(srcObj, DataSet).Tables.Count > 0 Then srcObj = CType(srcObj, DataSet).Tables(0)
            If TypeOf srcObj Is IListSource Then src = CType(srcObj, IListSource).GetList() Else src = TryCast(srcObj, IList)
            If src Is Nothing OrElse (rowFields.Count = 0 AndAlso colFields.Count = 0 AndAlso dataFields.Count = 0) Then Return result

            Dim cells As New Dictionary(Of String, Decimal)
            Dim rowKeys As New SortedDictionary(Of String, String())
            Dim colKeys As New SortedDictionary(Of String, String)
            ' The key sorts the groups in their order; the texts are shown for them.
            Dim keyOf = Function(row As Object, fields As List(Of PivotGridField))
                            Dim values = fields.Select(Function(f) f.GroupValue(FieldValue(row, f.FieldName))).ToList()
                            Return Tuple.Create(String.Join(vbTab, values.Select(Function(v) SortKey(v))), fields.Select(Function(f, i) f.GroupText(values(i))).ToArray())
                        End Function
            ' Fields in the filter area only get buttons and leave every row in, whereas
            ' DevExpress lets a field's filter values narrow the data.
            For Each row As Object In src
                Dim rowKey = keyOf(row, rowFields)
                Dim colKey = keyOf(row, colFields)
                Dim rk As String = rowKey.Item1, ck As String = colKey.Item1
                rowKeys(rk) = rowKey.Item2
                colKeys(ck) = String.Join(" / ", colKey.Item2)
                For Each df As PivotGridField In dataFields
                    Dim v As Object = FieldValue(row, df.FieldName)
                    ' Every data field is summed, with non-numbers counted as 1. DevExpress
                    ' instead picks the summary by the field's SummaryType, which is Sum by
                    ' default and has no counterpart in this stub.
                    Dim amt As Decimal = If(v Is Nothing OrElse IsDBNull(v), 0D, If(ExportTable.IsNumber(v), CDec(v), 1D))
                    For Each key As String In {rk & vbLf & ck, rk & vbLf & "*", "*" & vbLf & ck, "*" & vbLf & "*"}
                        Dim k As String = key & vbLf & df.FieldName
                        cells(k) = If(cells.ContainsKey(k), cells(k), 0D) + amt
                    Next
                Next
            Next

            For Each f As PivotGridField In rowFields
                result.Columns.Add(f.HeaderText)
            Next
            Dim dataCols As New List(Of Tuple(Of String, PivotGridField, DataColumn))
            Dim colList As List(Of String) = colKeys.Keys.ToList()
            If colFields.Count > 0 Then colList.Add("*")
            For Each ck As String In colList
                For Each df As PivotGridField In dataFields
                    Dim szHead As String = If(ck = "*", "Grand Total", colKeys(ck))
                    If dataFields.Count > 1 OrElse colFields.Count = 0 Then szHead = (szHead & " " & df.HeaderText).Trim()
                    Dim dc As DataColumn = result.Columns.Add(UniqueName(result, szHead), GetType(String))
                    dataCols.Add(Tuple.Create(ck, df, dc))
                Next
            Next
            Dim rowList As List(Of String) = rowKeys.Keys.ToList()
            If rowFields.Count > 0 Then rowList.Add("*")
            For Each rk As String In rowList
                Dim dr As DataRow = result.NewRow()
                For i As Integer = 0 To rowFields.Count - 1
                    dr(i) = If(rk = "*", If(i = 0, "Grand Total", ""), rowKeys(rk)(i))
                Next
                For Each t In dataCols
                    Dim k As String = rk & vbLf & t.Item1 & vbLf & t.Item2.FieldName
                    If cells.ContainsKey(k) Then dr(t.Item3) = If(t.Item2.CellFormat.FormatType = FormatType.None, cells(k).ToString("#,##0.##"), t.Item2.CellFormat.Format(cells(k)))
                Next
                result.Rows.Add(dr)
            Next
            Return result
        End Function

        Private Shared Function UniqueName(tbl As DataTable, sz As String) As String
            Dim name As String = If(sz = "", "Value", sz)
            Dim n As Integer = 1
            While tbl.Columns.Contains(name)
                n += 1
                name = sz & " (" & n & ")"
            End While
            Return name
        End Function

        ''' <summary>A key that sorts numbers and dates in their order.</summary>
        Private Shared Function SortKey(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyyMMddHHmmss")
            If ExportTable.IsNumber(v) Then Return (CDec(v) + 1000000000000D).ToString("000000000000000.0000")
            Return v.ToString()
        End Function

        Private Shared Function FieldValue(row As Object, field As String) As Object
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(field, True)
            Return If(prop Is Nothing, Nothing, prop.GetValue(row))
        End Function

#Region "Layout and export"
        Public Sub SaveLayoutToStream(stream As Stream)
            ' This XML is the stub's own list of Field elements, not the DevExpress layout
            ' serialization format.
            Dim doc As New XElement("PivotLayout")
            For Each f As PivotGridField In _Fields
                doc.Add(New XElement("Field", New XAttribute("Name", f.Name), New XAttribute("FieldName", f.FieldName), New XAttribute("Caption", f.Caption),
                                     New XAttribute("Area", f.Area.ToString()), New XAttribute("AreaIndex", f.AreaIndex), New XAttribute("GroupInterval", f.GroupInterval.ToString()),
                                     New XAttribute("ValueFormat", f.ValueFormat.FormatString), New XAttribute("CellFormat", f.CellFormat.FormatString)))
            Next
            doc.Save(stream)
        End Sub

        ''' <summary>Puts each saved field, found by its name, back in its area; fields not yet there are added.</summary>
        Public Sub RestoreLayoutFromStream(stream As Stream)
            Dim doc As XElement = XElement.Load(stream)
            BeginUpdate()
            Try
                For Each x As XElement In doc.Elements("Field")
                    Dim f As PivotGridField = _Fields.FirstOrDefault(Function(p) If(x.@Name <> "", p.Name = x.@Name, p.FieldName = x.@FieldName))
                    If f Is Nothing Then
                        f = New PivotGridField(x.@FieldName, PivotArea.FilterArea) With {.Name = x.@Name, .Caption = x.@Caption}
                        _Fields.Add(f)
                    End If
                    f.GroupInterval = CType([Enum].Parse(GetType(PivotGroupInterval), x.@GroupInterval), PivotGroupInterval)
                    f.Area = CType([Enum].Parse(GetType(PivotArea), x.@Area), PivotArea)
                    f.AreaIndex = CInt(x.@AreaIndex)
                    If x.@ValueFormat <> "" Then f.ValueFormat.FormatType = FormatType.Custom : f.ValueFormat.FormatString = x.@ValueFormat
                    If x.@CellFormat <> "" Then f.CellFormat.FormatType = FormatType.Custom : f.CellFormat.FormatString = x.@CellFormat
                Next
            Finally
                EndUpdate()
            End Try
        End Sub

        Private Function ShownRows() As ExportTable
            Dim tbl As New ExportTable(_Result.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
            For Each dr As DataRow In _Result.Rows
                Dim texts As String() = dr.ItemArray.Select(Function(v) Convert.ToString(v)).ToArray()
                tbl.AddRow(texts.Cast(Of Object).ToArray(), texts)
            Next
            Return tbl
        End Function

        Public Sub ExportToCsv(filePath As String)
            ShownRows().WriteSeparated(filePath, ",")
        End Sub

        Public Sub ExportToText(filePath As String)
            ShownRows().WriteSeparated(filePath, vbTab)
        End Sub

        Public Sub ExportToXls(filePath As String)
            ShownRows().WriteXls(filePath)
        End Sub

        Public Sub ExportToXlsx(filePath As String)
            ShownRows().WriteXlsx(filePath)
        End Sub

        Public Sub ExportToPdf(filePath As String)
            ShownRows().WritePdf(filePath)
        End Sub

        ''' <summary>The rows as a text table in an RTF document.</summary>
        Public Sub ExportToRtf(filePath As String)
            ' The export holds the rows as monospaced text lines, not the formatted table that
            ' DevExpress writes.
            Dim sb As New StringBuilder("{\rtf1\ansi{\fonttbl{\f0\fmodern Courier New;}}\f0\fs16 ")
            For Each line As String In ShownRows().TextLines()
                For Each ch As Char In line
                    If ch = "\"c OrElse ch = "{"c OrElse ch = "}"c Then
                        sb.Append("\"c).Append(ch)
                    ElseIf AscW(ch) > 127 Then
                        sb.Append("\u").Append(If(AscW(ch) > 32767, AscW(ch) - 65536, AscW(ch))).Append("?")
                    Else
                        sb.Append(ch)
                    End If
                Next
                sb.Append("\par ")
            Next
            sb.Append("}")
            File.WriteAllText(filePath, sb.ToString(), Encoding.ASCII)
        End Sub
#End Region
    End Class
End Namespace
