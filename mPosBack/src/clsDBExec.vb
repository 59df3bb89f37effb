' Builds T-SQL script text for document names and for removing a sale transaction. The two
' SQLGetDocName overloads append a lookup-or-insert of a name in TDocName for the current branch
' to a caller's script. That script issues ROLLBACK TRANSACTION on failure, so the caller must
' already have begun a transaction. DeleteTrans first reads the header and detail rows, then sends
' one batch that restores a linked deposit transaction, reverses paid quantities on order lines,
' recomputes the order's finished flag and deletes the transaction's rows.
Imports System.Text
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports mPosBack.clsTrnHdr
Partial Public Class clsDBExec
    Private Shared constDeleteDay As Integer = 2
    Public Shared constDeleteKtnHour As Integer = 10

    ''' <summary>
    ''' Appends to sqlTrans and also returns it. szKey must name a declared T-SQL variable that ends
    ''' up holding the matching docnameid, or a newly inserted one. With bKey, szVal is a SQL
    ''' expression or variable placed as is; otherwise it is text that is escaped and quoted as
    ''' N'...'.
    ''' </summary>
    Public Shared Function SQLGetDocName(ByRef sqlTrans As String, ByVal szKey As String, ByVal szVal As String, Optional ByVal bKey As Boolean = False) As String
        Dim szFldList As String = ""
        Dim szValList As String = ""

        If bKey Then
            ' A null name makes the script roll back and return the error message ending with the
            ' key name instead of inserting anything.
            sqlTrans += " If " & szVal & " is null begin Rollback transaction select N'" + _
                    mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ErrorInternalError", "")) & mdDBUtil.mdSQLMkStr(szKey) & ")'  RETURN END ELSE BEGIN " & vbCrLf
            ' Comparing the varbinary casts demands a byte-exact match, so names that differ only
            ' in case or accents count as different even under a case-insensitive collation.
            sqlTrans += " SET " & szKey & "=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(" & szVal & " AS varbinary(250)) AND docName=" & szVal & " AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) " & vbCrLf
            sqlTrans += " END " & vbCrLf
        Else
            sqlTrans += " SET " & szKey & "=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AS varbinary(250)) AND docName=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) " & vbCrLf
        End If
        ' No match leaves the variable at 0. The new id is the branch's highest docnameid plus
        ' one: with ids 1 to 7 it becomes 8, and an empty branch gives 1.
        sqlTrans += " if " & szKey & "=0 begin " & vbCrLf
        sqlTrans += " SET " & szKey & "=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1 " & vbCrLf
        sqlTrans += " IF " & szKey & "=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbCrLf

        mdDBUtil.mdDBInstString(szFldList, szValList, "docnameid", szKey, "|", True)
        ' bKey is passed through so the name is written the same way it was matched above, either
        ' as an expression or as quoted text.
        mdDBUtil.mdDBInstString(szFldList, szValList, "docName", szVal, "|", bKey)
        mdDBUtil.mdDBInstString(szFldList, szValList, "bchid", "(ISNULL((Select bchid From TCompany),0))", "|", True)

        mdSqlTSql.mdSQLTransInsert(sqlTrans, "TDocName", szFldList, szValList)

        ' Closes the block opened by the zero check, so the insert runs only when the lookup found
        ' nothing.
        sqlTrans += "  END " & vbCrLf

        Return sqlTrans
    End Function

    ''' <summary>
    ''' StringBuilder form of the same script, appended in place. Unlike the string form, the error
    ''' message here is not N-prefixed.
    ''' </summary>
    Public Shared Sub SQLGetDocName(ByRef sqlTrans As System.Text.StringBuilder, ByVal szKey As String, ByVal szVal As String, Optional ByVal bKey As Boolean = False)
        Dim szFldList As New System.Text.StringBuilder
        Dim szValList As New System.Text.StringBuilder
        Dim szSetList As New System.Text.StringBuilder

        If bKey Then
            sqlTrans.AppendLine(" IF (" & szVal & " is null) BEGIN ROLLBACK TRANSACTION SELECT '" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ErrorInternalError", "")) & mdDBUtil.mdSQLMkStr(szKey) & ")'  RETURN END ELSE BEGIN ")
            sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT TOP 1 docnameid FROM TDocName WHERE CAST(docName AS varbinary(250))=CAST(" & szVal & " AS varbinary(250)) AND docName=" & szVal & " AND bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0)) ")
            sqlTrans.AppendLine(" END ")
        Else
            sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT TOP 1 docnameid FROM TDocName WHERE CAST(docName AS varbinary(250))=CAST(N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AS varbinary(250)) AND docName=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AND bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0)) ")
        End If
        sqlTrans.AppendLine(" IF (" & szKey & "=0) begin ")
        sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT max(docnameid) FROM TDocName WHERE bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0))+1 ")
        sqlTrans.AppendLine(" IF (" & szKey & "=0) BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;")

        mdDBUtil.mdDBInstString(szFldList, szValList, "docnameid", szKey, szSetList, True)
        mdDBUtil.mdDBInstString(szFldList, szValList, "docName", szVal, szSetList, bKey)
        mdDBUtil.mdDBInstString(szFldList, szValList, "bchid", "(ISNULL((Select bchid FROM TCompany),0))", szSetList, True)

        mdSqlTSql.mdSQLTransInsert(sqlTrans, "TDocName", szFldList, szValList)
        sqlTrans.AppendLine(" END ")
    End Sub

    Public Shared Function DeleteTrans(ByVal trnhdrid As Integer) As Boolean
        'Delete Transaction, Transaction Payment, Transaction Stock
        Dim szFldList As String = ""
        Dim szValList As String = ""
        Dim szSetList As String = ""
        Dim bResult As Boolean
        Dim dsItem As New DataSet
        Dim sqlTrans As String = ""

        sqlTrans += " Select * from TTrnHdr where trnhdrid=" & trnhdrid & vbCrLf
        sqlTrans += " Select * from TTrnDtl where trnhdrid=" & trnhdrid & " order by trndtlIndex" & vbCrLf

        ' The batch returns two result sets: Tables(0) holds the header and Tables(1) holds the
        ' detail lines in index order.
        mdSqlComm.mdSQLFillData(sqlTrans, dsItem, Nothing)

        ' A header without details is also refused. The method logs and returns False before any
        ' change is sent.
        If dsItem.Tables(0).Rows.Count = 0 OrElse dsItem.Tables(1).Rows.Count = 0 Then
            clsCommon.LogException("clsDBExec.DeleteTrans.Error : No Records", Nothing)
            Return False
        End If

        sqlTrans = ""
        sqlTrans += " DECLARE @tmpBit bit " & vbCrLf
        sqlTrans += " declare @Count int " & vbCrLf
        sqlTrans += " declare @id int " & vbCrLf
        sqlTrans += " begin transaction " & vbCrLf
        ' Finds a transaction whose trnhdrDpstRefid points at this one. Its void date, void user,
        ' void reason and reference are then cleared.
        sqlTrans += " SET @id=(SELECT trnhdrid FROM TTrnHdr WHERE trnhdrDpstRefid=" & _
                            dsItem.Tables(0).Rows(0)("trnhdrid") & ")" & vbCrLf

        sqlTrans += " IF @id is not null BEGIN " & vbCrLf
        mdDBUtil.mdDBInstString(szFldList, szValList, "trnhdrVoidDate", "NULL", szSetList, True)
        mdDBUtil.mdDBInstString(szFldList, szValList, "trnhdrVoidUserDocid", 0, szSetList, False)
        mdDBUtil.mdDBInstString(szFldList, szValList, "trnhdrVoidReasonStr", "", szSetList, False)
        mdDBUtil.mdDBInstString(szFldList, szValList, "trnhdrDpstRefid", "NULL", szSetList, True)
        mdSqlTSql.mdSQLTransSet(sqlTrans, "TTrnHdr", szSetList, "trnhdrid=@id")
        sqlTrans += " END " & vbCrLf

        ' Each detail linked to an order line gives back its quantity. For example, odrdtlQtyPaid
        ' 5 with trndtlQty 2 becomes 3.
        For i As Integer = 0 To dsItem.Tables(1).Rows.Count - 1
            If Not dsItem.Tables(1)(i)("odrdtlid") = 0 Then
                mdSqlTSql.mdSQLTransSet(sqlTrans, "TOdrDtl", "odrdtlQtyPaid=odrdtlQtyPaid-" & dsItem.Tables(1)(i)("trndtlQty"), "odrdtlid=" & dsItem.Tables(1)(i)("odrdtlid"))
            End If
        Next

        ' Uses the first detail row's odrhdrid for the whole transaction. The order is finished
        ' only when every one of its lines has odrdtlQty equal to odrdtlQtyPaid. For example, 2
        ' fully paid lines out of 3 gives 0.
        sqlTrans += " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & dsItem.Tables(1)(0)("odrhdrid") & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & dsItem.Tables(1)(0)("odrhdrid") & ")) THEN  1 ELSE 0 end) " & vbCrLf
        sqlTrans += " UPDATE TOdrHdr SET odrhdrFinish=@tmpBit WHERE odrhdrid=" & dsItem.Tables(1)(0)("odrhdrid") & vbCrLf

        ' Header, details, payments and stock movements are deleted by trnhdrid within the same
        ' transaction as the updates above.
        mdSqlTSql.mdSQLTransDelete(sqlTrans, "TTrnHdr", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlTrans, "TTrnDtl", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlTrans, "TTrnPym", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlTrans, "TStoTrans", "trnhdrid=" & trnhdrid)

        sqlTrans += " COMMIT TRANSACTION " & vbCrLf
        ' The final SELECT 1 is the success marker the result check below looks for.
        sqlTrans += " Select 1" & vbCrLf

        Try
            Dim dsResult As New DataTable
            mdSqlComm.mdSQLFillData(sqlTrans, dsResult, Nothing)
            ' Only an Integer 1 in the first cell counts as success. Any other value is logged
            ' with that value.
            If TypeOf (dsResult(0).Item(0)) Is Integer AndAlso dsResult(0).Item(0) = 1 Then
                bResult = True
            Else
                clsCommon.LogException("clsDBExec.DeleteTrans.ReturnError : " & dsResult(0).Item(0), Nothing)
                bResult = False
            End If
        Catch ex As Exception
            clsCommon.LogException("clsDBExec.DeleteTrans.Error : ", ex)
            bResult = False
        End Try

        Return bResult
    End Function

End Class
