' Edits one TSSTAcc record for the current branch and saves it as a single T-SQL batch. On load
' the branch comes from gnBchid; when it is 9999, the rows of TBchInfo with bchid 9999 are read
' into _dtGrpEdit, and Save then writes one row per listed branch. Save builds the batch in order:
' pick the id, check for a duplicate code, insert or update inside a transaction, then select the
' id, which decides success.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Math
Imports mPosBack.mdConst
Imports mPosBack.mdSqlComm
Imports mPosBack.mdSqlTSql
Imports mPosBack.mdDBUtil

Public Class dlgSSTAccInfo

    ''' <summary>
    ''' Zero means a new record: DispDetail loads nothing and Save allocates an id. After a
    ''' successful save it holds the returned id.
    ''' </summary>
    Public _id As Integer = 0
    Private _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999. Save reads it only in that same case, because _nBchid is
    ''' copied from gnBchid.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not Save() Then
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCompInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gnBchid = 9999 Then
            Dim strSQL As String
            strSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(strSQL, _dtGrpEdit, Nothing)
        End If
        Me._nBchid = gnBchid
        If Not DispDetail() Then
            ' A record that is missing for this branch closes the dialog as Cancel.
            Cancel_Button_Click(btCancel, EventArgs.Empty)
        End If

    End Sub


    Private Function DispDetail() As Boolean
        Dim strSQL As String
        Dim dt As New DataTable
        Dim dr As DataRow
        If _id = 0 Then
            Return True
        End If
        strSQL = " Select * from TSSTAcc where sstaccid=" & _id & " and bchid=" & _nBchid
        mdSQLFillData(strSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then Return False
        dr = dt.Rows(0)
        txtCode.Text = If(IsDBNull(dr("sstaccCode")), "", dr("sstaccCode"))
        txtPercentage.Text = If(IsDBNull(dr("sstaccPercent")), "", dr("sstaccPercent"))
        txtAccCode.Text = If(IsDBNull(dr("sstaccAccCode")), "", dr("sstaccAccCode"))
        txtDesp.Text = If(IsDBNull(dr("sstaccDesp")), "", dr("sstaccDesp"))
        ' Unlike the text fields, this has no DBNull check.
        ckActive.Checked = dr("sstaccActive")
        Return True
    End Function

    Private Function Save() As Boolean
        Save = False
        Dim SQL As String
        Dim sqlf, sqlv As String
        Dim sqlb As String
        Dim res
        Dim sqlw As String

        ' An empty code returns False before the wait state starts.
        If txtCode.Text.Trim = "" Then
            MsgBox("SST Code Cannot Empty", vbExclamation)
        Else
            sqlf = ""
            sqlv = ""
            sqlw = ""
            sqlb = ""
            mdWait(True)

            sqlb &= " declare @usrid int " & vbCrLf
            sqlb &= " declare @Count int " & vbCrLf

            If _id = 0 Then
                ' The new id is the largest sstaccid among rows with this bchid, plus one. For
                ' example, a max of 7 gives 8, and no rows gives 1 through ISNULL.
                sqlb &= " select @usrid=(ISNULL((Select max(sstaccid) From TSSTAcc where bchid=" & Me._nBchid & "),0)) " & vbCrLf
                sqlb &= " select @usrid=@Usrid + 1 " & vbCrLf
            Else
                sqlb &= " select @usrid=" & Me._id & vbCrLf
            End If

            ' Counts other rows in the branch with the same code. When editing, comparing against
            ' @usrid leaves the row itself out.
            sqlb &= " select @Count=(Select count(*) From TSSTAcc Where sstaccid<>@usrid AND sstaccCode=N'" & mdSQLMkStr(Me.txtCode.Text.Trim) & "' and bchid=" & Me._nBchid & ") " & vbCrLf

            ' A duplicate ends the batch before the transaction starts and returns the message
            ' text instead of an id.
            sqlb &= " if @Count>0 BEGIN select N'" & _
                            mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CodeAlreadyExist", "SST Code Already Exist")) & _
                                       "' RETURN END " & vbCrLf

            sqlb &= " begin transaction " & vbCrLf

            ' sqlw collects the column assignments that the update path uses, while sqlf and sqlv
            ' serve the insert path.
            mdDBInstString(sqlf, sqlv, "sstaccCode", Me.txtCode.Text.Trim, sqlw, False)
            mdDBInstString(sqlf, sqlv, "sstaccPercent", mdVal(Me.txtPercentage.Text.Trim), sqlw, False)
            mdDBInstString(sqlf, sqlv, "sstaccDesp", Me.txtDesp.Text.Trim, sqlw, False)
            mdDBInstString(sqlf, sqlv, "sstaccActive", IIf(Me.ckActive.Checked, 1, 0), sqlw, False)
            mdDBInstString(sqlf, sqlv, "sstaccAccCode", Me.txtAccCode.Text.Trim, sqlw, False)

            If _id = 0 Then
                ' Only inserts get the id column, and it is set from the batch variable @usrid.
                mdDBInstString(sqlf, sqlv, "sstaccid", "@usrid", sqlw, True)
                If _nBchid = 9999 Then
                    For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1 Step 1
                        ' Working on copies keeps each branch's bchid out of later iterations, so
                        ' every insert carries exactly one bchid.
                        Dim sqlfBch As String = sqlf
                        Dim sqlvBch As String = sqlv
                        mdDBInstString(sqlfBch, sqlvBch, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                        mdSQLTransInsert(sqlb, "TSSTAcc", sqlfBch, sqlvBch)
                    Next
                Else
                    mdDBInstString(sqlf, sqlv, "bchid", _nBchid, "|", False)
                    mdSQLTransInsert(sqlb, "TSSTAcc", sqlf, sqlv)
                End If
            Else
                If _nBchid = 9999 Then

                    For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1 Step 1
                        ' The same assignment list is reused for each branch; only the WHERE
                        ' clause changes.
                        SQL = sqlw
                        mdSQLTransSet(sqlb, "TSSTAcc", SQL, "sstaccid=@usrid and bchid=" & _dtGrpEdit.Rows(i).Item("bchid"))
                    Next
                Else
                    mdSQLTransSet(sqlb, "TSSTAcc", sqlw, "sstaccid=@usrid and bchid=" & Me._nBchid)
                End If

            End If
            sqlb &= " COMMIT TRANSACTION " & vbCrLf
            sqlb &= " select @usrid " & vbCrLf
            res = mdSQLTransEndRet(sqlb)
            ' An Integer above zero is the saved id. A non-Integer result, such as the duplicate
            ' message, is shown as text.
            If TypeOf (res) Is Integer Then
                If res > 0 Then
                    Me._id = res
                    GoTo finish
                Else
                    MsgBox("SQL Internel Error.", vbExclamation)
                End If
            Else
                MsgBox(res, vbExclamation)
            End If
            GoTo endWait
' Both labels lead to mdWait(False), so the wait state always ends after mdWait(True).
finish:
            Save = True
endWait:
            mdWait(False)
        End If
    End Function

End Class
