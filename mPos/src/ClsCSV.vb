' Writes the contents of a grid or a data table to a CSV file that the user picks in a save
' dialog. Both overloads write one header line and then one line per row. Every field is wrapped
' in double quotes, with commas between fields. Quotes inside cell text are doubled, but header
' text is written as it is. The grid overload skips hidden columns and writes an empty field for
' image cells; the table overload writes every column and reports whether a file was written.
Imports System.IO

Public Class clsCSV
    Public Shared Sub LVExportToCSV(owner As Form, dgLV As DataGridView)
        Dim SaveFileDialog1 = New SaveFileDialog()
        SaveFileDialog1.RestoreDirectory = False
        SaveFileDialog1.DefaultExt = "*.csv"
        SaveFileDialog1.Filter = "CSV File|*.csv"

        If (SaveFileDialog1.ShowDialog(owner) = DialogResult.Cancel) Then
            Exit Sub
        End If

        Dim sFolder = SaveFileDialog1.FileName
        ' The chosen file is overwritten rather than appended to, and the Using block closes it
        ' even if a row throws partway through.
        Using sw As StreamWriter = New StreamWriter(sFolder)
            Dim stLine As String = ""
            Dim i As Integer
            Dim j As Integer
            Dim stCellText As String

            stLine = ""
            For i = 0 To dgLV.Columns.Count - 1
                If dgLV.Columns(i).Visible = True Then
                    ' A comma goes before every field except the first, so a line never starts or
                    ' ends with a separator.
                    If stLine <> "" Then
                        stLine = stLine & ","
                    End If
                    stCellText = dgLV.Columns(i).HeaderText
                    stLine = stLine & """" & stCellText & """"
                End If
            Next i
            sw.WriteLine(stLine)

            For j = 0 To dgLV.Rows.Count - 1
                stLine = ""
                For i = 0 To dgLV.Columns.Count - 1
                    If dgLV.Columns(i).Visible = True Then
                        Dim cell As DataGridViewCell = dgLV.Rows(j).Cells(i)
                        ' A bitmap has no text form, so an image cell becomes the empty quoted
                        ' field "".
                        If cell.ValueType.Equals(GetType(Bitmap)) Then
                            If stLine <> "" Then
                                stLine = stLine & ","
                            End If
                            stLine = stLine & """"""
                        Else
                            If stLine <> "" Then
                                stLine = stLine & ","
                            End If
                            ' FormattedValue is the text as the grid shows it, so formatted
                            ' numbers and dates come out as on screen. For example, He said "hi"
                            ' is written as "He said ""hi""".
                            stCellText = dgLV.Rows(j).Cells(i).FormattedValue
                            stLine = stLine & """" & Replace(stCellText, """", """""") & """"
                        End If

                    End If
                Next i
                sw.WriteLine(stLine)
            Next j
        End Using
    End Sub

    Public Shared Function LVExportToCSV(owner As Form, dt As DataTable) As Boolean
        Dim SaveFileDialog1 = New SaveFileDialog()
        SaveFileDialog1.RestoreDirectory = False
        SaveFileDialog1.DefaultExt = "*.csv"
        SaveFileDialog1.Filter = "CSV File|*.csv"

        If (SaveFileDialog1.ShowDialog(owner) = DialogResult.Cancel) Then
            Return False
        End If

        Dim sFolder = SaveFileDialog1.FileName
        Using sw As StreamWriter = New StreamWriter(sFolder)
            Dim stLine As String = ""
            Dim i As Integer
            Dim j As Integer
            Dim stCellText As String

            stLine = ""
            For i = 0 To dt.Columns.Count - 1
                If stLine <> "" Then
                    stLine = stLine & ","
                End If
                stCellText = dt.Columns(i).ColumnName
                stLine = stLine & """" & stCellText & """"
            Next i
            sw.WriteLine(stLine)

            For j = 0 To dt.Rows.Count - 1
                stLine = ""
                For i = 0 To dt.Columns.Count - 1
                    If stLine <> "" Then
                        stLine = stLine & ","
                    End If
                    ' Null cells become empty fields, because CStr would throw on DBNull.
                    If dt.Rows(j)(i) Is DBNull.Value Then
                        stCellText = ""
                    Else
                        stCellText = CStr(dt.Rows(j)(i))
                    End If
                    stLine = stLine & """" & Replace(stCellText, """", """""") & """"
                Next i
                sw.WriteLine(stLine)
            Next j
        End Using
        ' False is returned only when the user cancels the dialog.
        Return True
    End Function

End Class
