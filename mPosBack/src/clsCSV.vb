' Writes a grid's or a table's rows to a quoted CSV file and reads such a file back into a
' DataTable. Each export writes a header line first, wraps every field in double quotes, and
' doubles any quotes inside data values. ReadCSV splits the file text into lines, takes the first
' line as column names, and passes each nonblank line to SplitCSVLine to split it into fields.
Imports System.IO
Imports System.Collections.Generic

Public Class clsCSV
    Public Shared Sub LVExportToCSV(ByVal owner As System.Windows.Forms.Form, _
                                       ByVal dgLV As DataGridView)
        Dim i As Integer
        Dim j As Integer
        Dim v As String
        Dim s As String
        Dim path As String
        Dim sfdFile As New SaveFileDialog

        sfdFile.RestoreDirectory = False
        sfdFile.DefaultExt = "*.csv"
        sfdFile.Filter = "CSV File|*.csv"
        ' Only Cancel stops the export; any other dialog result goes on to write the file.
        If sfdFile.ShowDialog(owner) = DialogResult.Cancel Then Exit Sub

        path = sfdFile.FileName
        ' This constructor overwrites an existing file and writes UTF-8 without a byte order mark.
        Using sw As StreamWriter = New StreamWriter(path)
            s = ""
            For j = 0 To dgLV.Columns.Count - 1
                If dgLV.Columns(j).Visible = True Then
                    ' The comma is added before every field but the first, so no line starts with
                    ' a separator.
                    If s <> "" Then s = s & ","
                    v = dgLV.Columns(j).HeaderText
                    s = s & Chr(34) & v & Chr(34)
                End If
            Next

            sw.WriteLine(s)

            For i = 0 To dgLV.Rows.Count - 1
                s = ""
                For j = 0 To dgLV.Columns.Count - 1
                    If dgLV.Columns(j).Visible = True Then
                        If s <> "" Then s = s & ","
                        ' Image cells are written as an empty quoted field, so later columns keep
                        ' their positions.
                        If dgLV.Rows(i).Cells(j).ValueType.Equals(GetType(Bitmap)) Then
                            v = ""
                        Else
                            v = dgLV.Rows(i).Cells(j).FormattedValue
                        End If
                        ' A value of 5" pipe is written as "5"" pipe".
                        s = s & Chr(34) & Replace(v, Chr(34), Chr(34) & Chr(34)) & Chr(34)
                    End If
                Next

                sw.WriteLine(s)
            Next
        End Using
    End Sub

    Public Shared Function LVExportToCSV(ByVal owner As System.Windows.Forms.Form, _
                                            ByVal dt As DataTable, _
                                          Optional ByVal szFileName As String = "") As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim v As String
        Dim s As String
        Dim path As String

        ' An empty file name shows the dialog, and Cancel returns False with nothing written.
        If szFileName = "" Then
            Dim sfdFile As New SaveFileDialog
            sfdFile.RestoreDirectory = False
            sfdFile.DefaultExt = "*.csv"
            sfdFile.Filter = "CSV File|*.csv"
            If sfdFile.ShowDialog(owner) = DialogResult.Cancel Then Return False
            path = sfdFile.FileName
        Else
            path = szFileName
        End If

        ' Encoding.UTF8 writes a byte order mark at the start of the file.
        Using sw As StreamWriter = New StreamWriter(path, False, System.Text.Encoding.UTF8)
            s = ""
            For j = 0 To dt.Columns.Count - 1
                If s <> "" Then s = s & ","
                v = dt.Columns.Item(j).ColumnName
                s = s & Chr(34) & v & Chr(34)
            Next

            sw.WriteLine(s)

            For i = 0 To dt.Rows.Count - 1
                s = ""
                For j = 0 To dt.Columns.Count - 1
                    If s <> "" Then s = s & ","
                    ' A DBNull value becomes an empty quoted field, and any other value is
                    ' converted to a string.
                    If dt.Rows(i)(j) Is DBNull.Value Then
                        v = ""
                    Else
                        v = dt.Rows(i)(j)
                    End If
                    s = s & Chr(34) & Replace(v, Chr(34), Chr(34) & Chr(34)) & Chr(34)
                Next

                sw.WriteLine(s)
            Next
        End Using

        Return True
    End Function

    Public Shared Function ReadCSV(path As String) As DataTable
        Try
            Dim rstr As String
            ' StreamReader detects a byte order mark, so the mark the table export writes does not
            ' end up in the first column name.
            Using str As StreamReader = New StreamReader(path)
                rstr = str.ReadToEnd()
            End Using

            ' Splitting on line feeds and removing carriage returns per line handles both CRLF and
            ' LF files.
            Dim rows() As String = rstr.Split(New Char() {vbLf})

            Dim dt As New DataTable

            ' first row is the head

            Dim heads() As String = SplitCSVLine(rows(0).Replace(Convert.ToString(ControlChars.Cr), ""))

            For Each item In heads
                ' Each column is created as a String column, so every value is read back as text.
                dt.Columns.Add(New DataColumn(item))
            Next

            Dim drRw As DataRow
            Dim readLine As String = ""

            For r As Integer = 1 To rows.Length - 1
                Dim row As String = rows(r)

                drRw = dt.NewRow

                ' remove carriage return character
                readLine = row.Replace(Convert.ToString(ControlChars.Cr), "")
                ' Blank lines are skipped, including the empty piece after the file's final line
                ' break.
                If readLine = "" Then Continue For
                ' A line with more fields than the table has columns makes this assignment throw.
                drRw.ItemArray = SplitCSVLine(readLine)
                dt.Rows.Add(drRw)
            Next

            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Walks the line one character at a time, with inQuotes tracking whether a quoted section is
    ''' open. For a,"b,""c""",d the result is a, then b,"c", then d.
    ''' </summary>
    Private Shared Function SplitCSVLine(ByVal line As String) As String()
        Dim fields As New List(Of String)
        Dim sb As New System.Text.StringBuilder
        Dim inQuotes As Boolean = False
        Dim k As Integer = 0
        While k < line.Length
            Dim c As Char = line(k)
            If inQuotes Then
                If c = Chr(34) Then
                    If k + 1 < line.Length AndAlso line(k + 1) = Chr(34) Then
                        sb.Append(c)
                        k += 1
                    Else
                        ' A single quote closes the section, and any characters after it up to the
                        ' next comma join the same field.
                        inQuotes = False
                    End If
                Else
                    sb.Append(c)
                End If
            ElseIf c = Chr(34) Then
                inQuotes = True
            ElseIf c = ","c Then
                fields.Add(sb.ToString())
                sb.Length = 0
            Else
                sb.Append(c)
            End If
            k += 1
        End While
        ' The last field is always added, so a trailing comma gives an empty final field and an
        ' empty line gives one empty field.
        fields.Add(sb.ToString())
        Return fields.ToArray()
    End Function

End Class
