Imports System.IO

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
        If sfdFile.ShowDialog(owner) = DialogResult.Cancel Then Exit Sub

        path = sfdFile.FileName
        Using sw As StreamWriter = New StreamWriter(path)
            s = ""
            For j = 0 To dgLV.Columns.Count - 1
                If dgLV.Columns(j).Visible = True Then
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
                        If dgLV.Rows(i).Cells(j).ValueType.Equals(GetType(Bitmap)) Then
                            Continue For
                        End If
                        If s <> "" Then s = s & ","
                        v = dgLV.Rows(i).Cells(j).FormattedValue
                        s = s & Chr(34) & v & Chr(34)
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
                    If dt.Rows(i)(j) Is DBNull.Value Then
                        v = ""
                    Else
                        v = dt.Rows(i)(j)
                    End If
                    s = s & Chr(34) & v & Chr(34)
                Next

                sw.WriteLine(s)
            Next
        End Using

        Return True
    End Function

    Public Shared Function ReadCSV(path As String) As DataTable
        Try
            Dim str As StreamReader = New StreamReader(path)
            Dim rstr As String = str.ReadToEnd()

            str.Close()
            str.Dispose()

            Dim rows() As String = rstr.Split(New Char() {vbLf})

            Dim dt As New DataTable

            ' first row is the head

            Dim heads() As String = rows(0).Split(New Char() {","})

            For Each item In heads
                dt.Columns.Add(New DataColumn(item))
            Next

            Dim drRw As DataRow
            Dim readLine As String = ""

            For Each row In rows
                If row = rows(0) Then Continue For

                drRw = dt.NewRow

                ' remove carriage return character
                readLine = row.Replace(Convert.ToString(ControlChars.Cr), "")
                drRw.ItemArray = readLine.Split(New Char() {","})
                dt.Rows.Add(drRw)
            Next

            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
