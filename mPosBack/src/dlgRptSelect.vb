' A modal dialog lists stored XML records of a single type from a dsXmlSto dataset, which a caller
' can build with the shared LoadData and must assign to _dsXmlSto, together with _Action, before
' the form loads. The load handler hides internal columns and makes the grid editable only in
' Manage mode. On OK, Manage mode writes renamed and deleted rows back to TXmlSto in one batched
' transaction, while other modes return the selected row's id in _xmlstoid. The New button appears
' only in Design mode and returns OK with _xmlstoid set to 0.
Imports DevExpress.XtraEditors.Repository
Imports mBase
Imports System.Data.SqlClient
Public Class dlgRptSelect
    ''' <summary>
    ''' Must be assigned before the form loads, because the load handler binds the grid to its
    ''' TXmlSto table.
    ''' </summary>
    Public _dsXmlSto As dsXmlSto
    ''' <summary>
    ''' Result for the caller: after OK outside Manage mode it holds the selected row's id, and
    ''' after btNew it holds 0.
    ''' </summary>
    Public _xmlstoid As Integer
    ''' <summary>
    ''' Decides grid editability, which of New and Delete is shown, and whether OK saves or selects;
    ''' the default Non behaves like Print for selection.
    ''' </summary>
    Public _Action As enumAction = enumAction.Non
    Public _XmlStoType As clsXmlSto.enumXmlStoType
    Public Enum enumAction
        Non = 0
        Manage = 1
        Print = 2
        Design = 3
    End Enum

    ''' <summary>
    ''' In Manage mode a failed Save keeps the dialog open; in every other mode exactly one row must
    ''' be selected, so with none or several selected the click does nothing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If _Action = enumAction.Manage Then
            If Save() = False Then
                Exit Sub
            End If
        Else
            If gvList.SelectedRowsCount <> 1 Then
                Exit Sub
            End If
            Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
            _xmlstoid = row(_dsXmlSto.TXmlSto.xmlstoidColumn.ColumnName)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call mdChgCulture(Me, GetType(dlgRptSelect))
        ' One date editor with no drop-down and no buttons is shared by both date columns, so the
        ' dates display but cannot be picked from a calendar.
        Dim RepItemDateEdit As New RepositoryItemDateEdit
        RepItemDateEdit.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.Never
        RepItemDateEdit.Buttons.Clear()

        gcList.DataSource = _dsXmlSto.TXmlSto
        ' The typed table defines these columns even though LoadData does not select data or
        ' version, so looking them up by name succeeds.
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoDataColumn.ColumnName).Visible = False
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoidColumn.ColumnName).Visible = False
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoTypeColumn.ColumnName).Visible = False
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoVersionColumn.ColumnName).Visible = False
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoNameColumn.ColumnName).Caption = mdGetLangString(Name, "Name", "")

        ' The audit columns are read-only, so in Manage mode the name is the only editable column,
        ' and it is the only field Save writes back.
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyByAliasColumn.ColumnName).OptionsColumn.ReadOnly = True
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyByAliasColumn.ColumnName).Caption = mdGetLangString(Name, "ModifyBy", "")

        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateByAliasColumn.ColumnName).OptionsColumn.ReadOnly = True
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateByAliasColumn.ColumnName).Caption = mdGetLangString(Name, "CreateBy", "")

        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateDateColumn.ColumnName).OptionsColumn.ReadOnly = True
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateDateColumn.ColumnName).Caption = mdGetLangString(Name, "CreateTime", "")
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateDateColumn.ColumnName).ColumnEdit = RepItemDateEdit

        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyDateColumn.ColumnName).OptionsColumn.ReadOnly = True
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyDateColumn.ColumnName).Caption = mdGetLangString(Name, "ModifyTime", "")
        gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyDateColumn.ColumnName).ColumnEdit = RepItemDateEdit
        If _Action = enumAction.Manage Then
            Call InitListStyle(gvList)
        Else
            Call InitListStyleReadonly(gvList)
            gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyByAliasColumn.ColumnName).Visible = False
            gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateByAliasColumn.ColumnName).Visible = False
            gvList.Columns(_dsXmlSto.TXmlSto.xmlstoCreateDateColumn.ColumnName).Visible = False
            gvList.Columns(_dsXmlSto.TXmlSto.xmlstoModifyDateColumn.ColumnName).Visible = False
        End If

        ' Design shows only New, Manage shows only Delete, and Print and Non show neither.
        btNew.Visible = False
        btDel.Visible = False
        If _Action = enumAction.Design Then
            btNew.Visible = True
        ElseIf _Action = enumAction.Manage Then
            btDel.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' The enum is put into the query as its integer value; if the fill fails, the error is shown
    ''' and the empty dataset is still returned, so the caller gets no exception.
    ''' </summary>
    Public Shared Function LoadData(ByVal XmlStoType As clsXmlSto.enumXmlStoType) As dsXmlSto
        Dim _dsXmlSto As New dsXmlSto
        Dim _TSql As String
        _TSql = " Select xmlstoName,xmlstoType,xmlstoid,xmlstoCreateByAlias,xmlstoModifyByAlias,xmlstoCreateDate,xmlstoModifyDate from TXmlSto" & _
            " where xmlstoType=" & CInt(XmlStoType) & "; "
        Try
            Call mdSQLFillData(_TSql, _dsXmlSto, "TXmlSto")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        Return _dsXmlSto
    End Function
    Private Sub InitListStyleReadonly(ByVal gvList As DevExpress.XtraGrid.Views.Grid.GridView)
        gvList.OptionsView.ShowGroupPanel = False
        gvList.OptionsView.ShowGroupExpandCollapseButtons = False
        gvList.OptionsView.ShowIndicator = False
        gvList.OptionsBehavior.Editable = False
    End Sub
    Private Sub InitListStyle(ByVal gvList As DevExpress.XtraGrid.Views.Grid.GridView)
        gvList.OptionsView.ShowGroupPanel = False
        gvList.OptionsView.ShowGroupExpandCollapseButtons = False
        gvList.OptionsView.ShowIndicator = False
        gvList.OptionsBehavior.Editable = True
    End Sub
    ''' <summary>
    ''' Builds one SQL batch between BEGIN and COMMIT TRANSACTION: a delete by id for each deleted
    ''' row and a name-only update for each modified row. For example, one rename and one delete
    ''' give a batch with two statements. Added rows are not written.
    ''' </summary>
    Private Function Save() As Boolean
        Dim HasData As Boolean = False
        Dim _TSql As String = ""
        Dim _TResult As String = ""
        Dim _ErrMsg As String = ""
        Dim _Msg As String = ""

        _TSql = _TSql & " BEGIN TRANSACTION " & vbCrLf
        For i As Integer = 0 To _dsXmlSto.TXmlSto.Rows.Count - 1
            If _dsXmlSto.TXmlSto.Rows(i).RowState = DataRowState.Deleted Then
                ' A deleted row's current values cannot be read, so the id comes from the original
                ' version.
                Dim _xmlstoid As Integer = _dsXmlSto.TXmlSto(i).Item("xmlstoid", DataRowVersion.Original)
                Call mdSQLTransDelete(_TSql, "TXmlSto", "xmlstoid=" & _xmlstoid)
                HasData = True
            ElseIf _dsXmlSto.TXmlSto.Rows(i).RowState = DataRowState.Modified Then
                Call mdSQLTransSet(_TSql, "TXmlSto" _
                                   , "xmlstoName=N'" & mdSQLMkStr(_dsXmlSto.TXmlSto(i).xmlstoName) & "'" _
                                   , "xmlstoid=" & _dsXmlSto.TXmlSto(i).xmlstoid)
                HasData = True
            End If
        Next
        _TSql = _TSql & " COMMIT TRANSACTION " & vbCrLf
        ' Ends the batch with a one-value query; its result lands in result and is not inspected.
        _TSql = _TSql & " SELECT 1 " & vbCrLf
        ' With no deleted or modified rows, Save returns True without opening a connection, so OK
        ' simply closes the dialog.
        If HasData = False Then
            Return True
        End If

        Dim result As New DataTable
        Dim _ret As Boolean = True
        ' When the connection check fails, Save returns False and the dialog stays open.
        Using _sqlConn As New clsSQLConn(mdGetSQLConnectString)
            If _sqlConn.IsConnOK(False) = True Then
                Try
                    Call mdWait(True)
                    Call _sqlConn.FillData(_TSql, result, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    ' After the message, False is returned, so a failed save leaves this
                    ' handler without closing the dialog.
                    _ret = False
                Finally
                    ' Runs in Finally, so the wait state is cleared whether or not the batch
                    ' succeeds.
                    Call mdWait(False)
                End Try
            Else
                _ret = False
            End If
        End Using
        Return _ret
    End Function

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        ' 0 marks that no existing record was chosen.
        _xmlstoid = 0
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        ' When several rows are selected, only the first selected row is deleted.
        If gvList.SelectedRowsCount < 1 Then
            Exit Sub
        End If
        Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
        If MsgBox(mdGetLangString("Global", "AreYouSureToDelete", ""), MsgBoxStyle.Information + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' This only marks the row as deleted in the dataset; the database delete happens when OK
        ' runs Save, and Cancel leaves the database unchanged.
        row.Delete()
    End Sub
End Class
