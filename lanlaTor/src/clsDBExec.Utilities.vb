' Copies master data rows from one branch id to another and offers small helpers for order rows
' and order numbers. GetTableColumn supplies DuplicateMasterData with the comma-separated column
' list it uses for SELECT and INSERT, leaving out timestamp columns, which SQL Server does not
' accept as explicit insert values. DuplicateMasterData reads the source branch's TSyncCtrl rows,
' builds one batch script from them and runs that script in a single ExecString call. The other
' methods read TOdrHdr through mdSQLFillData or reorder an order-detail DataTable in place.
Option Explicit On
Imports System.Data.SqlClient
Imports Newtonsoft

Partial Public Class clsDBExec
    Public Shared Function GetTableColumn(ByVal szTable As String, ByVal lstExcludeName As List(Of String)) As String
        ' Single quotes in the table name are doubled so the name stays inside the literal.
        Dim szSQL As String = "SELECT COLUMN_NAME,DATA_TYPE FROM INFORMATION_SCHEMA.Columns where TABLE_NAME = '" + Replace(szTable, "'", "''") + "'"
        Dim dt As DataTable = New DataTable
        Dim retStr As String = ""
        Try
            Using _sqlconn As New clsSQLConn(mdGetSQLConnectString())
                ' A failed connection yields an empty column list rather than an exception.
                If _sqlconn.IsConnOK(False) = False Then
                    clsCommon.LogException("GetTableColumn.connection error : ", Nothing)
                    Return retStr
                End If
                _sqlconn.FillData(szSQL, dt, Nothing)
                Dim lstExcludeLower As List(Of String) = New List(Of String)
                ' Names are lowered on both sides, so an exclusion of "BchId" also removes a
                ' column named "bchid".
                For i As Integer = 0 To lstExcludeName.Count - 1
                    lstExcludeLower.Add(lstExcludeName(i).ToLower)
                Next
                For i As Integer = 0 To dt.Rows.Count - 1
                    If lstExcludeLower.Contains(CStr(dt(i)("COLUMN_NAME")).ToLower) Then
                        Continue For
                    End If
                    If dt(i)("DATA_TYPE") = "timestamp" Then
                        Continue For
                    End If
                    ' For columns id, name and a timestamp column ts, the result is "id,name".
                    If retStr <> "" Then
                        retStr = retStr + ","
                    End If
                    ' Column 0 is COLUMN_NAME, the first column selected above.
                    retStr = retStr + dt(i)(0)
                Next
            End Using
        Catch ex As Exception
            ' After an error the method returns whatever list had been built up to that point.
            clsCommon.LogException("GetTableColumn SQL : ", ex)
        End Try
        Return retStr
    End Function


    Public Shared Sub DuplicateMasterData(ByVal nHqId As Integer, ByVal nBranchId As Integer)
        Dim bResult As Boolean
        Dim szSQLstring As String
        Dim dt As New DataTable
        Dim lstExclude As List(Of String)
        Dim szSyncTbl As String
        Dim szDBCol As String

        ' Only the source branch's syncType=1 rows decide which tables are copied.
        szSQLstring = " SELECT * FROM TSyncCtrl WHERE syncType=1 AND bchid=" & nHqId
        ' The exclusion list stays empty, so every non-timestamp column is copied, including
        ' bchid.
        lstExclude = New List(Of String)
        mdSQLFillData(szSQLstring, dt, Nothing)
        szSQLstring = ""

        For i As Integer = 0 To dt.Rows.Count - 1
            szSyncTbl = dt(i)("syncTblName")
            ' These tables get no row copy; only their sync control entry for the target branch is
            ' reset.
            If szSyncTbl = "TPmtSchdDtl" _
                Or szSyncTbl = "TPmtSchdHdr" _
                Or szSyncTbl = "TSalesTrg" _
                Or szSyncTbl = "TUser" _
                Or szSyncTbl = "TXmlSto" _
                Or szSyncTbl = "TSqlCol" Then

                ' Deleting and reinserting the control row leaves exactly one entry for the target
                ' branch, with syncUpdateid set to 0.
                szSQLstring += " IF EXISTS(SELECT * FROM TSyncCtrl WHERE syncTblName='" & szSyncTbl & "' AND bchid=" & nBranchId & ")" & vbCrLf
                szSQLstring += " BEGIN DELETE FROM TSyncCtrl WHERE syncTblName='" & szSyncTbl & "' AND bchid=" & nBranchId & " END;" & vbCrLf
                szSQLstring += " INSERT INTO TSyncCtrl(syncTblName,syncType,syncUpdateid,bchid) VALUES('" & szSyncTbl & "',1,0," & nBranchId & ");" & vbCrLf
            Else
                szDBCol = GetTableColumn(szSyncTbl, lstExclude)

                ' The loop index gives each table its own temp table name within the single batch.
                szSQLstring += " IF OBJECT_ID('tempdb..#temp" & i & "', 'U') IS NOT NULL DROP TABLE #temp" & i & ";" & vbCrLf
                ' The target branch's rows are removed first, so running this again replaces them
                ' instead of adding duplicates.
                szSQLstring += " DELETE FROM " & szSyncTbl & " WHERE bchid=" & nBranchId & ";" & vbCrLf
                szSQLstring += " SELECT " & szDBCol & " INTO #temp" & i & " FROM " & szSyncTbl & " WHERE bchid=" & nHqId & ";" & vbCrLf
                ' The copied rows still carry the source branch id until this update sets the
                ' target id.
                szSQLstring += " UPDATE #temp" & i & " SET bchid=" & nBranchId & ";" & vbCrLf
                szSQLstring += " INSERT INTO " & szSyncTbl & "(" & szDBCol & ") SELECT " & szDBCol & " FROM #temp" & i & ";" & vbCrLf
                szSQLstring += " DROP TABLE #temp" & i & ";" & vbCrLf
                szSQLstring += " IF EXISTS(SELECT * FROM TSyncCtrl WHERE syncTblName='" & szSyncTbl & "' AND bchid=" & nBranchId & ")" & vbCrLf
                szSQLstring += " BEGIN DELETE FROM TSyncCtrl WHERE syncTblName='" & szSyncTbl & "' AND bchid=" & nBranchId & " END;" & vbCrLf
                szSQLstring += " INSERT INTO TSyncCtrl(syncTblName,syncType,syncUpdateid,bchid) VALUES('" & szSyncTbl & "',1,0," & nBranchId & ");" & vbCrLf
            End If
        Next
        ' If the connection check fails, bResult stays False and no completion message appears.
        Using _sqlconn = New clsSQLConn(mdGetSQLConnectString())
            If _sqlconn.IsConnOK(False) Then
                Try
                    bResult = _sqlconn.ExecString(szSQLstring)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End Using
        If bResult Then
            MsgBox(mdTools.mdGetLangString("Global", "GenerateCompleted", ""))
        End If
    End Sub

    Private Shared Sub SortingItem(ByRef dtOdrDtl As DataTable)
        Try
            ' Rows marked Deleted would throw when read in the loop below; AcceptChanges removes
            ' them first.
            dtOdrDtl.AcceptChanges()
            Dim newdtOdrDtl = dtOdrDtl.Copy
            Dim bChangeDtl As Boolean = False
            ' tmpSortCmb is 0 for combo rows (odrdtlCmbGp not 0), so combo rows sort ahead of
            ' plain rows. tmpSortRcp is 1 when mnitmSortRcp is null, so rows with a recipe order
            ' come first.
            newdtOdrDtl.Columns.Add("tmpSortCmb", Type.GetType("System.Int32"))
            newdtOdrDtl.Columns.Add("tmpSortRcp", Type.GetType("System.Int32"))
            ' When the column is missing, it is added with nulls only and removed again after
            ' sorting.
            If newdtOdrDtl.Columns.Contains("mnitmSortRcp") = False Then
                bChangeDtl = True
                newdtOdrDtl.Columns.Add("mnitmSortRcp", Type.GetType("System.Int32"))
            End If

            For Each dr As DataRow In newdtOdrDtl.Rows
                If dr("odrdtlCmbGp") = 0 Then
                    dr("tmpSortCmb") = 1
                Else
                    dr("tmpSortCmb") = 0
                End If
                If dr("mnitmSortRcp") Is DBNull.Value Then
                    dr("tmpSortRcp") = 1
                Else
                    dr("tmpSortRcp") = 0
                End If
            Next
            ' Rows with odrdtlCmbGp 2 and 0 come out as 2 first. Inside a group, rows follow
            ' odrdtlCmbParent descending, then recipe order, then odrdtlIndex.
            newdtOdrDtl.DefaultView.Sort = "tmpSortCmb, odrdtlCmbGp, odrdtlCmbParent desc, tmpSortRcp, mnitmSortRcp, odrdtlIndex"

            'Regroup Combo
            Dim tmpdt = newdtOdrDtl.DefaultView.ToTable
            tmpdt.Columns.Remove("tmpSortCmb")
            tmpdt.Columns.Remove("tmpSortRcp")
            If bChangeDtl Then
                tmpdt.Columns.Remove("mnitmSortRcp")
            End If
            tmpdt.AcceptChanges()

            ' The caller's own table instance gets the sorted rows; the helper columns are dropped
            ' first so Merge adds no extra columns.
            dtOdrDtl.Clear()
            dtOdrDtl.Merge(tmpdt)
        Catch ex As Exception
            clsCommon.LogException("SortingItem Error : ", ex)
        End Try
    End Sub

    Public Shared Function OrderNumExist(ByVal szOrderNum As String) As Boolean
        Dim bResult As Boolean = False
        Dim szSQLstring As String
        Dim dt As New DataTable
        ' The number is escaped by mdSQLMkStr and sent as a Unicode literal. Any matching row
        ' gives True.
        szSQLstring = " SELECT * FROM TOdrHdr WHERE odrhdrOrderNo=N'" & mdDBUtil.mdSQLMkStr(szOrderNum) & "'"
        mdSqlComm.mdSQLFillData(szSQLstring, dt, Nothing)
        If dt.Rows.Count > 0 Then
            Return True
        End If
        Return bResult
    End Function

    Public Shared Function GetHoldBill() As List(Of String)
        Dim bReturn As New List(Of String)
        Dim dt As New DataTable
        Dim dr As DataRow
        ' Every order number in TOdrHdr is returned in ascending order, with no filter.
        Dim szSQLstring As String = " SELECT odrhdrOrderNo FROM TOdrHdr ORDER BY odrhdrOrderNo "
        mdSqlComm.mdSQLFillData(szSQLstring, dt, Nothing)
        For Each dr In dt.Rows
            bReturn.Add(dr("odrhdrOrderNo"))
        Next
        Return bReturn
    End Function

End Class
