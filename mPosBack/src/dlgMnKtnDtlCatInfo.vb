''' <summary>
''' Inserts one category row into TMnKtnDtlCat from the trimmed name box and merges it into the
''' caller's _dtCat. OK saves and closes with OK; Cancel closes without saving. Save sends a single
''' SQL batch that numbers the row, inserts it in a transaction, then reads it back.
''' </summary>
Public Class dlgMnKtnDtlCatInfo
    ''' <summary>
    ''' Must be set by the caller before OK is pressed, since Save merges the new row into it.
    ''' </summary>
    Public _dtCat As DataTable
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function Save() As Boolean
        Dim dt As New DataTable
        Dim param As String
        Dim blnSaved As Boolean = False

        param = ""
        Dim strValues, strSQLStmt As String
        Dim field As String = ""
        strValues = ""
        strSQLStmt = ""

        strSQLStmt &= " declare @Count int " & vbCrLf
        strSQLStmt &= " declare @id int " & vbCrLf
        strSQLStmt &= " declare @index int " & vbCrLf
        ' The id is max plus one, and an empty table gives 1; if the max is 7, @id becomes 8. The
        ' index is numbered the same way.
        strSQLStmt &= " select @id=(ISNULL((Select max(mnktndtlcatid) From TMnKtnDtlCat),0)) " & vbCrLf
        strSQLStmt &= " select @id=@id + 1 " & vbCrLf
        strSQLStmt &= " select @index=(ISNULL((Select max(mnktndtlcatIndex) From TMnKtnDtlCat),0)) " & vbCrLf
        strSQLStmt &= " select @index=@index + 1 " & vbCrLf
        strSQLStmt &= " begin transaction " & vbCrLf


        mdDBInstString(param, field, "mnktndtlcatid", "@id", strValues, True)
        mdDBInstString(param, field, "mnktndtlcatName", Me.txtName.Text.Trim, strValues, False)
        mdDBInstString(param, field, "mnktndtlcatIndex", "@index", strValues, True)
        mdSQLTransInsert(strSQLStmt, "TMnKtnDtlCat", param, field)


        strSQLStmt &= " COMMIT TRANSACTION " & vbCrLf
        ' Reading the row back by @id gives the result set that is merged into _dtCat.
        strSQLStmt &= " select * from TMnKtnDtlCat where mnktndtlcatid=@id " & vbCrLf

        mdWait(True)
        mdSQLFillData(strSQLStmt, dt, Nothing)
        _dtCat.Merge(dt, True)
        mdWait(False)

        blnSaved = True
        Return blnSaved
    End Function

End Class
