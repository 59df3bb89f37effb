' Copies one branch's tables into the headquarters database, table by table, as listed in the
' TSyncCtrl control table. DoUploadData reads the control rows and asks CompareColumn whether
' every branch column also exists at headquarters. For each table that passes, it runs one
' transactional SQL batch that replaces new or changed rows and removes rows the branch no longer
' has. Failures are passed back through the shared szError field, which the upload button shows.
' GetBranchDocName keeps a per-branch cache of the TDocName table between calls.
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class frmSyncUpload
    ''' <summary>
    ''' Cached TDocName rows, paired with szCurrentBchName, which names the branch database they
    ''' were loaded from.
    ''' </summary>
    Dim dtBranchDocName As DataTable
    Dim szCurrentBchName As String = ""
    ''' <summary>
    ''' Last failure message, set by DoUploadData and CompareColumn and shown by btUpload_Click when
    ''' the upload returns False.
    ''' </summary>
    Dim szError As String = ""

    Private Sub frmSyncUpload_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmSyncUpload))
    End Sub

    Private Sub btUpload_Click(sender As System.Object, e As System.EventArgs) Handles btUpload.Click
        ' Branch id 2 becomes the branch database name mPos2 and the bchid filter in every
        ' generated statement.
        If DoUploadData(2) = True Then
            MsgBox(mdTools.mdGetLangString("Global", "Complete", ""))
        Else
            MsgBox(szError)
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first read, connection or batch error. Tables handled before that stay
    ''' committed, since each table runs in its own transaction. Returns True once every syncType 0
    ''' row has been processed or skipped.
    ''' </summary>
    Private Function DoUploadData(ByVal nBranchId As String) As Boolean
        Dim dt As New DataTable
        Dim szStartDate As String
        Dim szEndDate As String

        Dim bResult As Boolean

        Dim szGroupId As String

        Dim szSQL As String = " Select * from TSyncCtrl where syncType=0 " & vbCrLf
        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString())
            If sqlConn.IsConnOK(False) = True Then
                Try
                    bResult = sqlConn.FillData(szSQL, dt, Nothing)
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

        Dim bSuccess As Boolean = False
        szSQL = ""

        ' A column mismatch, or a query error that CompareColumn shows in a message box, leaves
        ' szError empty, and the table is skipped. Only a connection error there sets szError and
        ' stops the loop at the ElseIf below.
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim szTableName As String = dt.Rows(i)("syncTblName")
            Dim szUniqueCol As String = dt.Rows(i)("syncUniqueCol")
            Dim szHqRowVerCol As String = dt.Rows(i)("syncHqRowVerCol")
            Dim szBchRowVerCol As String = dt.Rows(i)("syncBchRowVerCol")
            Dim szHQDBName As String = "mPosHQ"
            Dim szBranchDBName As String = "mPos" & nBranchId

            ' Cleared per table so the ElseIf below reacts only to an error raised by this table's
            ' CompareColumn call.
            szError = ""
            If CompareColumn(szTableName, szHQDBName, szBranchDBName) = True Then

                Dim alGetColumn As New List(Of String)
                alGetColumn.Add(szHqRowVerCol)
                Dim szColList As String = clsDBExec.GetTableColumn(szTableName, alGetColumn)
                szStartDate = ""
                szEndDate = ""
                szGroupId = ""
                szSQL = ""
                Dim szHeader As String = ""

                szSQL &= " IF OBJECT_ID('tempdb..#tempAddtbl', 'U') IS NOT NULL DROP TABLE #tempAddtbl;" & vbCrLf
                szSQL &= " IF OBJECT_ID('tempdb..#tempDeltbl', 'U') IS NOT NULL DROP TABLE #tempDeltbl;" & vbCrLf
                ' XACT_ABORT makes a runtime error roll back the whole batch, so HQ never keeps
                ' the deletes without the matching inserts.
                szSQL &= " SET XACT_ABORT ON; BEGIN TRANSACTION;" & vbCrLf

                ' The RIGHT JOIN keeps every branch row. A row lands in #tempAddtbl when HQ has no
                ' row with that key for this branch, or when the stored version differs. Example:
                ' a branch rowversion that casts to 2001, against an HQ value of 2000, marks the
                ' row, which is then deleted and reinserted carrying 2001.
                szSQL &= " SELECT  a." & szUniqueCol & " AS hq_" & szUniqueCol & ",a." & szHqRowVerCol & " AS hq_" & szHqRowVerCol & ",b." & szUniqueCol & " AS bch_" & szUniqueCol & ",CAST(b." & szBchRowVerCol & " as bigint) AS bch_" & szHqRowVerCol & vbCrLf
                szSQL &= " INTO #tempAddtbl FROM " & szHQDBName & ".." & szTableName & " AS a RIGHT JOIN " & szBranchDBName & ".." & szTableName & " AS b " & vbCrLf
                ' With bchid in the ON clause rather than WHERE, HQ rows of other branches never
                ' match, so a key held only by another branch counts as missing here.
                szSQL &= " ON a." & szUniqueCol & " = b." & szUniqueCol & " AND a.bchid=" & nBranchId & " WHERE a." & szUniqueCol & " IS NULL OR a." & szHqRowVerCol & "<>CAST(b." & szBchRowVerCol & " AS bigint);" & vbCrLf
                szSQL &= " IF (SELECT COUNT(*) FROM #tempAddtbl)>0 BEGIN" & vbCrLf
                szSQL &= " DELETE FROM " & szHQDBName & ".." & szTableName & " WHERE " & szUniqueCol & " IN (SELECT bch_" & szUniqueCol & " FROM #tempAddtbl) AND bchid=" & nBranchId & "; " & vbCrLf
                ' The HQ row-version column is listed after szColList and filled from the branch
                ' row version cast to bigint, so the next run compares like with like.
                szSQL &= " INSERT INTO " & szHQDBName & ".." & szTableName & "(" & szColList & "," & szHqRowVerCol & ")" & vbCrLf
                szSQL &= " SELECT " & szColList & ", CAST(" & szBchRowVerCol & " AS BIGINT) AS " & szHqRowVerCol & " FROM " & szBranchDBName & ".." & szTableName & " WHERE " & szUniqueCol & " IN (SELECT bch_" & szUniqueCol & " FROM #tempAddtbl);" & vbCrLf
                szSQL &= " END;" & vbCrLf

                ' Reverse pass: HQ rows tagged with this branch whose key no longer exists in the
                ' branch table are collected and deleted.
                szSQL &= " SELECT a." & szUniqueCol & " AS bch_" & szUniqueCol & ", b." & szUniqueCol & " AS hq_" & szUniqueCol & vbCrLf
                szSQL &= " INTO #tempDeltbl FROM " & szBranchDBName & ".." & szTableName & " AS a RIGHT JOIN " & szHQDBName & ".." & szTableName & " AS b " & vbCrLf
                szSQL &= " ON a." & szUniqueCol & " = b." & szUniqueCol & " WHERE b.bchid=" & nBranchId & " AND a." & szUniqueCol & " IS NULL;" & vbCrLf
                szSQL &= " IF (SELECT COUNT(*) FROM #tempDeltbl)>0 BEGIN" & vbCrLf
                szSQL &= " DELETE FROM " & szHQDBName & ".." & szTableName & " WHERE " & szUniqueCol & " IN (SELECT hq_" & szUniqueCol & " FROM #tempDeltbl) AND bchid=" & nBranchId & vbCrLf
                szSQL &= " END;" & vbCrLf

                szSQL &= " DROP TABLE #tempAddtbl; " & vbCrLf
                szSQL &= " DROP TABLE #tempDeltbl; " & vbCrLf
                szSQL &= " COMMIT TRANSACTION;" & vbCrLf

                Dim dset As New DataSet
                ' The master connection is used because every statement names its database with
                ' three-part names, reaching both mPosHQ and the branch database.
                Using sqlConn1 As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
                    If sqlConn1.IsConnOK(False) = True Then
                        Try
                            bResult = sqlConn1.FillData(szSQL, dset, Nothing)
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


            ElseIf szError <> "" Then
                Return False
            End If

        Next

        Return True
    End Function

    Private Function GetBranchDocName(ByVal szBranchDBName As String, ByVal nDocNameid As Integer) As String
        ' Reloads only when a different branch database is asked for. szCurrentBchName is set only
        ' after a successful fill, so a failed load is retried on the next call.
        If szCurrentBchName <> szBranchDBName Then
            If Not IsNothing(dtBranchDocName) Then
                dtBranchDocName = Nothing
            End If
            dtBranchDocName = New DataTable
            Dim bResult As Boolean

            Dim szTDocName As String

            szTDocName = " SELECT * FROM " & szBranchDBName & "..TDocName "
            Using sqlConn As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
                If sqlConn.IsConnOK(False) = True Then
                    Try
                        bResult = sqlConn.FillData(szTDocName, dtBranchDocName, Nothing)
                        szCurrentBchName = szBranchDBName
                    Catch ex As Exception
                    End Try
                Else
                    bResult = False
                End If
            End Using
        End If

        ' An empty cache, as after a failed load, finds no row and gives an empty string. More
        ' than one row for the id also gives an empty string.
        Dim drDocName() As DataRow = dtBranchDocName.Select("docnameid=" & nDocNameid)
        If drDocName.Length = 0 Then
            Return ""
        ElseIf drDocName.Length = 1 Then
            Return drDocName(0)("docName")
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Returns True when every branch column also exists by name in the HQ table. DATA_TYPE is
    ''' fetched but not compared, and extra HQ columns are allowed. A table absent from the branch
    ''' yields no rows, so the loop does not run and True is returned.
    ''' </summary>
    Private Function CompareColumn(ByVal szTableName As String, ByVal szHqDBName As String, ByVal szBranchDBName As String) As Boolean
        Dim szSQL As String = ""

        Dim dset As New DataSet

        ' Two SELECTs in one batch fill two DataSet tables: index 0 for HQ and index 1 for the
        ' branch.
        szSQL &= " SELECT COLUMN_NAME,DATA_TYPE FROM " & szHqDBName & ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" & mdDBUtil.mdSQLMkStr(szTableName) & "'" & vbCrLf
        szSQL &= " SELECT COLUMN_NAME,DATA_TYPE FROM " & szBranchDBName & ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" & mdDBUtil.mdSQLMkStr(szTableName) & "'" & vbCrLf

        Using sqlConn As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
            If sqlConn.IsConnOK(False) = True Then
                Try
                    sqlConn.FillData(szSQL, dset, Nothing)
                Catch ex As Exception
                    ' This path shows the message but leaves szError empty, so DoUploadData skips
                    ' the table instead of stopping.
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    Return False
                End Try
            Else
                szError = "Compare Column Connection error "
                Return False
            End If
        End Using

        For i As Integer = 0 To dset.Tables(1).Rows.Count - 1
            Try
                Dim drHQCol() As DataRow = dset.Tables(0).Select("COLUMN_NAME = '" & mdDBUtil.mdSQLMkStr(dset.Tables(1).Rows(i)("COLUMN_NAME")) & "'")
                If drHQCol.Length = 0 Then
                    Return False
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        Next
        Return True
    End Function
End Class
