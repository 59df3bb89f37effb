''' <summary>
''' Shows the item groups in TItmGrp for the current gnBchid in a read-only grid and lets the user
''' add, rename or delete them. Add and Edit set _enumEditType and then call Save, which opens
''' dlgEditInfo and builds one T-SQL batch; Delete builds a similar batch inline. Each batch first
''' runs a guard query that selects 0 and returns early. Otherwise it makes the change inside a
''' transaction and selects the group id, and a positive result triggers InitVal to reload the grid.
''' When gnBchid is 9999, Load fills _dtGrpEdit, and the write loops then repeat each statement for
''' every bchid in it.
''' </summary>
Public Class dlgStockGroup

    Private Enum enumEditType
        Non
        Add
        Edit
    End Enum

    ''' <summary>
    ''' Filled only by Load and only when gnBchid is 9999, with the TBchInfo ids aliased to the
    ''' column bchid that the loops read. It is read only inside the 9999 branches.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' Set by btAdd or btEdit just before calling Save, which branches on it both to prepare the
    ''' dialog and to build the SQL.
    ''' </summary>
    Dim _enumEditType As enumEditType = enumEditType.Non

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStockType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgStockGroup))

        ' The alias renames bchinfoid to bchid, so Save and delete can read Item("bchid") from
        ' each row.
        If gnBchid = 9999 Then 'if 9999 check bchinfoid
            Dim strSql As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(strSql, _dtGrpEdit, Nothing)
        End If

        ' With OK hidden, the dialog can only be left through Cancel, which is relabelled Close.
        OK_Button.Visible = False
        Cancel_Button.Text = mdTools.mdGetLangString(Me.Name, "Close", "")
        InitVal()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from a fresh query on every call, at load and after each successful
    ''' change; it always returns True.
    ''' </summary>
    Private Function InitVal() As Boolean

        Dim dsTmp As New DataSet
        Dim strSql As String

        strSql = " Select itmgrpid,itmgrpName,itmgrpDesp from TItmGrp" _
                & " where bchid=" & gnBchid _
                & " order by itmgrpName; "
        mdSqlComm.mdSQLFillData(strSql, dsTmp, Nothing)

        gcList.DataSource = dsTmp.Tables(0)
        ' The id column is hidden but stays in the row, and Edit and Delete read it through
        ' GetFocusedDataRow.
        gvList.Columns("itmgrpid").Visible = False
        gvList.Columns("itmgrpName").Caption = mdTools.mdGetLangString(Me.Name, "Name", "")
        gvList.Columns("itmgrpDesp").Caption = mdTools.mdGetLangString(Me.Name, "Description", "")

        ' Grid editing is off, so every change goes through the Add, Edit and Delete buttons.
        gvList.OptionsBehavior.ReadOnly = True
        gvList.OptionsBehavior.Editable = False

        Return True
    End Function
    ''' <summary>
    ''' Returns True only when the batch's final cell is a positive Integer; cancelling, a blank
    ''' name or a duplicate name all leave it False.
    ''' </summary>
    Private Function Save() As Boolean

        Save = False

        Dim dlgEdit As New dlgEditInfo
        Dim nEditID As Integer = 0

        dlgEdit.btColor.Visible = False
        dlgEdit.ckActive.Visible = False

        If _enumEditType = enumEditType.Add Then

            dlgEdit.Text = "Add New Type"
            nEditID = 0

        ElseIf _enumEditType = enumEditType.Edit Then

            Dim drEdit As DataRow
            ' btEdit has already checked that a row is selected, so a focused row is expected
            ' here.
            drEdit = gvList.GetFocusedDataRow

            dlgEdit.Text = "Edit Type"

            dlgEdit.txtName.Text = drEdit("itmgrpName")
            dlgEdit.txtDesp.Text = drEdit("itmgrpDesp")

            nEditID = drEdit.Item("itmgrpid")

        End If

        Dim dlgRet As System.Windows.Forms.DialogResult = dlgEdit.ShowDialog(Me)
        ' Both texts are read before Dispose, because the dialog's controls cannot be used
        ' afterwards.
        Dim strNewName As String = Trim(dlgEdit.txtName.Text)
        Dim strNewDesp As String = Trim(dlgEdit.txtDesp.Text)
        dlgEdit.Dispose()

        If dlgRet <> System.Windows.Forms.DialogResult.OK Then Exit Function

        ' A name that is empty after trimming aborts the save without touching the database.
        If strNewName = "" Then Exit Function

        Dim dsTmp As DataSet
        Dim objRetVal As Object


        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim strSets As String = ""

        Dim strSQL As String = ""

        strSQL = " declare @itmgrpid int " & vbNewLine
        strSQL = strSQL & " declare @Count int " & vbNewLine

        If _enumEditType = enumEditType.Add Then
            ' Looks for duplicate names only within the current branch.
            strSQL = strSQL & " select @Count=(Select count(*) From TItmGrp Where itmgrpName=N'" & mdDBUtil.mdSQLMkStr(strNewName) & "' and bchid=" & gnBchid & ") " & vbNewLine
            ' The new id is the branch's largest id plus one; for example, ids 1, 2 and 5 give 6,
            ' and a branch with no rows gets ISNULL 0, so the id becomes 1.
            strSQL = strSQL & " select @itmgrpid=(ISNULL((Select max(itmgrpid) From TItmGrp where bchid=" & gnBchid & "),0)) " & vbNewLine
            strSQL = strSQL & " select @itmgrpid=@itmgrpid + 1 " & vbNewLine
        ElseIf _enumEditType = enumEditType.Edit Then
            ' Excludes the row being edited, so saving it under its unchanged name does not count
            ' as a duplicate.
            strSQL = strSQL & " select @Count=(Select count(*) From TItmGrp Where itmgrpName=N'" & mdDBUtil.mdSQLMkStr(strNewName) & "' and bchid=" & gnBchid & " AND itmgrpid<>" & nEditID & ") " & vbNewLine
            strSQL = strSQL & " select @itmgrpid=(" & nEditID & ")" & vbNewLine
        End If

        ' This early select of 0 ends the batch before the transaction starts, and the caller
        ' reads that 0 as "name already exists".
        strSQL = strSQL & " if @Count>0 BEGIN select 0 RETURN END " & vbNewLine
        strSQL = strSQL & " begin transaction " & vbNewLine

        mdDBUtil.mdDBInstString(strFields, strValues, "itmgrpName", strNewName, strSets, False)
        mdDBUtil.mdDBInstString(strFields, strValues, "itmgrpDesp", strNewDesp, strSets, False)

        If _enumEditType = enumEditType.Add Then
            ' Unlike the text fields, the id is passed as the SQL variable name with the final
            ' argument True.
            mdDBUtil.mdDBInstString(strFields, strValues, "itmgrpid", "@itmgrpid", strSets, True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' The field and value strings are copied on each pass, so each insert carries
                    ' only its own bchid and not those of earlier passes; every branch gets the
                    ' same @itmgrpid.
                    Dim strF As String = strFields
                    Dim strV As String = strValues
                    mdDBUtil.mdDBInstString(strF, strV, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                    mdSqlTSql.mdSQLTransInsert(strSQL, "TItmGrp", strF, strV)
                    mdDBUtil.mdDBUpdateChangeTable(strSQL, "TItmGrp", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                mdDBUtil.mdDBInstString(strFields, strValues, "bchid", gnBchid, "|", False)
                mdSqlTSql.mdSQLTransInsert(strSQL, "TItmGrp", strFields, strValues)
            End If
        ElseIf _enumEditType = enumEditType.Edit Then
            If gnBchid = 9999 Then
                Dim strWcn As String = strSets
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Updates the row with the same id in each listed branch.
                    mdSqlTSql.mdSQLTransSet(strSQL, "TItmGrp", strWcn, "itmgrpid=@itmgrpid AND bchid=" & _dtGrpEdit.Rows(i).Item("bchid"))
                    mdDBUtil.mdDBUpdateChangeTable(strSQL, "TItmGrp", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                mdSqlTSql.mdSQLTransSet(strSQL, "TItmGrp", strSets, "itmgrpid=@itmgrpid")
            End If
        End If

        strSQL = strSQL & " COMMIT TRANSACTION " & vbNewLine
        ' Returning the id makes a successful save a positive number, which callers can tell apart
        ' from the guard's 0.
        strSQL = strSQL & " Select @itmgrpid " & vbNewLine

        dsTmp = New DataSet
        objRetVal = mdSqlComm.mdSQLFillData(strSQL, dsTmp, Nothing)

        ' The message box appears only for an Integer 0; any other result leaves Save False
        ' silently.
        If TypeOf (dsTmp.Tables(0)(0)(0)) Is Integer Then
            If dsTmp.Tables(0)(0)(0) > 0 Then
                Save = True
            ElseIf dsTmp.Tables(0)(0)(0) = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "TypeCodeAlreadyExists", ""), vbExclamation)
            End If
        End If

    End Function

    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim blSave As Boolean
        _enumEditType = enumEditType.Add
        blSave = Save()
        ' The grid is reloaded only after a successful save.
        If Not blSave Then Exit Sub

        InitVal()
    End Sub

    Private Sub btEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEdit.Click
        Dim blSave As Boolean
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        _enumEditType = enumEditType.Edit
        blSave = Save()
        If Not blSave Then Exit Sub

        InitVal()

    End Sub

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        ' Delete works on the focused row, so a selection is required.
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), vbCritical + vbQuestion + vbYesNo) = vbNo Then Exit Sub

        Dim drEdit As DataRow
        drEdit = gvList.GetFocusedDataRow

        Dim dsTmp As DataSet
        Dim objRetVal As Object


        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim strSets As String = ""

        Dim strSQL As String = ""

        strSQL = ""
        strSQL = strSQL & " declare @itmgrpid int " & vbNewLine
        strSQL = strSQL & " declare @Count int " & vbNewLine

        strSQL = strSQL & " select @itmgrpid=(" & drEdit.Item("itmgrpid") & ") " & vbNewLine
        ' A group that is still referenced in TStoItmAcc is refused through the same select 0 and
        ' RETURN guard used by Save.
        strSQL = strSQL & " select @Count=(Select count(*) From TStoItmAcc Where itmgrpid=@itmgrpid) " & vbNewLine
        strSQL = strSQL & " if @Count>0 BEGIN select 0 RETURN END " & vbNewLine

        strSQL = strSQL & " begin transaction " & vbNewLine
        If gnBchid = 9999 Then
            For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                ' In 9999 mode, the group is removed from every branch listed in _dtGrpEdit.
                mdSqlTSql.mdSQLTransDelete(strSQL, "TItmGrp", "itmgrpid=@itmgrpid AND bchid=" & _dtGrpEdit.Rows(i).Item("bchid"))
                mdDBUtil.mdDBUpdateChangeTable(strSQL, "TItmGrp", _dtGrpEdit.Rows(i).Item("bchid"))
            Next
        Else
            mdSqlTSql.mdSQLTransDelete(strSQL, "TItmGrp", "itmgrpid=@itmgrpid")
        End If

        strSQL = strSQL & " COMMIT TRANSACTION " & vbNewLine
        strSQL = strSQL & " Select @itmgrpid " & vbNewLine

        dsTmp = New DataSet
        objRetVal = mdSqlComm.mdSQLFillData(strSQL, dsTmp, Nothing)

        ' A positive id means the rows were deleted and the grid is refreshed, while 0 means the
        ' group is still in use.
        If TypeOf (dsTmp.Tables(0)(0)(0)) Is Integer Then
            If dsTmp.Tables(0)(0)(0) > 0 Then
                InitVal()
            ElseIf dsTmp.Tables(0)(0)(0) = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "TypeCodeInUsedCannotDelete", ""), vbExclamation)
            End If
        End If

    End Sub

End Class
