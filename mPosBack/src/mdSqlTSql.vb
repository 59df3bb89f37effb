''' <summary>
''' Appends one T-SQL statement to a batch that the caller runs later (mdSQLTransEndRet,
''' mdSQLFillData, clsSQLConn). Fields and values come as the lists that mdDBInstString builds,
''' already written as literals or T-SQL expressions. Each statement of the Trans forms is followed
''' by an error check that rolls the batch's transaction back and stops the batch.
''' </summary>
Module mdSqlTSql
    Private Const szTransErrChk As String = " IF @@ERROR<>0 BEGIN ROLLBACK TRANSACTION RETURN END " & vbCrLf

    Public Sub mdSQLTransInsertSimple(ByRef szSQL As String, ByVal szTable As String, ByVal szFields As String, ByVal szValues As String)
        szSQL &= " INSERT INTO " & szTable & " (" & szFields & ") VALUES (" & szValues & ") " & vbCrLf
    End Sub

    Public Sub mdSQLTransInsert(ByRef szSQL As String, ByVal szTable As String, ByVal szFields As String, ByVal szValues As String)
        mdSQLTransInsertSimple(szSQL, szTable, szFields, szValues)
        szSQL &= szTransErrChk
    End Sub

    Public Sub mdSQLTransInsert(ByVal sbSQL As System.Text.StringBuilder, ByVal szTable As String, ByVal sbFields As System.Text.StringBuilder, ByVal sbValues As System.Text.StringBuilder)
        Dim szSQL As String = ""
        mdSQLTransInsert(szSQL, szTable, sbFields.ToString, sbValues.ToString)
        sbSQL.Append(szSQL)
    End Sub

    ''' <summary>
    ''' szSet is the "col=value,..." list; an empty szWhere updates every row.
    ''' </summary>
    Public Sub mdSQLTransSet(ByRef szSQL As String, ByVal szTable As String, ByVal szSet As String, ByVal szWhere As String)
        szSQL &= " UPDATE " & szTable & " SET " & szSet & mdSQLWhere(szWhere) & " " & vbCrLf & szTransErrChk
    End Sub

    Public Sub mdSQLTransSet(ByVal sbSQL As System.Text.StringBuilder, ByVal szTable As String, ByVal sbSet As System.Text.StringBuilder, ByVal szWhere As String)
        Dim szSQL As String = ""
        mdSQLTransSet(szSQL, szTable, sbSet.ToString, szWhere)
        sbSQL.Append(szSQL)
    End Sub

    ''' <summary>
    ''' An empty or Nothing szWhere deletes every row of the table.
    ''' </summary>
    Public Sub mdSQLTransDelete(ByRef szSQL As String, ByVal szTable As String, ByVal szWhere As String)
        szSQL &= " DELETE FROM " & szTable & mdSQLWhere(szWhere) & " " & vbCrLf & szTransErrChk
    End Sub

    Public Sub mdSQLTransDelete(ByVal sbSQL As System.Text.StringBuilder, ByVal szTable As String, ByVal szWhere As String)
        Dim szSQL As String = ""
        mdSQLTransDelete(szSQL, szTable, szWhere)
        sbSQL.Append(szSQL)
    End Sub

    Private Function mdSQLWhere(ByVal szWhere As String) As String
        If szWhere Is Nothing OrElse szWhere.Trim = "" Then Return ""
        Return " WHERE " & szWhere
    End Function

    ''' <summary>
    ''' Turns search text into the body of a LIKE pattern that the caller puts inside quotes: the
    ''' text, with its quotes doubled, matched anywhere.
    ''' </summary>
    Public Function mdSQLMakeSearchString(ByVal szSearch As String) As String
        Return "%" & mdDBUtil.mdSQLMkStr(If(szSearch, "").Trim) & "%"
    End Function
End Module
