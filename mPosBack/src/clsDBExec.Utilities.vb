' Copies branch master data and answers simple order-header queries against SQL Server.
' GetTableColumn reads a table's column list from INFORMATION_SCHEMA. DuplicateMasterData uses
' that list to build one T-SQL batch that clones headquarters rows into a branch and resets that
' branch's TSyncCtrl entries. SortingItem reorders an order-detail table in place. OrderNumExist
' and GetHoldBill each run a single query on TOdrHdr.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports SecuGen
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

Partial Public Class clsDBExec

    ''' <summary>
    ''' Builds a comma-separated column list for szTable, matching exclusions case-insensitively and
    ''' skipping timestamp columns, since SQL Server rejects explicit values for them. For example,
    ''' columns id, Name, rv (timestamp) and bchid, with exclusion "NAME", give "id,bchid". Returns
    ''' an empty string when the connection check fails or any error is logged.
    ''' </summary>
    Public Shared Function GetTableColumn(ByVal szTable As String, ByVal lstExcludeName As List(Of String)) As String
        Dim dt As DataTable
        Dim sqlX As String = "SELECT COLUMN_NAME,DATA_TYPE FROM INFORMATION_SCHEMA.Columns where TABLE_NAME = '" & szTable.Replace("'", "''") & "'"
        dt = New DataTable
        Dim colLstX As String = ""
        Dim excludeLst As List(Of String)

        Try
            Using conn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If conn.IsConnOK(False) Then
                    conn.FillData(sqlX, dt, Nothing)
                    excludeLst = New List(Of String)
                    ' Lower-cases the exclusions once so each COLUMN_NAME comparison is
                    ' case-insensitive.
                    For i As Integer = 0 To lstExcludeName.Count - 1
                        excludeLst.Add(lstExcludeName(i).ToLower)
                    Next

                    For j As Integer = 0 To dt.Rows.Count - 1
                        If excludeLst.Contains(CStr(dt(j).Item("COLUMN_NAME")).ToLower) Then Continue For
                        If dt(j).Item("DATA_TYPE") = "timestamp" Then Continue For
                        If colLstX <> "" Then colLstX += ","
                        colLstX += dt(j).Item(0)
                    Next
                Else
                    clsCommon.LogException("GetTableColumn.connection error : ", Nothing)
                End If
            End Using
        Catch ex As Exception
            clsCommon.LogException("GetTableColumn SQL : ", ex)
        End Try

        Return colLstX
    End Function

    Public Shared Sub DuplicateMasterData(ByVal nHqId As Integer, ByVal nBranchId As Integer)
        Dim dt As New DataTable
        Dim doneOK As Boolean
        Dim tblNmX As String
        Dim sqlX As String

        ' The rows of syncType 1 registered for the headquarters branch decide which tables get
        ' copied.
        Dim szSQLSelectMaster As String = " SELECT * FROM TSyncCtrl WHERE syncType=1 AND bchid=" & nHqId

        ' Nothing is added to this list, so GetTableColumn leaves out only timestamp columns.
        Dim exceptFieldLst As New List(Of String) 'Fields excluded from the copy
        mdSqlComm.mdSQLFillData(szSQLSelectMaster, dt, Nothing)
        szSQLSelectMaster = ""
        For i As Integer = 0 To dt.Rows.Count - 1
            tblNmX = CStr(dt(i).Item("syncTblName"))
            ' These six tables are not copied. Their branch TSyncCtrl entry is only recreated with
            ' syncUpdateid 0.
            If tblNmX = "TPmtSchdDtl" Or tblNmX = "TPmtSchdHdr" Or tblNmX = "TSalesTrg" Or tblNmX = "TUser" Or tblNmX = "TXmlSto" Or tblNmX = "TSqlCol" Then
                szSQLSelectMaster += " IF EXISTS(SELECT * FROM TSyncCtrl WHERE syncTblName='" & tblNmX & "' AND bchid=" & nBranchId & ")" & vbCrLf
                szSQLSelectMaster += " BEGIN DELETE FROM TSyncCtrl WHERE syncTblName='" & tblNmX & "' AND bchid=" & nBranchId & " END;" & vbCrLf
                szSQLSelectMaster += " INSERT INTO TSyncCtrl(syncTblName,syncType,syncUpdateid,bchid) VALUES('" & tblNmX & "',1,0," & nBranchId & ");" & vbCrLf
                Continue For
            End If

            ' The same column list is used for both the SELECT INTO and the INSERT, so the two
            ' column orders always match.
            sqlX = GetTableColumn(tblNmX, exceptFieldLst)
            ' Each table gets its own temp table, suffixed with the loop index, so the statements
            ' can share one batch without name clashes. Branch rows are deleted first, HQ rows are
            ' staged, bchid is rewritten to the branch, and then the staged rows are inserted
            ' back.
            szSQLSelectMaster += " IF OBJECT_ID('tempdb..#temp" & i & "', 'U') IS NOT NULL DROP TABLE #temp" & i & ";" & vbCrLf
            szSQLSelectMaster += " DELETE FROM " & tblNmX & " WHERE bchid=" & nBranchId & ";" & vbCrLf
            szSQLSelectMaster += " SELECT " & sqlX & " INTO #temp" & i & " FROM " & tblNmX & " WHERE bchid=" & nHqId & ";" & vbCrLf
            szSQLSelectMaster += " UPDATE #temp" & i & " SET bchid=" & nBranchId & ";" & vbCrLf
            szSQLSelectMaster += " INSERT INTO " & tblNmX & "(" & sqlX & ") SELECT " & sqlX & " FROM " & "#temp" & i & ";" & vbCrLf
            szSQLSelectMaster += " DROP TABLE #temp" & i & ";" & vbCrLf

            ' Replaces any existing sync-control row for this table and branch with a fresh one
            ' whose update id is 0.
            szSQLSelectMaster += " IF EXISTS(SELECT * FROM TSyncCtrl WHERE syncTblName='" & tblNmX & "' AND bchid=" & nBranchId & ")" & vbCrLf
            szSQLSelectMaster += " BEGIN DELETE FROM TSyncCtrl WHERE syncTblName='" & tblNmX & "' AND bchid=" & nBranchId & " END;" & vbCrLf
            szSQLSelectMaster += " INSERT INTO TSyncCtrl(syncTblName,syncType,syncUpdateid,bchid) VALUES('" & tblNmX & "',1,0," & nBranchId & ");" & vbCrLf
        Next

        ' The whole script runs as one batch. doneOK stays False when the connection check fails
        ' or execution throws, so the completion message appears only after a successful run.
        Using conn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If conn.IsConnOK(False) Then
                Try
                    doneOK = conn.ExecString(szSQLSelectMaster)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End Using

        If doneOK Then MsgBox(mdTools.mdGetLangString("Global", "GenerateCompleted", ""))
    End Sub
    ''' <summary>
    ''' Sorts order-detail rows in place. Rows with a nonzero odrdtlCmbGp come first, ordered by
    ''' group and then by odrdtlCmbParent descending. Within that order, rows with a mnitmSortRcp
    ''' value precede those without, then come mnitmSortRcp and odrdtlIndex. For example, groups 0,
    ''' 2 and 1 end up in the order 1, 2, 0.
    ''' </summary>
    Private Shared Sub SortingItem(ByRef dtOdrDtl As DataTable)
        Try
            dtOdrDtl.AcceptChanges()

            Dim dtSort As DataTable = dtOdrDtl.Copy
            Dim isCreMnitmSortRcp As Boolean = False

            ' The helper flag columns are added to a copy so the caller's schema is untouched.
            ' They map zero groups and null recipes to 1, which pushes those rows to the end of
            ' their sort level.
            dtSort.Columns.Add("tmpSortCmb", Type.GetType("System.Int32"))
            dtSort.Columns.Add("tmpSortRcp", Type.GetType("System.Int32"))

            ' A missing mnitmSortRcp column is added as all-null, so every row sorts as if it had
            ' no recipe value. The column is removed again afterwards.
            If Not dtSort.Columns.Contains("mnitmSortRcp") Then
                isCreMnitmSortRcp = True
                dtSort.Columns.Add("mnitmSortRcp", Type.GetType("System.Int32"))
            End If

            For Each dr As DataRow In dtSort.Rows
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

            dtSort.DefaultView.Sort = "tmpSortCmb, odrdtlCmbGp, odrdtlCmbParent desc, tmpSortRcp, mnitmSortRcp, odrdtlIndex"

            Dim dtRst As DataTable = dtSort.DefaultView.ToTable
            dtRst.Columns.Remove("tmpSortCmb")
            dtRst.Columns.Remove("tmpSortRcp")
            If isCreMnitmSortRcp = True Then
                dtRst.Columns.Remove("mnitmSortRcp")
            End If
            dtRst.AcceptChanges()
            ' The table passed in is refilled from the sorted copy, whose helper columns have
            ' already been dropped, so its schema matches again.
            dtOdrDtl.Clear()
            dtOdrDtl.Merge(dtRst)
        Catch ex As Exception
            clsCommon.LogException("SortingItem Error : ", ex)
        End Try
    End Sub
    ''' <summary>
    ''' True when at least one TOdrHdr row carries this order number. The N prefix makes the literal
    ''' a Unicode string.
    ''' </summary>
    Public Shared Function OrderNumExist(ByVal szOrderNum As String) As Boolean
        Dim odrNumExist As Boolean = False
        Dim dt As New DataTable
        Dim sqlX As String

        sqlX = " SELECT * FROM TOdrHdr WHERE odrhdrOrderNo=N'" & mdSQLMkStr(szOrderNum) & "'"
        mdSQLFillData(sqlX, dt, Nothing)
        If dt.Rows.Count > 0 Then odrNumExist = True

        Return odrNumExist
    End Function

    ''' <summary>
    ''' Returns every order number in TOdrHdr in ascending order, or an empty list when the table
    ''' has no rows.
    ''' </summary>
    Public Shared Function GetHoldBill() As List(Of String)
        Dim holdBilllst As New List(Of String)
        Dim odrNum As String
        Dim dt As New DataTable
        Dim sqlX As String


        sqlX = " SELECT odrhdrOrderNo FROM TOdrHdr ORDER BY odrhdrOrderNo "
        mdSQLFillData(sqlX, dt, Nothing)

        For Each r As DataRow In dt.Rows
            odrNum = CStr(r.Item("odrhdrOrderNo"))
            holdBilllst.Add(odrNum)
        Next

        Return holdBilllst
    End Function
End Class
