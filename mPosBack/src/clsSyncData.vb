' Copies new and changed rows of the tables listed in TSyncCtrl from each active branch database
' (named mPos plus the branch id) into mPosHQ, and deletes HQ rows whose key no longer exists at
' that branch. Run creates a wait dialog, starts a BackgroundWorker and shows the dialog modally.
' DoWork runs DoUpload on the worker thread, which reports progress through the dialog's
' CallBack_Msg. The completed handler hands szError to the dialog's RunComplete. DoUpload's
' Boolean is ignored, so szError is the only failure signal, and GetBranchDocName keeps one
' branch's TDocName table cached between calls.
Imports BasOne
Imports BasSDK

Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout

Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native

Imports DevExpress.Office.Utils

Imports System.Printing
Imports System.Data.SqlClient

Public Class clsSyncData
    Implements IDisposable

    ''' <summary>
    ''' Guards Dispose(Boolean) so its body runs at most once.
    ''' </summary>
    Private disposed As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on the DoWork and RunWorkerCompleted handlers
    ''' bind to this worker.
    ''' </summary>
    Friend WithEvents bgwkSyncData As New System.ComponentModel.BackgroundWorker
    'Declare for dlgWaitDlg
    Private dWaitDlgBox As dlgWaitDlgBox


    ''' <summary>
    ''' Holds the last error message recorded by DoUpload or by the completed handler, and is passed
    ''' to the dialog's RunComplete at the end of the worker.
    ''' </summary>
    Public szError As String = ""
    ''' <summary>
    ''' Cached copy of TDocName from the branch database named in szCurrentBchName, used only by
    ''' GetBranchDocName.
    ''' </summary>
    Private dtBranchDocName As DataTable
    Private szCurrentBchName As String = ""

    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' When disposing is False, only the flag is set and neither the dialog nor the worker is
    ''' touched.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                If dWaitDlgBox IsNot Nothing Then
                    dWaitDlgBox.Dispose()
                    dWaitDlgBox = Nothing
                End If
                bgwkSyncData.Dispose()
            End If
            Me.disposed = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog must exist before the worker starts, because DoUpload binds its progress delegate
    ''' to this dialog instance. ShowDialog then blocks the caller. The result is always True, so
    ''' callers must read szError for the outcome.
    ''' </summary>
    Public Function Run() As Boolean
        If dWaitDlgBox IsNot Nothing Then
            dWaitDlgBox.Dispose()
        End If
        dWaitDlgBox = New dlgWaitDlgBox
        bgwkSyncData.RunWorkerAsync()
        dWaitDlgBox.ShowDialog()
        Return True
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread, so the dialog is updated only through the CallBack_Msg
    ''' delegate and RunComplete.
    ''' </summary>
    Private Sub bgwkSyncData_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSyncData.DoWork
        DoUpload()
    End Sub

    ''' <summary>
    ''' An exception that escapes DoUpload, such as one rethrown by CompareColumn, arrives here as
    ''' e.Error and overwrites szError.
    ''' </summary>
    Private Sub bgwkCreateBackup_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSyncData.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            szError = e.Error.Message
            clsCommon.LogException("sync : ", e.Error)
        End If
        dWaitDlgBox.RunComplete(szError)
    End Sub

    ''' <summary>
    ''' Processes every table for one branch before moving to the next branch. It stops at the first
    ''' failure, and batches already committed for earlier tables stay in place.
    ''' </summary>
    Private Function DoUpload() As Boolean

        Dim dsUpload As New DataSet
        Dim sSql As String
        Dim CallBackMsg As CallBack_Msg
        Dim bHasData As Boolean
        Dim bOK As Boolean
        Dim nBranchID As Integer
        Dim szSourceDBName As String
        Dim szDestDBName As String
        Dim szSyncTable As String
        Dim szTempTable As String
        Dim szUniqueCol As String
        Dim szHqVerCol As String
        Dim szBchVerCol As String

        sSql = ""
        ' Both SELECTs run in one batch, so the first result set becomes TSyncCtrl and the second
        ' TBchInfo, in that order. Branch id 0 is excluded.
        sSql += " Select * from TSyncCtrl where syncType=0 " & vbCrLf
        sSql += " Select bchinfoid,bchinfoName from TBchInfo where bchinfoActive = 1 AND bchinfoid <> 0 " & vbCrLf

        Using oraDB As New clsSQLConn(mdConst.mdGetSQLConnectString())
            If oraDB.IsConnOK(False) Then
                Try
                    bOK = oraDB.FillData(sSql, dsUpload, Nothing)
                    dsUpload.Tables(0).TableName = "TSyncCtrl"
                    dsUpload.Tables(1).TableName = "TBchInfo"
                Catch ex As Exception
                    szError = ex.Message
                    clsCommon.LogException("sync SQL : ", ex)
                    Return False
                End Try
            Else
                szError = "sync SQL Connection error "
                clsCommon.LogException("sync SQL Connection error ", Nothing)
                Return False
            End If
        End Using

        '------------------------------------------------------------------
        CallBackMsg = AddressOf dWaitDlgBox.CallBack_Msg
        bHasData = False

        ' With 3 branches and 4 control rows, the inner body runs 12 times.
        For nIDX As Integer = 0 To dsUpload.Tables("TBchInfo").Rows.Count - 1

            nBranchID = dsUpload.Tables("TBchInfo")(nIDX)("bchinfoid")

            For nJDX As Integer = 0 To dsUpload.Tables("TSyncCtrl").Rows.Count - 1

                CallBackMsg.Invoke(dsUpload.Tables("TBchInfo")(nIDX)("bchinfoName") & " : " & dsUpload.Tables("TSyncCtrl")(nJDX)("syncTblName"), "Checking Data")

                szSyncTable = dsUpload.Tables("TSyncCtrl")(nJDX)("syncTblName")
                szUniqueCol = dsUpload.Tables("TSyncCtrl")(nJDX)("syncUniqueCol")
                szHqVerCol = dsUpload.Tables("TSyncCtrl")(nJDX)("syncHqRowVerCol")
                szBchVerCol = dsUpload.Tables("TSyncCtrl")(nJDX)("syncBchRowVerCol")

                szDestDBName = "mPosHQ"
                ' For example, branch id 5 reads from database mPos5.
                szSourceDBName = "mPos" & nBranchID

                ' A table is skipped for this branch when any of its branch columns is missing
                ' from the HQ table of the same name.
                If Not CompareColumn(szSyncTable, szDestDBName, szSourceDBName) Then
                    Continue For
                End If

                sSql = ""

                szTempTable = ""

                ''NOTES : TO USE INSERT STATEMENT : DO NOT USE BIGINT TYPE
                sSql += " IF OBJECT_ID('tempdb..#temptbl', 'U') IS NOT NULL DROP TABLE #temptbl;" & vbCrLf
                ' Fills #temptbl with branch keys that are either absent at HQ for this branch or
                ' whose HQ version differs from the branch version cast to bigint. The bchid test
                ' sits in the ON clause, so HQ rows belonging to other branches never count as
                ' matches.
                sSql += " SELECT  a." & szUniqueCol & " AS hq_" & szUniqueCol & _
                        ",a." & szHqVerCol & " AS hq_" & szHqVerCol & _
                        ",b." & szUniqueCol & " AS bch_" & szUniqueCol & _
                        ",CAST(b." & szBchVerCol & " as bigint) AS bch_" & szHqVerCol & vbCrLf
                sSql += " INTO #temptbl FROM " & szDestDBName & ".." & szSyncTable & " AS a RIGHT JOIN " & szSourceDBName & ".." & szSyncTable & " AS b " & vbCrLf
                sSql += " ON a." & szUniqueCol & " = b." & szUniqueCol & " AND a.bchid=" & CStr(nBranchID) & " WHERE a." & szUniqueCol & " IS NULL OR a." & szHqVerCol & "<>CAST(b." & szBchVerCol & " AS bigint);" & vbCrLf
                ' The first returned result set, Tables(0), holds the full branch rows for those
                ' keys. It adds the branch version, cast to bigint, under the HQ version column
                ' name.
                sSql += " SELECT *, CAST(" & szBchVerCol & " AS BIGINT) AS " & szHqVerCol & " FROM " & szSourceDBName & ".." & szSyncTable & " WHERE " & szUniqueCol & " IN (SELECT bch_" & szUniqueCol & " FROM #temptbl);" & vbCrLf
                ' The second result set, Tables(1), holds HQ rows tagged with this branch whose
                ' key no longer exists in the branch table.
                sSql += " SELECT a." & szUniqueCol & " AS bch_" & szUniqueCol & ",b." & szUniqueCol & " AS hq_" & szUniqueCol & vbCrLf
                sSql += " FROM " & szSourceDBName & ".." & szSyncTable & " AS a RIGHT JOIN " & szDestDBName & ".." & szSyncTable & " AS b " & vbCrLf
                sSql += " ON a." & szUniqueCol & " = b." & szUniqueCol & " WHERE b.bchid=" & CStr(nBranchID) & " AND a." & szUniqueCol & " IS NULL;" & vbCrLf
                sSql += " DROP TABLE #temptbl; " & vbCrLf

                Dim dsCommOut As New DataSet
                ' Uses the master connection string; the batch names both databases explicitly
                ' with database..table.
                Using oraDB As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
                    If oraDB.IsConnOK(False) Then
                        Try
                            bOK = oraDB.FillData(sSql, dsCommOut, Nothing)
                        Catch ex As Exception
                            szError = ex.Message
                            clsCommon.LogException("Compare Table : ", ex)
                            Return False
                        End Try
                    Else
                        szError = "Compare Table Connection error "
                        clsCommon.LogException("Compare Table Connection error ", Nothing)
                        Return False
                    End If
                End Using

                szTempTable = ""
                ' bHasData is reset per table, so the write batch runs only when this table
                ' produced inserts or deletes.
                bHasData = False

                CallBackMsg.Invoke(dsUpload.Tables("TBchInfo")(nIDX)("bchinfoName") & " : " & dsUpload.Tables("TSyncCtrl")(nJDX)("syncTblName"), "Updating Data")

                If dsCommOut.Tables(0).Rows.Count > 0 Then

                    Dim szColName As String = ""
                    Dim szFColStr As String
                    Dim szVColStr As String
                    Dim szSQLAddString As String

                    szFColStr = ""
                    szVColStr = ""
                    szSQLAddString = ""
                    szTempTable = ""

                    ' Declares one int variable per column ending in Docid, once before the
                    ' transaction, and reuses it for every row. For example, column xDocid gets
                    ' @docxDocid.
                    For nLoopRows As Integer = 0 To dsCommOut.Tables(0).Columns.Count - 1
                        If dsCommOut.Tables(0).Columns(nLoopRows).ColumnName Like "*Docid" Then
                            szTempTable += " declare @doc" & dsCommOut.Tables(0).Columns(nLoopRows).ColumnName & " int " & vbCrLf
                        End If
                    Next

                    ' The transaction is opened here only when there are rows to insert. The
                    ' delete branch below opens it otherwise.
                    szTempTable += " BEGIN TRANSACTION " & vbCrLf

                    Dim nCnt As Integer = 0

                    For nLoopRows As Integer = 0 To dsCommOut.Tables(0).Rows.Count - 1

                        szFColStr = ""
                        szVColStr = ""
                        szSQLAddString = ""

                        For nLoopCols As Integer = 0 To dsCommOut.Tables(0).Columns.Count - 1

                            szColName = dsCommOut.Tables(0).Columns(nLoopCols).ColumnName

                            ' The branch version column and bchid are left out. The HQ version
                            ' arrives through the aliased cast column, and bchid is appended after
                            ' the loop with this branch's id.
                            If szColName = szBchVerCol Then
                                Continue For
                            End If
                            If szColName = "bchid" Then
                                Continue For
                            End If

                            If szColName Like "*Docid" Then
                                ' A null or zero Docid is stored as 0. Otherwise the branch id is
                                ' turned into the branch's document name, and the column value
                                ' becomes a reference to the @doc variable.
                                If IsDBNull(dsCommOut.Tables(0)(nLoopRows)(szColName)) OrElse dsCommOut.Tables(0)(nLoopRows)(szColName) = 0 Then
                                    mdDBUtil.mdDBInstString(szFColStr, szVColStr, szColName, 0, szSQLAddString, False)
                                Else
                                    Dim szDocName As String = ""

                                    Try
                                        ' GetBranchDocName throws on load failure; catching it
                                        ' here stops the whole upload.
                                        szDocName = GetBranchDocName(szSourceDBName, CInt(mdUtil.mdVal(dsCommOut.Tables(0)(nLoopRows)(szColName))))
                                    Catch ex As Exception
                                        szError = ex.Message
                                        clsCommon.LogException("Doc Name : ", ex)
                                        Return False
                                    End Try
                                    ' Adds to the batch whatever SQL clsDBExec.SQLGetDocName
                                    ' builds for this variable and document name, ahead of this
                                    ' row's insert.
                                    clsDBExec.SQLGetDocName(szTempTable, "@doc" & szColName, szDocName, False)
                                    mdDBUtil.mdDBInstString(szFColStr, szVColStr, szColName, "@doc" & szColName, szSQLAddString, True)
                                End If

                            ElseIf IsDBNull(dsCommOut.Tables(0)(nLoopRows)(szColName)) Then
                                ' The literal null is passed with the same final flag as the @doc
                                ' references, unlike ordinary column values.
                                mdDBUtil.mdDBInstString(szFColStr, szVColStr, szColName, "null", szSQLAddString, True)
                            Else
                                mdDBUtil.mdDBInstString(szFColStr, szVColStr, szColName, dsCommOut.Tables(0)(nLoopRows)(szColName), szSQLAddString, False)
                            End If

                        Next

                        mdDBUtil.mdDBInstString(szFColStr, szVColStr, "bchid", nBranchID, szSQLAddString, False)

                        ' Delete-then-insert replaces any HQ row with this key and branch, so a
                        ' changed row becomes a fresh insert. The key value is concatenated into
                        ' the SQL as is.
                        szTempTable += "IF EXISTS (SELECT * FROM " & szSyncTable & " WHERE " & szUniqueCol & "=" & dsCommOut.Tables(0).Rows(nLoopRows)(szUniqueCol) & " AND bchid=" & nBranchID & ")" & vbCrLf
                        szTempTable += "BEGIN DELETE FROM " & szSyncTable & " WHERE  " & szUniqueCol & " = " & dsCommOut.Tables(0).Rows(nLoopRows)(szUniqueCol) & " AND bchid=" & nBranchID & " END " & vbCrLf
                        mdSqlTSql.mdSQLTransInsert(szTempTable, szSyncTable, szFColStr, szVColStr)


                        bHasData = True
                    Next

                End If

                If dsCommOut.Tables(1).Rows.Count > 0 Then
                    ' Without insert rows, BEGIN TRANSACTION was not written above, so it is added
                    ' here to pair with the COMMIT below.
                    If dsCommOut.Tables(0).Rows.Count = 0 Then
                        szTempTable += " BEGIN TRANSACTION " & vbCrLf
                    End If
                    For nRCDX As Integer = 0 To dsCommOut.Tables(1).Rows.Count - 1
                        mdSqlTSql.mdSQLTransDelete(szTempTable, szSyncTable, szUniqueCol & "=" & dsCommOut.Tables(1)(nRCDX)("hq_" & szUniqueCol) & " AND bchid=" & nBranchID)
                        bHasData = True
                    Next
                End If

                ' COMMIT and SELECT 1 are appended even when nothing was added, but the batch is
                ' executed only when bHasData is set.
                szTempTable += " COMMIT TRANSACTION " & vbCrLf
                szTempTable += " SELECT 1 " & vbCrLf

                If bHasData Then
                    Dim dsSQLTblData As New DataTable
                    ' Runs on the regular connection string, so the unqualified table names in the
                    ' batch resolve against that connection's default database.
                    Using oraDB As New clsSQLConn(mdConst.mdGetSQLConnectString())
                        If oraDB.IsConnOK(False) Then
                            Try
                                bOK = oraDB.FillData(szTempTable, dsSQLTblData, Nothing)
                            Catch ex As Exception
                                szError = ex.Message
                                clsCommon.LogException("Insert Data : ", ex)
                                Return False
                            End Try
                        Else
                            szError = "Insert Data Connection error "
                            clsCommon.LogException("Insert Data Connection error ", Nothing)
                            Return False
                        End If
                    End Using
                End If

                CallBackMsg.Invoke(dsUpload.Tables("TBchInfo")(nIDX)("bchinfoName") & " : " & dsUpload.Tables("TSyncCtrl")(nJDX)("syncTblName"), "Update completed")

            Next

        Next

        Return True

    End Function

    ''' <summary>
    ''' Reloads TDocName only when the branch database name changes from the previous call. Because
    ''' DoUpload walks one branch at a time, each branch is loaded once per pass. The cache also
    ''' persists across runs of the same instance.
    ''' </summary>
    Private Function GetBranchDocName(ByVal szBranchDBName As String, ByVal nDocNameid As Integer) As String

        If szCurrentBchName <> szBranchDBName Then
            If Not IsNothing(dtBranchDocName) Then
                dtBranchDocName = Nothing
            End If

            dtBranchDocName = New DataTable
            Dim szSQL As String
            Dim bOK As Boolean

            szSQL = " SELECT * FROM " & szBranchDBName & "..TDocName "

            Using oraDB As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
                If oraDB.IsConnOK(False) Then
                    Try
                        bOK = oraDB.FillData(szSQL, dtBranchDocName, Nothing)
                        ' The cache key is updated only after a successful fill, so a failed load
                        ' is retried on the next call.
                        szCurrentBchName = szBranchDBName
                    Catch ex As Exception
                        clsCommon.LogException("Branch Doc Name : ", ex)
                        Throw
                    End Try
                Else
                    bOK = False
                    Throw New Exception("Branch Doc Name Connection error")
                End If
            End Using

        End If

        Dim drSelectRow() As DataRow
        drSelectRow = dtBranchDocName.Select("docnameid=" & CStr(nDocNameid))
        ' Zero matches and more than one match both give an empty name. For example, id 7 matching
        ' exactly one row returns that row's docName.
        If drSelectRow.Length = 0 Then
            Return ""
        ElseIf drSelectRow.Length = 1 Then
            Return drSelectRow(0)("docName")
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Returns True when every column name in the branch table also exists in the HQ table.
    ''' DATA_TYPE is fetched but not compared, and extra HQ columns are allowed. A branch table with
    ''' no columns listed yields True.
    ''' </summary>
    Private Function CompareColumn(ByVal szTableName As String, ByVal szHqDBName As String, ByVal szBranchDBName As String) As Boolean

        Dim sSql As String = ""
        Dim dsCommon As New DataSet

        sSql += " SELECT COLUMN_NAME,DATA_TYPE FROM " & szHqDBName & ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" & szTableName & "'" & vbCrLf
        sSql += " SELECT COLUMN_NAME,DATA_TYPE FROM " & szBranchDBName & ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" & szTableName & "'" & vbCrLf

        ' Connection and query failures are rethrown. DoUpload does not catch them, so they end
        ' the worker and reach the completed handler as e.Error.
        Using oraDB As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
            If oraDB.IsConnOK(False) Then
                Try
                    oraDB.FillData(sSql, dsCommon, Nothing)
                Catch ex As Exception
                    clsCommon.LogException("Compare Column : ", ex)
                    Throw
                End Try
            Else
                Throw New Exception("Compare Column Connection error")
            End If
        End Using

        Dim Folders As DataRow()

        For nCompCol As Integer = 0 To dsCommon.Tables(1).Rows.Count - 1
            Try
                ' Each branch column name is embedded in a DataTable filter expression to look for
                ' the same name among the HQ columns.
                Folders = dsCommon.Tables(0).Select("COLUMN_NAME = '" & dsCommon.Tables(1)(nCompCol)("COLUMN_NAME") & "'")
                If Folders.Length = 0 Then
                    Return False
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        Next

        Return True

    End Function


    ''' <summary>
    ''' The first argument carries "branch name : table name" and the second the stage text, either
    ''' "Checking Data", "Updating Data" or "Update completed".
    ''' </summary>
    Private Delegate Sub CallBack_Msg(ByVal data As String, ByVal szPrevData As String)
End Class
