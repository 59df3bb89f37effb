' Part of the DevExpress stand-in: writes the rows a grid, pivot grid or report shows to the export
' files the parts ask for: CSV and text, XLS (a BIFF2 worksheet), XLSX (through EPPlus) and PDF (a plain
' PDF of the rows as a text table).
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports OfficeOpenXml

Namespace DevExpress

    ''' <summary>A header row and data rows, each cell with its value and the text shown for it.</summary>
    Friend Class ExportTable
        Public ReadOnly Headers As String()
        Public ReadOnly Values As New List(Of Object())
        Public ReadOnly Texts As New List(Of String())

        Public Sub New(headers As String())
            Me.Headers = headers
        End Sub

        Public Sub AddRow(values As Object(), texts As String())
            Me.Values.Add(values)
            Me.Texts.Add(texts)
        End Sub

        Friend Shared Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Integer OrElse
                TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte
        End Function

        Public Sub WriteSeparated(filePath As String, separator As String)
            Dim sb As New StringBuilder
            For Each row As String() In {Headers}.Concat(Texts)
                sb.AppendLine(String.Join(separator, row.Select(Function(t) Quote(t, separator))))
            Next
            File.WriteAllText(filePath, sb.ToString(), Encoding.UTF8)
        End Sub

        Private Shared Function Quote(text As String, separator As String) As String
            If text.Contains(separator) OrElse text.Contains("""") OrElse text.Contains(vbLf) OrElse text.Contains(vbCr) Then Return """" & text.Replace("""", """""") & """"
            Return text
        End Function

        Public Sub WriteXlsx(filePath As String)
            Using pkg As New ExcelPackage()
                Dim ws As ExcelWorksheet = pkg.Workbook.Worksheets.Add("Sheet1")
                For c As Integer = 0 To Headers.Length - 1
                    ws.Cells(1, c + 1).Value = Headers(c)
                    ws.Cells(1, c + 1).Style.Font.Bold = True
                Next
                For r As Integer = 0 To Values.Count - 1
                    For c As Integer = 0 To Headers.Length - 1
                        Dim v As Object = Values(r)(c)
                        If IsNumber(v) Then
                            ws.Cells(r + 2, c + 1).Value = v
                        ElseIf TypeOf v Is Date Then
                            ws.Cells(r + 2, c + 1).Value = v
                            ws.Cells(r + 2, c + 1).Style.Numberformat.Format = "yyyy-mm-dd hh:mm:ss"
                        Else
                            ws.Cells(r + 2, c + 1).Value = Texts(r)(c)
                        End If
                    Next
                Next
                If ws.Dimension IsNot Nothing Then ws.Cells(ws.Dimension.Address).AutoFitColumns()
                pkg.SaveAs(New FileInfo(filePath))
            End Using
        End Sub

        ''' <summary>A BIFF2 worksheet: numbers and dates (with the date FORMAT 1) as NUMBER records, everything else as LABEL text.</summary>
        Public Sub WriteXls(filePath As String)
            ' Cell text goes out in code page 1252 in this stub, so characters outside that code
            ' page are lost. DevExpress's XLS export keeps Unicode text.
            Dim ansi As Encoding = Encoding.GetEncoding(1252)
            Using bw As New BinaryWriter(File.Create(filePath))
                Dim rec = Sub(id As Integer, data As Byte())
                              bw.Write(CUShort(id))
                              bw.Write(CUShort(data.Length))
                              bw.Write(data)
                          End Sub
                rec(&H9, {2, 0, &H10, 0})
                Dim dims As New MemoryStream
                Using dw As New BinaryWriter(dims)
                    dw.Write(CUShort(0)) : dw.Write(CUShort(Values.Count + 1)) : dw.Write(CUShort(0)) : dw.Write(CUShort(Headers.Length))
                End Using
                rec(&H0, dims.ToArray())
                For Each fmt As String In {"General", "yyyy-mm-dd hh:mm:ss"}
                    rec(&H1E, {CByte(fmt.Length)}.Concat(ansi.GetBytes(fmt)).ToArray())
                Next
                For r As Integer = 0 To Values.Count
                    For c As Integer = 0 To Headers.Length - 1
                        Dim v As Object = If(r = 0, Nothing, Values(r - 1)(c))
                        Dim bDate As Boolean = TypeOf v Is Date, bNumber As Boolean = bDate OrElse IsNumber(v)
                        Dim cell As New MemoryStream
                        Using cw As New BinaryWriter(cell)
                            cw.Write(CUShort(r)) : cw.Write(CUShort(c)) : cw.Write(New Byte() {0, If(bDate, 1, 0), 0})
                            If bNumber Then
                                cw.Write(If(bDate, CDate(v).ToOADate(), Convert.ToDouble(v, CultureInfo.InvariantCulture)))
                            Else
                                Dim bytes As Byte() = ansi.GetBytes(If(r = 0, Headers(c), Texts(r - 1)(c)))
                                ' Text past 255 bytes is cut off in this stub, because a BIFF2
                                ' label holds no more. DevExpress's XLS export keeps longer cell
                                ' text whole.
                                If bytes.Length > 255 Then ReDim Preserve bytes(254)
                                cw.Write(CByte(bytes.Length)) : cw.Write(bytes)
                            End If
                        End Using
                        rec(If(bNumber, &H3, &H4), cell.ToArray())
                    Next
                Next
                rec(&HA, New Byte() {})
            End Using
        End Sub

        ''' <summary>The rows as lines of a text table, each column as wide as its widest text.</summary>
        Public Function TextLines() As List(Of String)
            ' The PDF here is a Courier text table whose columns are cut at 40 characters.
            ' DevExpress's PDF export prints the grid's cells with their own fonts and widths.
            Dim widths As Integer() = Headers.Select(Function(h, c) Math.Min(40, Math.Max(h.Length, Texts.Select(Function(t) t(c).Length).DefaultIfEmpty(0).Max()))).ToArray()
            Dim fmt = Function(row As String()) String.Join(" | ", row.Select(Function(t, c) If(t.Length > widths(c), t.Substring(0, widths(c)), t.PadRight(widths(c))))).TrimEnd()
            Dim lines As New List(Of String) From {fmt(Headers), New String("-"c, Math.Max(1, widths.Sum() + 3 * Math.Max(0, widths.Length - 1)))}
            lines.AddRange(Texts.Select(fmt))
            Return lines
        End Function

        Public Sub WritePdf(filePath As String)
            PdfText.Write(filePath, TextLines())
        End Sub
    End Class

    ''' <summary>Writes lines of text in Courier to a PDF of A4 pages, landscape when the lines are long.</summary>
    Friend Module PdfText
        Public Sub Write(filePath As String, lines As List(Of String))
            Dim nMax As Integer = Math.Max(1, lines.Select(Function(l) l.Length).DefaultIfEmpty(1).Max())
            Dim bLandscape As Boolean = nMax > 110
            Dim w As Double = If(bLandscape, 842, 595), h As Double = If(bLandscape, 595, 842), margin As Double = 36
            Dim size As Double = Math.Max(4, Math.Min(9, (w - 2 * margin) / (nMax * 0.6)))
            Dim nPerPage As Integer = CInt(Math.Floor((h - 2 * margin) / (size * 1.2)))
            Dim pages As New List(Of List(Of String))
            For i As Integer = 0 To Math.Max(0, lines.Count - 1) Step nPerPage
                pages.Add(lines.Skip(i).Take(nPerPage).ToList())
            Next
            Dim ansi As Encoding = Encoding.GetEncoding(1252)
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim objs As New List(Of Byte())
            ' 1 catalog, 2 page tree, 3 font, then a page and its content for each page.
            Dim kids As String = String.Join(" ", Enumerable.Range(0, pages.Count).Select(Function(p) (4 + 2 * p) & " 0 R"))
            objs.Add(ansi.GetBytes("<< /Type /Catalog /Pages 2 0 R >>"))
            objs.Add(ansi.GetBytes("<< /Type /Pages /Kids [" & kids & "] /Count " & pages.Count & " >>"))
            objs.Add(ansi.GetBytes("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>"))
            For p As Integer = 0 To pages.Count - 1
                Dim sb As New StringBuilder
                sb.Append("BT /F1 ").Append(size.ToString("0.##", inv)).Append(" Tf ").Append((size * 1.2).ToString("0.##", inv)).Append(" TL ")
                sb.Append(margin.ToString(inv)).Append(" ").Append((h - margin - size).ToString("0.##", inv)).Append(" Td").Append(vbLf)
                For Each line As String In pages(p)
                    sb.Append("(").Append(line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")).Append(") Tj T*").Append(vbLf)
                Next
                sb.Append("ET")
                Dim content As Byte() = ansi.GetBytes(sb.ToString())
                objs.Add(ansi.GetBytes("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & w & " " & h & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * p) & " 0 R >>"))
                objs.Add(ansi.GetBytes("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf).Concat(content).Concat(ansi.GetBytes(vbLf & "endstream")).ToArray())
            Next
            Using fs As FileStream = File.Create(filePath)
                Dim put = Sub(s As String)
                              Dim b As Byte() = ansi.GetBytes(s)
                              fs.Write(b, 0, b.Length)
                          End Sub
                put("%PDF-1.4" & vbLf)
                Dim offsets As New List(Of Long)
                For i As Integer = 0 To objs.Count - 1
                    offsets.Add(fs.Position)
                    put((i + 1) & " 0 obj" & vbLf)
                    fs.Write(objs(i), 0, objs(i).Length)
                    put(vbLf & "endobj" & vbLf)
                Next
                Dim xref As Long = fs.Position
                put("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o As Long In offsets
                    put(o.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                put("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub
    End Module
End Namespace
