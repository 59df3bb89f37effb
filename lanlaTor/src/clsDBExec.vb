' Builds T-SQL batches as text and runs them through shared helpers. SQLGetDocName comes in String
' and StringBuilder overloads. Each appends a look-up-or-insert of a document name in TDocName,
' scoped to TCompany's bchid, to a script the caller is already building. The appended script
' leaves the id in the caller's SQL variable and issues ROLLBACK on failure, so it expects an open
' transaction. DeleteTrans reads one transaction's rows, then runs a single batch that reverses
' its effects on orders, deletes its rows and commits, succeeding only when that batch selects 1.
Imports System.Text

Partial Public Class clsDBExec

    Private Shared constDeleteDay As Integer = 2
    Public Shared constDeleteKtnHour As Integer = 10

    ''' <summary>
    ''' szKey names the SQL variable that receives the id. When bKey is False, szVal is literal
    ''' text, escaped and quoted as N'...'. When True, szVal is a SQL expression used as is. Returns
    ''' the same script it appended to.
    ''' </summary>
    Public Shared Function SQLGetDocName(ByRef sqlTrans As String, _
                                szKey As String, szVal As String, _
                                Optional bKey As Boolean = False) As String
        Dim sqlKey As String = ""
        Dim sqlVal As String = ""

        If bKey Then
            ' With an expression value, a null makes the batch roll back and select the localized
            ' internal-error text followed by the key name, then return.
            sqlTrans += " If " & szVal & " is null begin Rollback transaction select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ErrorInternalError")) & mdDBUtil.mdSQLMkStr(szKey) & ")'  RETURN END ELSE BEGIN " & vbCrLf
            ' Comparing the varbinary casts makes the match byte-exact, so names that differ only
            ' in case stay distinct. ISNULL turns "not found" into 0.
            sqlTrans += " SET " & szKey & "=(ISNULL((Select top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(" & szVal & " AS varbinary(250)) AND docName=" & szVal & " AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) " & vbCrLf
            sqlTrans += " END " & vbCrLf
        Else
            sqlTrans += " SET " & szKey & "=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AS varbinary(250)) AND docName=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AND bchid=(ISNULL((Select bchid From TCompany),0))),0)) " & vbCrLf
        End If

        sqlTrans += " if " & szKey & "=0 begin " & vbCrLf
        ' A new id is one past the branch's current maximum. A maximum of 41 gives 42, and an
        ' empty branch gives 1.
        sqlTrans += " SET " & szKey & "=(ISNULL((Select max(docnameid) From TDocName where bchid=(ISNULL((Select bchid From TCompany),0))),0))+1 " & vbCrLf
        sqlTrans += " IF " & szKey & "=0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbCrLf

        ' The id and bchid are passed as SQL expressions, while docName follows bKey so it is
        ' quoted only when it is literal text.
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "docnameid", szKey, "|", True)
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "docName", szVal, "|", bKey)
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "bchid", "(ISNULL((Select bchid From TCompany),0))", "|", True)

        mdSqlTSql.mdSQLTransInsert(sqlTrans, "TDocName", sqlKey, sqlVal)

        ' Closes the block opened by the "=0 begin" test, so the insert runs only when no match
        ' was found.
        sqlTrans += "  END " & vbCrLf

        Return sqlTrans
    End Function

    ''' <summary>
    ''' Emits the same script as the String overload, appending in place. It uses separate builders
    ''' for the column list, value list and separator.
    ''' </summary>
    Public Shared Sub SQLGetDocName(ByRef sqlTrans As StringBuilder, _
                                szKey As String, szVal As String, _
                                Optional bKey As Boolean = False)
        Dim bufKey As New StringBuilder
        Dim bufVal As New StringBuilder
        Dim bufSep As New StringBuilder
        If bKey Then
            sqlTrans.AppendLine(" IF (" & szVal & " is null) BEGIN ROLLBACK TRANSACTION SELECT '" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "ErrorInternalError")) & mdDBUtil.mdSQLMkStr(szKey) & ")'  RETURN END ELSE BEGIN ")
            sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT TOP 1 docnameid FROM TDocName WHERE CAST(docName AS varbinary(250))=CAST(" & szVal & " AS varbinary(250)) AND docName=" & szVal & " AND bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0)) ")
            sqlTrans.AppendLine(" END ")
        Else
            sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT TOP 1 docnameid FROM TDocName WHERE CAST(docName AS varbinary(250))=CAST(N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AS varbinary(250)) AND docName=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' AND bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0)) ")
        End If

        sqlTrans.AppendLine(" IF (" & szKey & "=0) begin ")
        sqlTrans.AppendLine(" SET " & szKey & "=(ISNULL((SELECT max(docnameid) FROM TDocName WHERE bchid=(ISNULL((SELECT bchid FROM TCompany),0))),0))+1 ")
        sqlTrans.AppendLine(" IF (" & szKey & "=0) BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;")

        mdDBUtil.mdDBInstString(bufKey, bufVal, "docnameid", szKey, bufSep, True)
        mdDBUtil.mdDBInstString(bufKey, bufVal, "docName", szVal, bufSep, bKey)
        mdDBUtil.mdDBInstString(bufKey, bufVal, "bchid", "(ISNULL((Select bchid FROM TCompany),0))", bufSep, True)

        mdSqlTSql.mdSQLTransInsert(sqlTrans, "TDocName", bufKey, bufVal)

        sqlTrans.AppendLine(" END ")
    End Sub

    ''' <summary>
    ''' Returns False when the header or details are missing, when the batch does not return integer
    ''' 1, or when executing it throws.
    ''' </summary>
    Public Shared Function DeleteTrans(trnhdrid As Integer) As Boolean
        Dim sqlKey As String = ""
        Dim sqlVal As String = ""
        Dim sqlSep As String = ""

        Dim sqlData As String = ""

        Dim rtnDs As DataSet

        rtnDs = New DataSet

        ' Both result sets come back in one call, and the details are sorted by their index.
        sqlData += " Select * from TTrnHdr where trnhdrid=" & trnhdrid & vbCrLf
        sqlData += " Select * from TTrnDtl where trnhdrid=" & trnhdrid & " order by trndtlIndex" & vbCrLf
        mdSqlComm.mdSQLFillData(sqlData, rtnDs)

        ' At least one detail row is required because the order header id is read from the first
        ' detail.
        If (rtnDs.Tables(0).Rows.Count = 0 OrElse rtnDs.Tables(1).Rows.Count = 0) Then
            clsCommon.LogException("clsDBExec.DeleteTrans.Error : No Records")
            Return False
        End If

        sqlData = ""
        sqlData += " DECLARE @tmpBit bit " & vbCrLf
        sqlData += " declare @Count int " & vbCrLf
        sqlData += " declare @id int " & vbCrLf
        sqlData += " begin transaction " & vbCrLf

        ' Any header whose deposit reference points at this transaction has its void fields and
        ' deposit link cleared.
        sqlData += " SET @id=(SELECT trnhdrid FROM TTrnHdr WHERE trnhdrDpstRefid=" & rtnDs.Tables(0).Rows(0)("trnhdrid") & ")" & vbCrLf
        sqlData += " IF @id is not null BEGIN " & vbCrLf
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "trnhdrVoidDate", "NULL", sqlSep, True)
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "trnhdrVoidUserDocid", 0, sqlSep, False)
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "trnhdrVoidReasonStr", "", sqlSep, False)
        mdDBUtil.mdDBInstString(sqlKey, sqlVal, "trnhdrDpstRefid", "NULL", sqlSep, True)
        mdSqlTSql.mdSQLTransSet(sqlData, "TTrnHdr", sqlSep, "trnhdrid=@id")
        sqlData += " END " & vbCrLf


        ' Each detail tied to an order line (odrdtlid not 0) lowers that line's paid quantity. For
        ' example, paid 5 minus trndtlQty 2 leaves 3.
        For iRow As Integer = 0 To rtnDs.Tables(1).Rows.Count - 1
            If rtnDs.Tables(1)(iRow)("odrdtlid") = 0 Then Continue For
            mdSqlTSql.mdSQLTransSet(sqlData, "TOdrDtl", "odrdtlQtyPaid=odrdtlQtyPaid-" & rtnDs.Tables(1)(iRow)("trndtlQty"), "odrdtlid=" & rtnDs.Tables(1)(iRow)("odrdtlid"))
        Next

        ' The order counts as finished only when every one of its lines has qty equal to paid.
        ' With 3 lines of which 2 are fully paid, the flag becomes 0. Only the first detail's
        ' order is recomputed.
        sqlData += " SELECT @tmpBit=(CASE WHEN((select COUNT(*) from TOdrDtl where odrdtlQty=odrdtlQtyPaid and odrhdrid=" & rtnDs.Tables(1)(0)("odrhdrid") & ") = (select COUNT(*) from TOdrDtl where odrhdrid=" & rtnDs.Tables(1)(0)("odrhdrid") & ")) THEN  1 ELSE 0 end) " & vbCrLf

        sqlData += " UPDATE TOdrHdr SET odrhdrFinish=@tmpBit WHERE odrhdrid=" & rtnDs.Tables(1)(0)("odrhdrid") & vbCrLf

        ' Header, details, payments and stock movements are all deleted inside the same
        ' transaction as the order updates.
        mdSqlTSql.mdSQLTransDelete(sqlData, "TTrnHdr", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlData, "TTrnDtl", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlData, "TTrnPym", "trnhdrid=" & trnhdrid)
        mdSqlTSql.mdSQLTransDelete(sqlData, "TStoTrans", "trnhdrid=" & trnhdrid)

        sqlData += " COMMIT TRANSACTION " & vbCrLf

        ' This row is the success marker checked after execution.
        sqlData += " Select 1" & vbCrLf

        Try
            Dim dtTemp As New DataTable
            mdSqlComm.mdSQLFillData(sqlData, dtTemp)
            ' Any first cell other than integer 1 is logged with its value and reported as
            ' failure.
            If TypeOf (dtTemp(0)(0)) Is Integer AndAlso dtTemp(0)(0) = 1 Then
                Return True
            Else
                clsCommon.LogException("clsDBExec.DeleteTrans.ReturnError : " & dtTemp(0)(0))
                Return False
            End If
        Catch ex As Exception
            clsCommon.LogException("clsDBExec.DeleteTrans.Error : ", ex)
            Return False
        End Try

    End Function


End Class
