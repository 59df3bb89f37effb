Public Class dlgMnPriceGroup

    ''' <summary>
    ''' Filled only when gnBchid is 9999. It holds one column, bchid (aliased from bchinfoid),
    ''' listing the branches every add, edit and delete is written to. For any other branch it stays
    ''' Nothing.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    ''' <summary>
    ''' Set by btAdd or btEdit just before Save is called. Save builds its SQL only for Add or Edit.
    ''' </summary>
    Private _enumEditType As enumEditType = enumEditType.Non
    Private Enum enumEditType
        Non
        Add
        Edit
    End Enum

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStockType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgMnPriceGroup))

        If mdConst.gnBchid = 9999 Then
            Dim vsSql As String
            vsSql = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            Me._dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(vsSql, Me._dtGrpEdit, Nothing)
        End If

        ' Changes are written to the database as soon as each button action finishes, so there is
        ' nothing left to confirm and the dialog only needs a Close button.
        OK_Button.Visible = False
        Cancel_Button.Text = "Close"

        InitVal()
    End Sub


    ''' <summary>
    ''' Reloads the grid with the current branch's groups sorted by name, hiding the id column that
    ''' Save and delete read from the focused row. It always returns True.
    ''' </summary>
    Private Function InitVal() As Boolean
        Dim vsSql As String
        Dim vds As New DataSet
        vsSql = " Select mnpricegrpid, mnpricegrpName " & _
                    "from TMnPriceGrp " & _
                    "where bchid=" & mdConst.gnBchid & _
                    " order by mnpricegrpName; "
        mdSqlComm.mdSQLFillData(vsSql, vds, Nothing)
        gcList.DataSource = vds.Tables(0)
        gvList.Columns("mnpricegrpid").Visible = False
        gvList.Columns("mnpricegrpName").Caption = "Name"
        gvList.OptionsBehavior.ReadOnly = True
        gvList.OptionsBehavior.Editable = False
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the batch returns a positive group id, and the callers reload the
    ''' grid only in that case. A cancelled popup, a blank name, a duplicate name or a non-integer
    ''' result all leave it False.
    ''' </summary>
    Private Function Save() As Boolean

        Dim vbCancelEdit As Boolean = False

        Dim vdlg As New dlgEditInfo
        Dim vnGrpID As Integer = 0
        vdlg.btColor.Visible = False
        vdlg.ckActive.Visible = False
        vdlg.txtDesp.Visible = False
        vdlg.lbDesp.Visible = False

        If Me._enumEditType = enumEditType.Add Then
            vdlg.Text = "Add New Group"
            vnGrpID = 0
        ElseIf Me._enumEditType = enumEditType.Edit Then
            Dim vdr As DataRow

            ' Edit reads the focused row; btEdit only checks that a row is selected before calling
            ' Save.
            vdr = gvList.GetFocusedDataRow()
            vdlg.Text = "Edit Group"
            vdlg.txtName.Text = vdr("mnpricegrpName")
            vnGrpID = vdr("mnpricegrpid")
        End If

        If vdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            ' A blank or all-space name exits without writing anything, and the function returns
            ' False.
            If Trim(vdlg.txtName.Text) = "" Then
                Exit Function
            End If

            Dim vsName As String = Trim(vdlg.txtName.Text)

            Dim vSQL As String = ""
            Dim vFields As String = ""
            Dim vValues As String = ""
            Dim vds As DataSet
            Dim vMySqlString As String
            Dim y As Object


            vMySqlString = " declare @mnpricegrpid int " & vbCrLf

            vMySqlString += " declare @Count int " & vbCrLf


            If Me._enumEditType = enumEditType.Add Then
                ' For Add, any existing group in this branch with the same name counts as a
                ' duplicate.
                vMySqlString += " select @Count=(Select count(*) " & _
                                    "From TMnPriceGrp " & _
                                    "Where mnpricegrpName=N'" & mdDBUtil.mdSQLMkStr(vsName) & _
                                    "' and bchid=" & mdConst.gnBchid & ") " & vbCrLf

                ' The new id is the highest id in this branch plus one, or 1 when the branch has
                ' no groups (for example, a max of 7 gives 8). When gnBchid is 9999, this same id
                ' is used for every target branch.
                vMySqlString += " select @mnpricegrpid=(ISNULL((Select max(mnpricegrpid)" & _
                                " From TMnPriceGrp where bchid=" & mdConst.gnBchid & "),0)) " & vbCrLf

                vMySqlString += " select @mnpricegrpid=@mnpricegrpid + 1 " & vbCrLf

            ElseIf Me._enumEditType = enumEditType.Edit Then
                ' For Edit, the group itself is excluded, so saving an unchanged name is not
                ' reported as a duplicate.
                vMySqlString += " select @Count=(Select count(*) " & _
                                    "From TMnPriceGrp " & _
                                    "Where mnpricegrpName=N'" & mdDBUtil.mdSQLMkStr(vsName) & _
                                    "' and bchid=" & mdConst.gnBchid & _
                                    " AND mnpricegrpid<>" & vnGrpID & ") " & vbCrLf

                vMySqlString += " select @mnpricegrpid=(" & vnGrpID & ")" & vbCrLf
            End If


            ' On a duplicate, the batch returns a single 0 and ends before the transaction starts;
            ' Save turns this into the "already exists" message.
            vMySqlString += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf

            vMySqlString += " begin transaction " & vbCrLf

            ' vSQL, vFields and vValues accumulate the column and value text that the insert and
            ' update helpers consume.
            mdDBUtil.mdDBInstString(vSQL, vFields, "mnpricegrpName", vsName, vValues, False)

            If Me._enumEditType = enumEditType.Add Then
                mdDBUtil.mdDBInstString(vSQL, vFields, "mnpricegrpid", "@mnpricegrpid", vValues, True)

                If mdConst.gnBchid = 9999 Then
                    For i As Integer = 0 To Me._dtGrpEdit.Rows.Count - 1
                        ' Each branch works on fresh copies, so its bchid is added without
                        ' carrying over the bchid appended for the previous branch.
                        Dim vSQL1 As String = vSQL
                        Dim vFields1 As String = vFields
                        mdDBUtil.mdDBInstString(vSQL1, vFields1, "bchid", Me._dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                        mdSqlTSql.mdSQLTransInsert(vMySqlString, "TMnPriceGrp", vSQL1, vFields1)
                    Next
                Else
                    mdDBInstString(vSQL, vFields, "bchid", mdConst.gnBchid, "|", False)
                    mdSqlTSql.mdSQLTransInsert(vMySqlString, "TMnPriceGrp", vSQL, vFields)
                End If
            ElseIf Me._enumEditType = enumEditType.Edit Then
                If mdConst.gnBchid = 9999 Then
                    Dim vSQL2 As String = vValues
                    For i As Integer = 0 To Me._dtGrpEdit.Rows.Count - 1
                        ' Updates the row for this id in each target branch, then records the
                        ' change for that branch.
                        mdSqlTSql.mdSQLTransSet(vMySqlString, "TMnPriceGrp", vSQL2, "mnpricegrpid=@mnpricegrpid AND bchid=" & Me._dtGrpEdit.Rows(i).Item("bchid"))
                        Dim vdrEdit As DataRow = Me._dtGrpEdit.Rows(i)
                        mdDBUpdateChangeTable(vMySqlString, "TMnPriceGrp", vdrEdit.Item("bchid"))
                    Next
                Else
                    mdSqlTSql.mdSQLTransSet(vMySqlString, "TMnPriceGrp", vValues, "mnpricegrpid=@mnpricegrpid AND bchid=" & mdConst.gnBchid)
                End If

            End If

            vMySqlString += " COMMIT TRANSACTION " & vbCrLf
            ' Ends the batch with the group id: the new id for Add or the existing id for Edit.
            ' Both are positive, which marks success.
            vMySqlString += " Select @mnpricegrpid " & vbCrLf
            vds = New DataSet
            y = mdSQLFillData(vMySqlString, vds, Nothing)
            ' Only an integer result is examined. Any other result leaves vbCancelEdit False, so
            ' no reload happens.
            If TypeOf vds.Tables(0)(0)(0) Is Integer Then
                If vds.Tables(0)(0)(0) > 0 Then
                    vbCancelEdit = True
                ElseIf vds.Tables(0)(0)(0) = 0 Then
                    MsgBox(mdGetLangString("Global", "GroupNameAlreadyExists", ""), MsgBoxStyle.Exclamation)
                End If
            End If
        End If

        Return vbCancelEdit

    End Function
    ''' <summary>
    ''' The grid is reloaded only when Save reports that a row was written.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

        Me._enumEditType = enumEditType.Add
        If Me.Save = False Then
            Exit Sub
        End If
        InitVal()
    End Sub

    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click

        ' Without a selected row, Edit does nothing; Save then works on the focused row.
        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If
        Me._enumEditType = enumEditType.Edit
        If Me.Save = False Then
            Exit Sub
        End If
        InitVal()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, refuses to delete a group still referenced by TMnItem, and otherwise
    ''' deletes it inside a transaction, then reloads the grid.
    ''' </summary>
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click

        Dim vds As DataSet
        Dim vMySqlString As String
        Dim y As Object
        Dim vSQL As String = ""
        Dim vFields As String = ""
        Dim vValues As String = ""
        Dim vdr As DataRow

        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        vdr = gvList.GetFocusedDataRow()

        vMySqlString = ""
        vMySqlString += " declare @mnpricegrpid int " & vbCrLf
        vMySqlString += " declare @Count int " & vbCrLf
        vMySqlString += " select @mnpricegrpid=(" & vdr("mnpricegrpid") & ") " & vbCrLf

        ' The usage check counts TMnItem rows referencing this id with no branch filter.
        vMySqlString += " select @Count=(Select count(*) From TMnItem Where mnpricegrpid=@mnpricegrpid) " & vbCrLf

        ' If the group is in use, the batch returns 0 before any delete runs.
        vMySqlString += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf

        vMySqlString += " begin transaction " & vbCrLf

        ' For branch 9999, the group is removed from every listed branch and each removal is
        ' recorded for its branch.
        If mdConst.gnBchid = 9999 Then
            For i As Integer = 0 To Me._dtGrpEdit.Rows.Count - 1
                mdSqlTSql.mdSQLTransDelete(vMySqlString, "TMnPriceGrp", "mnpricegrpid=@mnpricegrpid AND bchid=" & Me._dtGrpEdit.Rows(i).Item("bchid"))
                Dim vdrEdit As DataRow = Me._dtGrpEdit.Rows(i)
                mdDBUpdateChangeTable(vMySqlString, "TMnPriceGrp", vdrEdit.Item("bchid"))
            Next
        Else
            mdSqlTSql.mdSQLTransDelete(vMySqlString, "TMnPriceGrp", "mnpricegrpid=@mnpricegrpid AND bchid=" & mdConst.gnBchid)
        End If


        vMySqlString += " COMMIT TRANSACTION " & vbCrLf
        vMySqlString += " Select @mnpricegrpid " & vbCrLf

        vds = New DataSet
        y = mdSQLFillData(vMySqlString, vds, Nothing)
        ' A positive id means the delete was committed and the grid is refreshed; 0 means the
        ' group is in use.
        If TypeOf vds.Tables(0)(0)(0) Is Integer Then
            If vds.Tables(0)(0)(0) > 0 Then
                Call InitVal()
            ElseIf vds.Tables(0)(0)(0) = 0 Then
                MsgBox(mdGetLangString("Global", "PriceGroupInUsedCannotDelete", ""), MsgBoxStyle.Exclamation)
            End If
        End If

    End Sub
End Class
