''' <summary>
''' Builds a DevExpress grid's columns from the database schema and stored layout rows, then writes
''' the layout back after the user has moved columns. The constructor calls LoadColumn, which gets
''' captions, formats and user-field names from clsSQLColumn.GetField. It then reads column types
''' from INFORMATION_SCHEMA and this grid's TSqlCol rows in one batch, and applies visibility, order
''' and captions. The ColumnPositionChanged handler sets the dirty flag that Save checks, so Save
''' writes nothing until a column has moved. Dispose detaches the handler, calls Save and drops the
''' grid reference, so any later Save returns without writing.
''' </summary>
Public Class clsGcClass
    Implements IDisposable
    ''' <summary>
    ''' The grid's MainView is cast to GridView everywhere it is used, so a grid with another view
    ''' type fails at the cast.
    ''' </summary>
    Dim _gc As DevExpress.XtraGrid.GridControl
    ''' <summary>
    ''' Grid name used as the sqlcolGridCtrlName key in TSqlCol, both for reading rows in LoadColumn
    ''' and for the delete-and-reinsert in Save.
    ''' </summary>
    Dim _szName As String
    ''' <summary>
    ''' Set only by GV_ColumnPositionChanged and cleared only after Save's script runs without an
    ''' exception.
    ''' </summary>
    Dim _bColumnDirty As Boolean = False
    Dim _lstFieldVisible As New List(Of String)
    Dim _lstFieldUserFieldHide As New List(Of String)

    Sub New(ByVal gc As DevExpress.XtraGrid.GridControl, ByVal szName As String, ByVal szSQLUseTblName As String, ByVal szUserFieldTableName As String)
        _gc = gc
        _szName = szName
        LoadColumn(szSQLUseTblName, szUserFieldTableName)
        ' The handler is attached after LoadColumn, so the column setup done there cannot set the
        ' dirty flag through this handler.
        AddHandler CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ColumnPositionChanged, AddressOf GV_ColumnPositionChanged
    End Sub


    Sub Dispose() Implements IDisposable.Dispose
        If _gc IsNot Nothing AndAlso _gc.MainView IsNot Nothing Then
            RemoveHandler CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ColumnPositionChanged, AddressOf GV_ColumnPositionChanged
        End If
        ' If Save throws, the exception leaves Dispose before _gc is cleared.
        Save()
        _gc = Nothing
    End Sub

    Private Sub GV_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any column move marks the layout as needing a save; width or caption changes do not.
        _bColumnDirty = True
    End Sub

    ''' <summary>
    ''' Returns early and leaves the grid untouched if GetField yields no captions, the connection
    ''' check fails, or the query throws (after showing its message). On success Tables(0) holds the
    ''' column type rows and Tables(1) holds the TSqlCol rows.
    ''' </summary>
    Private Sub LoadColumn(ByVal szSQLUseTblName As String, ByVal szUserFieldTableName As String)
        '   a.   Get Setting from TSqlCol by GridName
        '           Load the Column base on the default seeting in TsqlCol (first seeting only)
        '           if GridControl->Gridview->Column order is different from TSqlCol, Sort the GridControl->Gridview->Column the same as TSqlCol
        '               because in asc(), some column (non SQL Column (UserFiledDate UserFieldText)) is stored in the View only

        Dim oDs As New DataSet
        Dim szSQL As String = ""
        Dim szColFilter As String = ""
        Dim szUserFieldSQLColFilter As String = ""

        Dim htblFieldCaption As New Hashtable
        Dim htblFieldFormat As New Hashtable
        Dim lstSQLOnlyFieldUserField As New List(Of String)
        ' GetField fills the caption table, the user-field list and the format table for this grid
        ' name; the caption keys are the field names used to build the filter.
        clsSQLColumn.GetField(szSQLUseTblName, htblFieldCaption, _szName, lstSQLOnlyFieldUserField, htblFieldFormat)
        If htblFieldCaption.Count = 0 Then Exit Sub

        ' Builds an OR chain with single quotes doubled, e.g. keys Qty and O'Ref give "
        ' COLUMN_NAME=N'Qty' OR  COLUMN_NAME=N'O''Ref'".
        For Each oKey As Object In htblFieldCaption.Keys
            If szColFilter <> "" Then szColFilter = szColFilter & " OR "
            szColFilter = szColFilter + (" COLUMN_NAME=N'" & Replace(CStr(oKey), "'", "''") & "'")
        Next
        ' User-field names are added to the filter so their types come back too, although the
        ' column loops below skip them.
        For I As Integer = 0 To lstSQLOnlyFieldUserField.Count - 1
            If szColFilter <> "" Then szColFilter = szColFilter & " OR "
            szColFilter = szColFilter + " COLUMN_NAME=N'" + Replace(lstSQLOnlyFieldUserField.Item(I), "'", "''") + "'"
        Next
        ' The table variable gathers rows from one or two INSERT ... SELECT statements so that a
        ' single SELECT returns them as one result set.
        szSQL = " DECLARE @COLUMN_TYPE TABLE (TABLE_NAME nvarchar(100),COLUMN_NAME nvarchar(100),DATA_TYPE nvarchar(100),CHARACTER_MAXIMUM_LENGTH int); " & vbCrLf
        If szColFilter = "" Then
            szSQL = szSQL + " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
            "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM " + mdGetSQLDBName() + _
                          ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + Replace(szSQLUseTblName, "'", "''") + "'); " & vbCrLf

        Else
            ' Column types come from the INFORMATION_SCHEMA of the database named by
            ' mdGetSQLDBName, limited to this table and the filtered names.
            szSQL = szSQL + " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
            "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM " + mdGetSQLDBName() + _
                             ".INFORMATION_SCHEMA.COLUMNS " + _
                             "WHERE TABLE_NAME = N'" + Replace(szSQLUseTblName, "'", "''") + "'" + " AND (" + szColFilter + ")); " & vbCrLf

        End If
        ' When a user-field table name is given, its columns are added to the same table variable.
        If szUserFieldTableName <> "" Then
            If szUserFieldSQLColFilter = "" Then
                szSQL = szSQL + " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM " + mdGetSQLDBName() + _
                              ".INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + Replace(szUserFieldTableName, "'", "''") + "'); " & vbCrLf

            Else
                szSQL = szSQL + " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM " + mdGetSQLDBName() + _
                                 ".INFORMATION_SCHEMA.COLUMNS " + _
                                 "WHERE TABLE_NAME = N'" + Replace(szUserFieldTableName, "'", "''") + "'" + " AND (" + szUserFieldSQLColFilter + ")); " & vbCrLf

            End If
        End If
        ' This SELECT is the first result set, Tables(0); the TSqlCol query after it becomes
        ' Tables(1).
        szSQL = szSQL & "SELECT * FROM @COLUMN_TYPE " & vbCrLf
        ' Sorting usrLoginName descending puts rows with a login name before null rows, and
        ' sqlcolSortIndex orders each group; the visibility loop below stops at the first change
        ' of login.
        szSQL = szSQL + "SELECT * FROM TSqlCol WHERE " + _
        "(usrLoginName is null or usrLoginName=N'" + mdSQLMkStr("") + "')" & _
        " and sqlcolGridCtrlName=N'" + Replace(_szName, "'", "''") + "' order by usrLoginName desc, sqlcolSortIndex; " & vbCrLf
        ' Every failure path exits before BeginUpdate, so the grid is never left inside an update
        ' from here.
        Using oConn As New clsSQLConn(mdGetSQLConnectString)
            If oConn.IsConnOK(False) Then
                Try
                    oConn.FillData(szSQL, oDs, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End Using
        'Datavase value take high priority
        '   1. SQL 1    - All Column Name in SQL  (Global Seeting)
        '   2. SQL 2    - User Setting  User Name is not null (VisibleIndex+visible)


        _gc.BeginUpdate()
        'If there is at least one record for this user, then load the record base, if not, load the GlobalDefault Setting 
        If oDs.Tables(1).Rows.Count = 0 Then
            ' With no TSqlCol rows for this grid, each schema column outside the user-field list
            ' is added and shown in the order the query returned it.
            For Each r As DataRow In oDs.Tables(0).Rows
                ' The Object cell value is converted late-bound to String for the lookup.
                If lstSQLOnlyFieldUserField.Contains(r.Item("COLUMN_NAME")) Then
                    Continue For
                End If
                Dim grdCol1 As DevExpress.XtraGrid.Columns.GridColumn = CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField(r.Item("COLUMN_NAME"))
                grdCol1.FieldName = r.Item("COLUMN_NAME")
                grdCol1.Caption = r.Item("COLUMN_NAME")
                ' A format from GetField wins; otherwise money and smallmoney columns use
                ' "{0:c2}", so 12.5 shows as currency with two decimals in the current culture.
                If htblFieldFormat.Contains(grdCol1.FieldName) Then
                    grdCol1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                    grdCol1.DisplayFormat.FormatString = htblFieldFormat.Item(r.Item("COLUMN_NAME"))
                Else
                    If r.Item("DATA_TYPE") = "money" Or r.Item("DATA_TYPE") = "smallmoney" Then
                        grdCol1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        grdCol1.DisplayFormat.FormatString = "{0:c2}"
                    End If
                End If
                grdCol1.Visible = True
            Next
        Else
            '2. Load the Global Column Order limited to those column found from SQL-1
            '           a.  Load all SQL Default Column             "ascol*", NullName, null
            'If User record exist, loa the column as per User setting
            Dim oUsr As Object = oDs.Tables(1).Rows(0).Item("usrLoginName")
            ' With layout rows present, columns are added the same way but hidden, so only columns
            ' listed as visible in the first login group appear.
            For Each r As DataRow In oDs.Tables(0).Rows
                If lstSQLOnlyFieldUserField.Contains(r.Item("COLUMN_NAME")) Then
                    Continue For
                End If
                Dim grdCol1 As DevExpress.XtraGrid.Columns.GridColumn = CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField(r.Item("COLUMN_NAME"))
                grdCol1.FieldName = r.Item("COLUMN_NAME")
                grdCol1.Caption = r.Item("COLUMN_NAME")

                If htblFieldFormat.Contains(grdCol1.FieldName) Then
                    grdCol1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                    grdCol1.DisplayFormat.FormatString = htblFieldFormat.Item(r.Item("COLUMN_NAME"))
                Else
                    If r.Item("DATA_TYPE") = "money" Or r.Item("DATA_TYPE") = "smallmoney" Then
                        grdCol1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        grdCol1.DisplayFormat.FormatString = "{0:c2}"
                    End If
                End If
                grdCol1.Visible = False
            Next

            'Then sort the column order accoriding to the SQL Seesing
            For Each r As DataRow In oDs.Tables(1).Rows
                ' The first row's login picks the group, and the loop stops at the first row of a
                ' different login. Null equals null here, so when the first row has no login,
                ' every null row applies.
                If Not r.Item("usrLoginName").Equals(oUsr) Then Exit For
                ' Rows marked not visible leave their column hidden, and a row whose
                ' sqlcolTblColName matches no added column is ignored.
                If r.Item("sqlcolVisible") Then
                    For Each c1 As DevExpress.XtraGrid.Columns.GridColumn In CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
                        If c1.FieldName = r.Item("sqlcolTblColName") Then
                            c1.Visible = True
                            ' Rows arrive in ascending sqlcolSortIndex, so each column is placed
                            ' at its stored index in that order.
                            c1.VisibleIndex = r.Item("sqlcolSortIndex")
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
        ' Captions from GetField replace the field-name captions in both branches; columns without
        ' an entry keep their field name.
        For Each c1 As DevExpress.XtraGrid.Columns.GridColumn In CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            If htblFieldCaption.Contains(c1.FieldName) Then
                c1.Caption = htblFieldCaption.Item(c1.FieldName)
            End If
        Next


        _gc.EndUpdate()

    End Sub

    ''' <summary>
    ''' Replaces every TSqlCol row for this grid name with one row per grid column in a single
    ''' script. If the connection check fails, the flag stays set so a later call tries again; a
    ''' query error shows a message and rethrows as "Save Fail".
    ''' </summary>
    Sub Save()
        If _bColumnDirty Then
            ' Once Dispose has cleared _gc, a pending save is skipped.
            If _gc Is Nothing OrElse _gc.MainView Is Nothing Then Exit Sub

            Dim tbll As DataTable
            Dim szSql As String = ""
            Dim szColName As String
            Dim szColValue As String

            '   c.   Capture the Column Change Setting and save into TSQLCol and users specific structure for user setting for each rows
            '               (col wideth is not including for Save back to TSQLCol
            szSql = ""
            szColName = ""
            szColValue = ""
            '   e.   Simply save them (no checking, no transaction)
            '           a.  Delete all user setting , if exist
            szSql = " BEGIN TRANSACTION; " + Chr(13) + Chr(10)
            ' The delete filters on grid name only, so rows for every login under this grid are
            ' removed.
            szSql = szSql + " Delete from TSqlCol where sqlcolGridCtrlName=N'" + Replace(_szName, "'", "''") + "'; " + Chr(13) + Chr(10)
            '        Insert All new setting    1-2 loop

            For Each col As DevExpress.XtraGrid.Columns.GridColumn In CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
                ' Each column starts with fresh name and value strings, which are filled field by
                ' field with "|" and passed, together with the script, to mdSQLTransInsert for
                ' TSqlCol.
                szColName = ""
                szColValue = ""
                mdDBInstString(szColName, szColValue, "sqlcolGridCtrlName", _szName, "|", False)
                mdDBInstString(szColName, szColValue, "usrLoginName", "", "|", False)
                ' Hidden columns are saved too, with sqlcolVisible 0 and the VisibleIndex
                ' DevExpress gives hidden columns, -1.
                mdDBInstString(szColName, szColValue, "sqlcolVisible", If(col.Visible, "1", "0"), "|", False)
                mdDBInstString(szColName, szColValue, "sqlcolTblColName", col.FieldName, "|", False)
                mdDBInstString(szColName, szColValue, "sqlcolSortIndex", col.VisibleIndex, "|", False)

                mdSQLTransInsert(szSql, "TSqlCol", szColName, szColValue)
            Next

            ' When gnBchid equals 9999, the same batch also increments syncUpdateid in TSyncCtrl
            ' for the TSqlCol row.
            If gnBchid = 9999 Then
                szSql = szSql + " UPDATE TSyncCtrl SET syncUpdateid=syncUpdateid+1 WHERE syncTblName=N'TSqlCol';" & vbCrLf
            End If

            szSql = szSql + " COMMIT TRANSACTION " + Chr(13) + Chr(10)
            ' The trailing SELECT 1 gives FillData a result set to load into tbll.
            szSql = szSql + " SELECT 1 " + Chr(13) + Chr(10)
            tbll = New DataTable
            ' Every path after this resets the wait state: Finally after the query, or directly
            ' before exiting when the connection check fails.
            mdWait(True)
            Using oConn As New clsSQLConn(mdGetSQLConnectString)
                If oConn.IsConnOK(False) Then
                    Try
                        oConn.FillData(szSql, tbll, Nothing)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        Throw New Exception("Save Fail", ex)
                    Finally
                        mdWait(False)
                    End Try
                Else
                    mdWait(False)
                    Exit Sub
                End If
            End Using

            ' Reached only when the script ran without throwing, so a failed save stays marked
            ' dirty.
            _bColumnDirty = False

        End If
    End Sub
End Class
