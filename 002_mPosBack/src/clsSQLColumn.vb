''' <summary>
''' Column helpers for the grids of the list and report windows.
''' </summary>
Public Class clsSQLColumn
    ''' <summary>
    ''' Shows the sum of the column in the grid's footer, formatted with szFormat ("{0:c2}").
    ''' </summary>
    Public Shared Sub SetSumColumnFooter(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal szFieldName As String, ByVal szFormat As String)
        gv.Columns(szFieldName).Summary.Add(DevExpress.Data.SummaryItemType.Sum, szFieldName, szFormat)
        gv.OptionsView.ShowFooter = True
    End Sub

    ''' <summary>
    ''' Gives the fields the grid szGridName shows from the table or view szTable: the columns of it
    ''' that the grid's layout in TSqlCol names, or each column when it has none, as field name to
    ''' caption in htField, the caption being the column name. No extra user fields
    ''' (lstUserField) or field formats (htFormat) are kept for the grids, so those stay as given.
    ''' </summary>
    Public Shared Sub GetField(ByVal szTable As String, ByVal htField As Hashtable, ByVal szGridName As String, _
                               ByVal lstUserField As List(Of String), Optional ByVal htFormat As Hashtable = Nothing)
        Dim dt As New DataTable
        Using conn As New SqlClient.SqlConnection(mdConst.mdGetSQLConnectString)
            Using cmd As New SqlClient.SqlCommand("SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@table AND (NOT EXISTS(SELECT * FROM TSqlCol WHERE sqlcolGridCtrlName=@grid) OR COLUMN_NAME IN (SELECT sqlcolTblColName FROM TSqlCol WHERE sqlcolGridCtrlName=@grid)) ORDER BY ORDINAL_POSITION", conn)
                cmd.Parameters.AddWithValue("@table", szTable)
                cmd.Parameters.AddWithValue("@grid", szGridName)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        For Each dr As DataRow In dt.Rows
            htField(dr("COLUMN_NAME")) = dr("COLUMN_NAME")
        Next
    End Sub
End Class
