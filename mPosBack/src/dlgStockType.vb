''' <summary>
''' Maintains the item types of the current branch in table TItmType: a read-only grid lists them,
''' and the Add, Edit and Delete buttons each build one T-SQL batch, run it and then reload the
''' grid. Save opens a dlgEditInfo dialog and reads _enumEditType to choose between insert and
''' update, so the Add and Edit handlers set that mode just before calling it. When gnBchid is 9999,
''' loading fills _dtGrpEdit with branch ids, and every insert, update and delete is repeated for
''' each of those branches inside one transaction. Each batch selects 0 when its guard check fails
''' and otherwise selects the item type id, and the caller acts on that single value.
''' </summary>
Public Class dlgStockType

    ''' <summary>
    ''' Branch ids, in column bchid, that changes are copied to. It is filled on load only when
    ''' gnBchid is 9999 and read only under that same condition, so it stays Nothing for other
    ''' branches.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    Private Enum enumEditType
        Non
        Add
        Edit
    End Enum

    ''' <summary>
    ''' Tells Save whether to insert a new row or update the focused one. Non is only the starting
    ''' value.
    ''' </summary>
    Private _enumEditType As enumEditType = enumEditType.Non

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the branch list when needed and hides OK, so the dialog closes only through the
    ''' relabelled Cancel button. It then fills the grid.
    ''' </summary>
    Private Sub dlgStockType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgStockType))

        ' dtGrpEdit
        If mdConst.gnBchid = 9999 Then
            ' bchinfoid is aliased to bchid so that Save and the delete handler can read
            ' Item("bchid") from each row.
            Dim sSqlSelect As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"

            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(sSqlSelect, _dtGrpEdit, Nothing)
        End If


        OK_Button.Visible = False
        Cancel_Button.Text = mdTools.mdGetLangString(Me.Name, "Close", "")
        InitVal()
    End Sub

    ''' <summary>
    ''' Reloads every item type of the current branch, sorted by name, and sets column visibility
    ''' and captions. It runs after each successful change so the grid shows the saved state, and it
    ''' always returns True.
    ''' </summary>
    Private Function InitVal() As Boolean
        Dim ds As DataSet = New DataSet

        Dim _sSql As String = " Select itmtypeid,itmtypeName,itmtypeMoney01 from TItmType where bchid=" & mdConst.gnBchid _
                            & " order by itmtypeName; "
        mdSqlComm.mdSQLFillData(_sSql, ds, Nothing)
        gcList.DataSource = ds.Tables(0)


        gvList.Columns.Item("itmtypeid").Visible = False
        gvList.Columns.Item("itmtypeName").Caption = mdTools.mdGetLangString(Me.Name, "Name", "")
        ' itmtypeMoney01 is shown only for POS_Eyewear when the key code differs from the listed
        ' value. There it is formatted as a whole-number percentage, so 12.6 displays as 13%.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            gvList.Columns.Item("itmtypeMoney01").Visible = False
        Else
            If mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
                gvList.Columns.Item("itmtypeMoney01").Caption = mdTools.mdGetLangString(Me.Name, "Percentage", "")
                gvList.Columns.Item("itmtypeMoney01").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                gvList.Columns.Item("itmtypeMoney01").DisplayFormat.FormatString = "{0:0}%"
            Else
                gvList.Columns.Item("itmtypeMoney01").Visible = False
            End If
        End If


        gvList.OptionsBehavior.ReadOnly = True
        gvList.OptionsBehavior.Editable = False
        Return True
    End Function

    ''' <summary>
    ''' Shows the edit dialog, then builds and runs a batch that checks for a duplicate name,
    ''' inserts or updates, and reports the outcome. It returns True only when the batch returns a
    ''' positive id. A cancelled dialog, an empty name or a duplicate all give False, and the
    ''' callers then skip the reload.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bReturnVal As Boolean = False

        Dim bEdit As New dlgEditInfo
        Dim iid As Integer = 0

        ' The second dialog field follows the grid's money column. Wherever that column is hidden,
        ' this field is hidden and set to "0", and that text is what gets stored.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            bEdit.lbDesp.Visible = False
            bEdit.txtDesp.Visible = False
            bEdit.txtDesp.Text = "0"
        Else
            If mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
                bEdit.lbDesp.Text = "Percentage"
            Else
                bEdit.lbDesp.Visible = False
                bEdit.txtDesp.Visible = False
                bEdit.txtDesp.Text = "0"
            End If
        End If
        bEdit.btColor.Visible = False
        bEdit.ckActive.Visible = False

        If _enumEditType = enumEditType.Add Then
            bEdit.Text = "Add New Color Tag"
            iid = 0
        ElseIf _enumEditType = enumEditType.Edit Then
            Dim dr As DataRow
            ' The Edit handler only checks that some row is selected before Save reads the focused
            ' row here.
            dr = gvList.GetFocusedDataRow

            bEdit.Text = "Edit Color Tag"
            bEdit.txtName.Text = dr.Item("itmtypeName")
            bEdit.txtDesp.Text = dr.Item("itmtypeMoney01")
            iid = dr.Item("itmtypeid")
        End If

        If bEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If bEdit.txtName.Text = "" Then
                Return False
            End If

            Dim sName As String = Trim(bEdit.txtName.Text)
            Dim decDesp As Decimal = mdUtil.mdVal(Trim(bEdit.txtDesp.Text))

            Dim ds As DataSet
            Dim sSQL As String = ""
            Dim sSQLInst As String = ""
            Dim sSQLUpd As String = ""

            Dim sSqlDeclare As String = " declare @itmtypeid int " & vbCrLf
            sSqlDeclare = sSqlDeclare & " declare @Count int " & vbCrLf

            ' @Count is the number of rows in this branch that already use the name. For Edit, the
            ' row being edited is excluded by its id, so saving an unchanged name is not reported
            ' as a duplicate.
            If _enumEditType = enumEditType.Add Then
                sSqlDeclare = sSqlDeclare & " select @Count=(Select count(*) From TItmType Where itmtypeName=N'" & mdDBUtil.mdSQLMkStr(sName) & "' and bchid=" & mdConst.gnBchid & ") " & vbCrLf
                ' The new id is this branch's highest id plus one. If the highest is 7, the new id
                ' is 8. With no rows, ISNULL gives 0, so the id is 1. At head office the highest
                ' id over all branches is used, and the same id is inserted into every branch.
                If mdConst.gnBchid = 9999 Then
                    sSqlDeclare = sSqlDeclare & " select @itmtypeid=(ISNULL((Select max(itmtypeid) From TItmType),0)) " & vbCrLf
                Else
                    sSqlDeclare = sSqlDeclare & " select @itmtypeid=(ISNULL((Select max(itmtypeid) From TItmType where bchid=" & mdConst.gnBchid & "),0)) " & vbCrLf
                End If
                sSqlDeclare = sSqlDeclare & " select @itmtypeid=@itmtypeid + 1 " & vbCrLf
            ElseIf _enumEditType = enumEditType.Edit Then
                sSqlDeclare = sSqlDeclare & " select @Count=(Select count(*) From TItmType Where itmtypeName=N'" & mdDBUtil.mdSQLMkStr(sName) & "' and bchid=" & mdConst.gnBchid & " AND itmtypeid<>" & iid & ") " & vbCrLf
                sSqlDeclare = sSqlDeclare & " select @itmtypeid=(" & iid & ")" & vbCrLf
            End If

            ' A duplicate makes the batch select 0 and stop before the transaction begins. This is
            ' how the caller tells a duplicate apart from success.
            sSqlDeclare = sSqlDeclare & " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf
            sSqlDeclare = sSqlDeclare & " begin transaction " & vbCrLf

            mdDBUtil.mdDBInstString(sSQL, sSQLInst, "itmtypeName", sName, sSQLUpd, False)
            mdDBUtil.mdDBInstString(sSQL, sSQLInst, "itmtypeMoney01", decDesp, sSQLUpd, False)

            If _enumEditType = enumEditType.Add Then
                ' The id is passed as the text @itmtypeid, so the batch variable computed above
                ' supplies the value at run time.
                mdDBUtil.mdDBInstString(sSQL, sSQLInst, "itmtypeid", "@itmtypeid", sSQLUpd, True)

                If mdConst.gnBchid = 9999 Then
                    ' Each branch gets its own copy of the column lists, so bchid is appended once
                    ' per insert rather than accumulating across iterations. All the inserts share
                    ' the one @itmtypeid.
                    For ielement As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                        Dim sSQL2 As String = sSQL
                        Dim sSQLInst2 As String = sSQLInst
                        mdDBUtil.mdDBInstString(sSQL2, sSQLInst2, "bchid", _dtGrpEdit.Rows(ielement).Item("bchid"), "|", False)
                        mdSqlTSql.mdSQLTransInsert(sSqlDeclare, "TItmType", sSQL2, sSQLInst2)

                        mdDBUtil.mdDBUpdateChangeTable(sSqlDeclare, "TItmType", _dtGrpEdit.Rows(ielement).Item("bchid"))
                    Next
                Else
                    mdDBUtil.mdDBInstString(sSQL, sSQLInst, "bchid", mdConst.gnBchid, "|", False)
                    mdSqlTSql.mdSQLTransInsert(sSqlDeclare, "TItmType", sSQL, sSQLInst)
                End If

            ElseIf _enumEditType = enumEditType.Edit Then
                If mdConst.gnBchid = 9999 Then
                    ' The update text carries no branch column, so one copy serves every branch
                    ' and only the WHERE clause changes per branch.
                    Dim sSQLUpd2 As String = sSQLUpd
                    For ielement As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                        mdSqlTSql.mdSQLTransSet(sSqlDeclare, "TItmType", sSQLUpd2, "itmtypeid=@itmtypeid AND bchid=" & _dtGrpEdit.Rows(ielement).Item("bchid"))
                        mdDBUtil.mdDBUpdateChangeTable(sSqlDeclare, "TItmType", _dtGrpEdit.Rows(ielement).Item("bchid"))
                    Next
                Else
                    mdSqlTSql.mdSQLTransSet(sSqlDeclare, "TItmType", sSQLUpd, "itmtypeid=@itmtypeid AND bchid=" & mdConst.gnBchid)
                End If
            End If

            sSqlDeclare = sSqlDeclare & " COMMIT TRANSACTION " & vbCrLf
            sSqlDeclare = sSqlDeclare & " Select @itmtypeid " & vbCrLf

            ds = New DataSet
            ' The batch yields one value: 0 for a duplicate, otherwise the id. Only an Integer
            ' result is judged, and any other result leaves Save returning False with no message.
            Dim bReturn = mdSqlComm.mdSQLFillData(sSqlDeclare, ds, Nothing)


            Dim ibchid As Object = bReturn
            If TypeOf (ds.Tables(0)(0).Item(0)) Is Integer Then
                If ds.Tables(0)(0).Item(0) > 0 Then
                    bReturnVal = True
                ElseIf ds.Tables(0)(0).Item(0) = 0 Then
                    MsgBox(mdTools.mdGetLangString("Global", "ColorCodeAlreadyExists", ""), MsgBoxStyle.Exclamation)
                End If
            End If
        End If

        Return bReturnVal
    End Function


    ''' <summary>
    ''' The mode is set before calling Save because Save reads it. The grid reloads only after a
    ''' successful save.
    ''' </summary>
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        _enumEditType = enumEditType.Add
        If Save() = False Then
            Exit Sub
        End If
        InitVal()
    End Sub

    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.Click
        ' Editing needs a selected row; with none selected, nothing happens.
        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        _enumEditType = enumEditType.Edit
        If Save() = False Then
            Exit Sub
        End If
        InitVal()
    End Sub

    ''' <summary>
    ''' Deletes the focused item type after the user confirms. The delete is refused when TStoItmAcc
    ''' still holds rows with its id.
    ''' </summary>
    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.Critical Or vbQuestion Or vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim dr As DataRow
        dr = gvList.GetFocusedDataRow

        Dim ds As DataSet
        Dim sSQL As String = ""
        Dim sSQLUpd As String = ""
        Dim sSqlDeclare As String = ""

        sSqlDeclare = " declare @itmtypeid int " & vbCrLf
        sSqlDeclare = sSqlDeclare & " declare @Count int " & vbCrLf
        sSqlDeclare += " select @itmtypeid=(" & dr.Item("itmtypeid") & ") " & vbCrLf
        ' Any row in TStoItmAcc that references the id makes the batch select 0 and return before
        ' deleting. The in-use type is kept, and the user is told.
        sSqlDeclare += " select @Count=(Select count(*) From TStoItmAcc Where itmtypeid=@itmtypeid) " & vbCrLf
        sSqlDeclare += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf
        sSqlDeclare += " begin transaction " & vbCrLf

        ' For the 9999 branch, the same id is deleted from each listed branch inside the single
        ' transaction.
        If mdConst.gnBchid = 9999 Then
            For ielement As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                mdSqlTSql.mdSQLTransDelete(sSqlDeclare, "TItmType", "itmtypeid=@itmtypeid AND bchid=" & _dtGrpEdit.Rows(ielement).Item("bchid"))
                mdDBUtil.mdDBUpdateChangeTable(sSqlDeclare, "TItmType", _dtGrpEdit.Rows(ielement).Item("bchid"))
            Next
        Else
            mdSqlTSql.mdSQLTransDelete(sSqlDeclare, "TItmType", "itmtypeid=@itmtypeid AND bchid=" & mdConst.gnBchid)
        End If

        sSqlDeclare += " COMMIT TRANSACTION " & vbCrLf
        sSqlDeclare += " Select @itmtypeid " & vbCrLf


        ds = New DataSet
        Dim bReturn = mdSqlComm.mdSQLFillData(sSqlDeclare, ds, Nothing)

        Dim ibchid As Object = bReturn
        ' A positive id means the delete committed and the grid reloads. A result of 0 means the
        ' type is in use.
        If TypeOf (ds.Tables(0)(0).Item(0)) Is Integer Then
            If ds.Tables(0)(0).Item(0) > 0 Then
                InitVal()
            ElseIf ds.Tables(0)(0).Item(0) = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "ColorCodeInUsedCannotDelete", ""), MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
End Class
