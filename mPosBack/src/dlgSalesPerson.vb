''' <summary>
''' Edits the TRefVal rows whose refvalName is SalesPerson in an editable grid. Load fills _dtList
''' from the database and binds it to gcList, and btDel marks the selected row deleted. OK calls
''' Save, which turns every changed row state into one transaction script and runs it. The dialog
''' closes with OK only when Save returns True.
''' </summary>
Public Class dlgSalesPerson
    ''' <summary>
    ''' Its row states, tracked since the load, are what Save uses to choose delete, insert or
    ''' update statements.
    ''' </summary>
    Dim _dtList As DataTable = New DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Exit Sub

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSalesPerson_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgSalesPerson))

        InitListStyle(gvList)

        Dim szSQL As String

        szSQL = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "

        Using cnSQL As New clsSQLConn(mdConst.mdGetSQLConnectString())
            Try
                Call mdUtil.mdWait(True)
                cnSQL.FillData(szSQL, _dtList, Nothing)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                ' The load error is shown and then rethrown wrapped, so Load stops before the grid
                ' is bound.
                Throw New Exception("Save Fail", ex)
            Finally
                Call mdUtil.mdWait(False)
            End Try
        End Using

        gcList.DataSource = _dtList

        ' The id column stays hidden but remains in the table, because Save needs it for its WHERE
        ' clauses.
        gvList.Columns.Item("refvalid").Visible = False
        gvList.Columns.Item("refvalValue").Caption = mdTools.mdGetLangString(Me.Name, "Name", "")
    End Sub

    Private Sub InitListStyle(ByVal gvList As DevExpress.XtraGrid.Views.Grid.GridView)
        gvList.OptionsView.ShowGroupPanel = False
        gvList.OptionsView.ShowGroupExpandCollapseButtons = False
        gvList.OptionsView.ShowIndicator = False

        gvList.OptionsBehavior.Editable = True
        gvList.OptionsBehavior.AllowAddRows = True
        ' Rows typed into the bottom new-item row become Added rows, which Save inserts.
        gvList.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom

    End Sub

    'Commit Data
    Private Function Save() As Boolean
        Save = False
        Dim fchg As Boolean = False
        Dim szSQL As String
        Dim rt As Object

        Dim szCol As String = ""
        Dim szVal As String = ""
        Dim szTmp As String = ""
        '-------begin sql session
        szSQL = " begin transaction " & vbCrLf

        '--------Staff Update
        For i As Integer = 0 To _dtList.Rows.Count - 1
            ' A Deleted row's fields can be read only through DataRowVersion.Original, which is
            ' why the id comes from that version.
            If _dtList.Rows(i).RowState = DataRowState.Deleted Then
                fchg = True
                Call mdSqlTSql.mdSQLTransDelete(szSQL, "TRefVal", "refvalid=" & _dtList.Rows(i).Item("refvalid", DataRowVersion.Original))
            ElseIf _dtList.Rows(i).IsNull("refvalValue") OrElse _dtList.Rows(i).Item("refvalValue").trim() = "" Then
                Continue For
            Else
                szCol = ""
                szVal = ""
                szTmp = ""
                ' From the calls below, szCol and szVal feed the insert, while szTmp feeds the
                ' update's SET part.
                Call mdDBUtil.mdDBInstString(szCol, szVal, "refvalName", "SalesPerson", szTmp, False)
                Call mdDBUtil.mdDBInstString(szCol, szVal, "refvalValue", _dtList.Rows(i).Item("refvalValue"), szTmp, False)

                ' Unchanged rows match neither branch and add no SQL.
                If _dtList.Rows(i).RowState = DataRowState.Added Then
                    fchg = True
                    Call mdSqlTSql.mdSQLTransInsert(szSQL, "TRefVal", szCol, szVal)
                ElseIf _dtList.Rows(i).RowState = DataRowState.Modified Then
                    fchg = True
                    Call mdSqlTSql.mdSQLTransSet(szSQL, "TRefVal", szTmp, "refvalid=" & _dtList.Rows(i).Item("refvalid"))
                End If
            End If
        Next

        szSQL += " COMMIT TRANSACTION " & vbCrLf
        szSQL += " select 1 " & vbCrLf

        ' With no changes the database is not touched, and OK still closes the dialog.
        If fchg = False Then
            Return True
        End If

        mdUtil.mdWait(True)
        rt = mdSQLTransEndRet(szSQL)
        mdUtil.mdWait(False)

        ' The trailing "select 1" makes a successful run return an Integer. Any other result is
        ' shown as the error text, and Save stays False.
        If TypeOf (rt) Is Integer Then
        Else
            MsgBox(rt, MsgBoxStyle.Exclamation)
            Exit Function
        End If


        save = True

    End Function


    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        Dim rw As DataRow

        If gvList.GetSelectedRows().Length = 0 Then Exit Sub
        ' Only the first selected row is removed. Delete drops an Added row outright and marks a
        ' loaded row Deleted for Save.
        rw = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        If rw Is Nothing Then Exit Sub

        rw.Delete()

    End Sub
End Class
